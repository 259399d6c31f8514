Imports System.Security.Cryptography
Imports System.Windows.Threading
Imports Elysium
Imports System.Windows.Media.Effects
Imports System.Windows.Media.Animation
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Win32
Imports System.Threading.Thread

Partial Public Class Main
    Inherits System.Windows.Window

End Class
