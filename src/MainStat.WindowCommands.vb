Partial Public Class MainStat
    Inherits Elysium.Controls.Window

#Region "Window Commands"
    ''' <summary>
    ''' Nothing has to finish before the window may close, so the Close command can always run.
    ''' </summary>
    Private Sub CloseCommandCanExecute(sender As Object, e As System.Windows.Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
    End Sub

    Private Sub CloseCommandExecuted(sender As Object, e As System.Windows.Input.ExecutedRoutedEventArgs)
        Close()
    End Sub
#End Region

End Class
