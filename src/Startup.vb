Public Class Startup
    ''' <summary>
''' This method overrides the default Main method in WPF applications
''' to utilize the loosly-coupled Single Instance Application Framework.
''' </summary>
    <STAThread()> _
    Public Shared Sub Main(ByVal args() As String)
        ' Replaces the WPF-generated Main. STAThread is required because WPF runs on a
        ' single-threaded apartment.
        Dim Handler As SingleInstanceHandler = New SingleInstanceHandler()
        Handler.Run(args)
    End Sub

End Class
