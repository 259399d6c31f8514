' Stand-in for the Elysium UI library's theme manager: it keeps an accent brush on an element
' and shows it as the element's border.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace Parameters
    Public NotInheritable Class Manager
        Public Shared ReadOnly AccentBrushProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("AccentBrush", GetType(SolidColorBrush), GetType(Manager), New PropertyMetadata(Nothing, AddressOf AccentBrushChanged))

        Public Shared Function GetAccentBrush(element As DependencyObject) As SolidColorBrush
            Return CType(element.GetValue(AccentBrushProperty), SolidColorBrush)
        End Function

        Public Shared Sub SetAccentBrush(element As DependencyObject, value As SolidColorBrush)
            element.SetValue(AccentBrushProperty, value)
        End Sub

        Private Shared Sub AccentBrushChanged(element As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim Shown As Control = TryCast(element, Control)
            If Shown Is Nothing Then Return
            Shown.BorderBrush = CType(e.NewValue, SolidColorBrush)
            If Shown.BorderThickness = New Thickness(0) Then Shown.BorderThickness = New Thickness(4)
        End Sub
    End Class
End Namespace
