' Stand-in for the TaskDialogInterop library, which no package registry serves: a modal WPF
' window with the instruction, the content and one button for each command and custom button.
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' This stub enum has only None and Information, while the library's icon enum also offers others
''' such as Warning and Error.
''' </summary>
Public Enum VistaTaskDialogIcon
    None
    Information
End Enum

Public Class TaskDialogOptions
    Public Property Title As String
    Public Property MainInstruction As String
    Public Property Content As String
    Public Property ExpandedByDefault As Boolean
    Public Property CommandButtons As String()
    Public Property CustomButtons As String()
    ''' <summary>
    ''' Nothing in this stub reads MainIcon, so no icon is drawn, whereas the library shows the
    ''' chosen icon beside the main instruction.
    ''' </summary>
    Public Property MainIcon As VistaTaskDialogIcon
End Class

''' <summary>
''' This stub result reports only the command button index, while the library's result also reports
''' which custom button was clicked and a simple overall result.
''' </summary>
Public Class TaskDialogResult
    ''' <summary>
    ''' The index of the command button clicked; no value after a custom button or a closed
    ''' dialog.
    ''' </summary>
    Public Property CommandButtonResult As Integer?
End Class

Public NotInheritable Class TaskDialog
    Public Shared Function Show(options As TaskDialogOptions) As TaskDialogResult
        Dim Result As New TaskDialogResult
        Dim Dialog As New Window With {.Title = options.Title, .SizeToContent = SizeToContent.WidthAndHeight, .ResizeMode = ResizeMode.NoResize, .WindowStartupLocation = WindowStartupLocation.CenterScreen}
        Dim Panel As New StackPanel With {.Margin = New Thickness(12)}
        Panel.Children.Add(New TextBlock With {.Text = options.MainInstruction, .FontWeight = FontWeights.Bold, .Margin = New Thickness(0, 0, 0, 8)})
        Panel.Children.Add(New TextBlock With {.Text = options.Content, .Margin = New Thickness(0, 0, 0, 8)})
        Dim Buttons As New StackPanel With {.Orientation = Orientation.Horizontal, .HorizontalAlignment = HorizontalAlignment.Right}
        If options.CommandButtons IsNot Nothing Then
            For Index As Integer = 0 To options.CommandButtons.Length - 1
                Dim Clicked As Integer = Index
                ' Command buttons appear here as ordinary buttons in one row, whereas the library
                ' shows them as command links.
                Dim CommandButton As New Button With {.Content = options.CommandButtons(Index), .Margin = New Thickness(4, 0, 0, 0), .MinWidth = 75}
                AddHandler CommandButton.Click, Sub()
                                                    Result.CommandButtonResult = Clicked
                                                    Dialog.Close()
                                                End Sub
                Buttons.Children.Add(CommandButton)
            Next
        End If
        If options.CustomButtons IsNot Nothing Then
            For Each Caption As String In options.CustomButtons
                Dim CustomButton As New Button With {.Content = Caption, .Margin = New Thickness(4, 0, 0, 0), .MinWidth = 75}
                ' A custom button only closes the dialog, so its click leaves CommandButtonResult
                ' empty and looks the same as closing the window, unlike the library, which
                ' reports the custom button's index in CustomButtonResult.
                AddHandler CustomButton.Click, Sub() Dialog.Close()
                Buttons.Children.Add(CustomButton)
            Next
        End If
        Panel.Children.Add(Buttons)
        Dialog.Content = Panel
        Dialog.ShowDialog()
        Return Result
    End Function
End Class
