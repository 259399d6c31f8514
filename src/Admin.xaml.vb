' Backs an admin window whose refresh button rebuilds a text box with diagnostics about the
' executable, process, machine, OS and loaded assemblies, and whose colour button applies a
' randomly chosen accent brush through Elysium's manager. clickevent just shows
' LoadUnload.playercount in a message box.
Imports System.Windows
Imports Elysium

Public Class Admin
    Public Sub clickevent()

        MessageBox.Show(LoadUnload.playercount)

    End Sub

    Public Sub getsysinfo() Handles btnRefreshInfo.Click

        txtSysInfo.Text = Nothing
        Dim i As Integer
        ' Reads the whole file at the first command-line argument, the running program's path,
        ' only to take its byte count.
        Dim filesize As Integer = System.IO.File.ReadAllBytes(Environment.GetCommandLineArgs()(0)).Length
        ' The "/" operator divides as floating point, so 1,572,864 bytes shows as "1.5MB". The RAM
        ' figure is divided three times and formatted, so 17,179,869,184 bytes becomes "16.00 GB".
        ' The working-set figure carries no unit.
        txtSysInfo.Text = "System/Diagnostic Information:" + Environment.NewLine + "Program Size: " + (filesize / 1024 / 1024).ToString + "MB" + Environment.NewLine + "Working Set RAM: " + (My.Application.Info.WorkingSet / 1024 / 1024).ToString + Environment.NewLine + "Program Version: " + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString + "." + My.Application.Info.Version.Build.ToString + "." + My.Application.Info.Version.Revision.ToString + Environment.NewLine + "Application 64-bit: " + Environment.Is64BitProcess.ToString + Environment.NewLine + "CPU: " + Environment.ProcessorCount.ToString + " " + My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\HARDWARE\DESCRIPTION\System\CentralProcessor\0", "ProcessorNameString", Nothing) + Environment.NewLine + "RAM: " + Format(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024 / 1024, "###,###,##0.00 GB") + Environment.NewLine + Environment.NewLine + "User Status: " + LoadUnload.getUserPriv() + Environment.NewLine + "OS Info: " + My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductName", Nothing).ToString + Environment.NewLine + "Display Size: " + SystemParameters.PrimaryScreenWidth.ToString + " x " + SystemParameters.PrimaryScreenHeight.ToString + Environment.NewLine + "64-bit: " + Environment.Is64BitOperatingSystem.ToString + Environment.NewLine + "Runtime Version: " + Environment.Version.Major.ToString + "." + Environment.Version.Minor.ToString + "." + Environment.Version.Build.ToString + "." + Environment.Version.Revision.ToString + Environment.NewLine

        txtSysInfo.Text += Environment.NewLine & "Assembly: " & My.Application.Info.LoadedAssemblies.Count.ToString & Environment.NewLine

        i = 0
        Do While i < My.Application.Info.LoadedAssemblies.Count
            ' The separator goes before every name except the first, so the list has no leading or
            ' trailing comma.
            If i <> 0 Then txtSysInfo.Text += ", "
            txtSysInfo.Text += My.Application.Info.LoadedAssemblies(i).GetName().Name
            i += 1
        Loop

    End Sub

    Private Sub btnColour_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnColour.Click
        Dim chRandom As New System.Random

        ' The upper bound of Next is exclusive, so the result is 1 through 5, and every case can
        ' be picked.
        Select Case chRandom.Next(1, 6)
            Case 1
                Parameters.Manager.SetAccentBrush(Me, Media.Brushes.DarkRed)
            Case 2
                Parameters.Manager.SetAccentBrush(Me, Media.Brushes.LightSalmon)
            Case 3
                Parameters.Manager.SetAccentBrush(Me, Media.Brushes.LightGreen)
            Case 4
                Parameters.Manager.SetAccentBrush(Me, Media.Brushes.LightSkyBlue)
            Case 5
                Parameters.Manager.SetAccentBrush(Me, Media.Brushes.LightSlateGray)
        End Select

    End Sub

End Class
