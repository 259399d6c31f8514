Imports System.Windows.Controls
Partial Class MainStat
    Inherits Elysium.Controls.Window
#Region "Fields"

#End Region

End Class
