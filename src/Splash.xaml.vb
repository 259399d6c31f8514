Imports System.Windows.Threading
Imports Elysium
Public Class Application
    Inherits Windows.Application

    ''' <summary>
    ''' Built when the Application object is constructed, so before OnStartup runs.
    ''' </summary>
    Dim SplashWindow As New Splash

    Public Sub New()
        MyBase.New()
    End Sub

    Friend ReadOnly Property Info() As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <Global.System.Diagnostics.DebuggerHidden()> _
        Get
            Return New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly)
        End Get
    End Property

    Protected Overrides Sub OnStartup(e As System.Windows.StartupEventArgs)
        MyBase.OnStartup(e)
        ' Arguments are stored before the splash is shown. A later launch can replace them through
        ' OnStartupNextInstance.
        CommandArgs = e.Args

        SplashWindow.Show()

    End Sub
End Class

Partial Public Class Splash
    ''' <summary>
    ''' Once the splash is on screen, the players are loaded, the first two team files among the
    ''' arguments go to TeamInt for teams 1 and 2, and the saved interface opens; a missing or
    ''' unknown style opens the selector.
    ''' </summary>
    Private Sub SplashShown(sender As Object, e As EventArgs) Handles Me.ContentRendered
        LoadUnload.init()
        LoadUnload.GetInternalPlayers()
        Dim TeamNumber As Integer = 0
        For Each Arg As String In CommandArgs
            If Arg.EndsWith(".cstt") And TeamNumber < 2 Then
                TeamInt.Add(TeamNumber & "," & Arg)
                TeamNumber += 1
            End If
        Next
        Select Case Convert.ToString(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", Nothing))
            Case "1"
                Dim MainWin As New MainStat
                MainWin.Show()
            Case "2"
                Dim MainWin As New Main
                MainWin.Show()
            Case Else
                Dim Selection As New InterfaceSelector
                Selection.Show()
        End Select
        Close()
    End Sub
End Class
