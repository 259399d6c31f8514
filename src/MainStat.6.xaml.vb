Imports System.Windows.Controls

Partial Public Class MainStat
    Inherits Elysium.Controls.Window

    ''' <summary>
    ''' Lets InitializeComponent load the XAML only once per window instance.
    ''' </summary>
    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub InitializeComponent()
        If _contentLoaded Then
        Else
            _contentLoaded = True
            Dim e As New System.Uri("/CrickStats;component/mainstat.xaml", System.UriKind.Relative)
            System.Windows.Application.LoadComponent(Me, e)
        End If
    End Sub

End Class
