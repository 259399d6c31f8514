' Stand-in for the Elysium UI library's window, which no package registry serves: a plain WPF
' window that takes the commands and key bindings of its adorner content.
Imports System.Windows
Imports System.Windows.Input

Namespace Controls
    Public Class Window
        Inherits System.Windows.Window

        Public Shared ReadOnly IgnoreCloseButtonProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("IgnoreCloseButton", GetType(Boolean), GetType(Window), New PropertyMetadata(False))

        Public Shared Function GetIgnoreCloseButton(element As DependencyObject) As Boolean
            Return CBool(element.GetValue(IgnoreCloseButtonProperty))
        End Function

        Public Shared Sub SetIgnoreCloseButton(element As DependencyObject, value As Boolean)
            element.SetValue(IgnoreCloseButtonProperty, value)
        End Sub

        Public Property AdornerContent As AdornerContent

        ''' <summary>
        ''' Runs once the markup has set every property, so the adorner content's bindings are
        ''' complete when they are handed to the window.
        ''' </summary>
        Protected Overrides Sub OnInitialized(e As EventArgs)
            MyBase.OnInitialized(e)
            If AdornerContent Is Nothing Then Return
            For Each Binding As CommandBinding In AdornerContent.CommandBindings
                CommandBindings.Add(Binding)
            Next
            For Each Binding As InputBinding In AdornerContent.KeyBindings
                InputBindings.Add(Binding)
            Next
        End Sub
    End Class
End Namespace
