' Lets the user pick one of two interface styles, stores the choice as a string under the current
' user's CrickStats registry key, opens the matching main window and closes itself.
Imports System.Windows

Public Class ISelect
    Private Sub btnConfirm_Click(sender As Object, e As RoutedEventArgs) Handles btnConfirm.Click

        If RadInt1.IsChecked = True Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", "1")
            Dim MainWin As New MainStat
            MainWin.Show()
        ElseIf RadInt2.IsChecked = True Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", "2")
            Dim MainWin As New Main
            MainWin.Show()
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' A key press on InterfaceStyle2 or a click on RadInt2 opens InterfaceSelector and closes this
    ''' window.
    ''' </summary>
    Public Sub SwitchForm() Handles InterfaceStyle2.KeyDown, RadInt2.Click
        Dim Selection As New InterfaceSelector
        Selection.Show()
        Me.Close()
    End Sub
End Class
