' Stand-in for the Elysium UI library's adorner content: an element that only carries command
' and key bindings for the window that holds it.
Imports System.Windows
Imports System.Windows.Input

Namespace Controls
    Public Class AdornerContent
        Inherits FrameworkElement

        Public ReadOnly Property KeyBindings As New InputBindingCollection
    End Class
End Namespace
