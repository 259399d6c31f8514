' Saves the chosen interface style as "1" or "2" under the InterfaceStyle value in
' HKEY_CURRENT_USER\Software\CrickStats, opens the matching main window and closes this one.
' Clicking RadInt1, or a key press on InterfaceStyle1, instead opens ISelect.
Imports System.Windows
Imports Microsoft.Win32
Public Class InterfaceSelector

    Private Sub btnConfirm_Click(sender As Object, e As RoutedEventArgs) Handles btnConfirm.Click
        ' With neither option checked, nothing is saved and this window stays open.
        If RadInt1.IsChecked = True Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", "1")
            Dim Original As New MainStat
            Original.Show()
            Me.Close()

        ElseIf RadInt2.IsChecked = True Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", "2")
            Dim NewInterface As New Main
            NewInterface.Show()
            Me.Close()
        End If
    End Sub

    Public Sub SwitchForm() Handles InterfaceStyle1.KeyDown, RadInt1.Click
        Dim Selection As New ISelect
        Selection.Show()
        Me.Close()
    End Sub
End Class
