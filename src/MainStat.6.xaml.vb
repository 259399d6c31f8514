Imports System.Windows.Controls

Partial Public Class MainStat
    Inherits Elysium.Controls.Window

End Class
