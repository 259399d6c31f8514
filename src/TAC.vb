''' <summary>
''' Derives from the WPF Window and declares no members of its own.
''' </summary>
Public Class TAC
    Inherits System.Windows.Window
End Class
