' Base for view models: derived classes call NotifyPropertyChanged with a property name to raise
' PropertyChanged for data binding, and NotifyDelegateCanExecuteChanged to make a Prism command
' re-query whether it can run.
Imports System.ComponentModel
Imports Microsoft.Practices.Prism.Commands

Public MustInherit Class ViewModelBase
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    <CLSCompliant(False)>
    Protected Shared Sub NotifyDelegateCanExecuteChanged(delegateCommand As DelegateCommandBase)
        If delegateCommand Is Nothing Then
            Throw New ArgumentNullException(NameOf(delegateCommand))
        End If

        delegateCommand.RaiseCanExecuteChanged()
    End Sub
End Class
