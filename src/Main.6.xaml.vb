Imports Elysium
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports System.IO.Compression

Partial Public Class Main
    Inherits Window

End Class
