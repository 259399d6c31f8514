Imports System.Windows.Threading
Imports Elysium
Public Class Application
    Inherits Windows.Application

    ''' <summary>
    ''' Built when the Application object is constructed, so before OnStartup runs.
    ''' </summary>
    Dim Window As New Splash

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

        Window.Show()

    End Sub
End Class
