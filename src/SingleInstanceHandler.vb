Option Strict On
Option Explicit On


Public Class SingleInstanceHandler
Inherits Global.Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase

#Region " Private Fields "
'This is a reference to the application object.  Use this reference
'whenever it is necessary to reference variables that live in the
'application class. 
Private _app As Application
#End Region

Public Sub New()
MyBase.New()

' Set whether or not this application is a single instance application
Me.IsSingleInstance = True
End Sub

Protected Overrides Sub OnStartupNextInstance(ByVal eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs)
'Assign the command string the user passed in from the other
'instance of the application.
If eventArgs.CommandLine.Count > 0 Then
    CommandArgs = eventArgs.CommandLine
End If
End Sub

Protected Overrides Function OnStartup(ByVal eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean


'Create the application object
_app = New Application()

'Run the application
_app.Run()

'Return False to end this instance of the application
Return False

End Function

End Class
