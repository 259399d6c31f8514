Imports System.Net
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Practices.Prism.Commands
Imports Microsoft.Practices.Prism.Mvvm
Imports Microsoft.Win32

Public Class SettingsVM
    Inherits ViewModelBase

    Public Shared ReadOnly Property Version As String
        Get
            Return Assembly.GetExecutingAssembly().GetName().Version.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Path of the running assembly, used both as the target of the open command and as the icon
    ''' for the file type.
    ''' </summary>
    Private ProgramLocation As String = Assembly.GetExecutingAssembly().Location

    ''' <summary>
    ''' Association counts as active when the per-user open command key has a default value; all
    ''' writes go under HKEY_CURRENT_USER, so they affect only the current user.
    ''' </summary>
    Public Property FileAssociationsActive As Boolean
        Get
            Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\shell\open\command", "", Nothing) <> Nothing
        End Get
        Set(value As Boolean)
            If value Then
                ' Both the program path and %1 are quoted so paths with spaces arrive as single
                ' arguments, e.g. "C:\Apps\x.exe" "C:\My Files\a.cstt".
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\shell\open\command", "", """" & ProgramLocation & """ ""%1""", RegistryValueKind.String)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\DefaultIcon", "", ProgramLocation, RegistryValueKind.String)
                ' Points the extension at the class key written above, which ties files of that
                ' type to the open command and icon.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\.cstt", "", "CrickStats", RegistryValueKind.String)
            Else
                DeleteFileAssociations()
            End If
            NotifyPropertyChanged("FileAssociationsActive")
        End Set
    End Property

    ''' <summary>
    ''' Each subtree is deleted only after a probe value is found, because DeleteSubKeyTree throws
    ''' when the key does not exist.
    ''' </summary>
    Private Sub DeleteFileAssociations()
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\CrickStats\shell\open\command", "", Nothing) <> Nothing Then _
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\CrickStats")
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\CrickStats\CrickStats", "", Nothing) <> Nothing Then _
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\CrickStats")
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Classes\.cstt", "", Nothing) <> Nothing Then _
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.cstt")
    End Sub

    Public ReadOnly Property ResetProgramCommand As ICommand = New DelegateCommand(AddressOf ResetProgram)

    ''' <summary>
    ''' Asks for confirmation with Yes as the default button; any answer other than Yes leaves the
    ''' registry untouched.
    ''' </summary>
    Private Sub ResetProgram()
        Dim messageResult = MessageBox.Show("Delete registry keys and reset program?",
            My.Application.Info.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes, MessageBoxOptions.None)
        If messageResult <> MessageBoxResult.Yes Then Exit Sub
        ' The program's own settings subtree is removed only when its "Tac" value is present.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\CrickStats", "Tac", Nothing) <> Nothing Then _
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\CrickStats")
        DeleteFileAssociations()
        ' Raised so bound views re-read the getter, which now reports false.
        NotifyPropertyChanged("FileAssociationsActive")
    End Sub

    Public ReadOnly Property CheckUpdateCommand As ICommand = New DelegateCommand(AddressOf CheckUpdate)

    ''' <summary>
    ''' Checks connectivity first; the version request runs asynchronously, so this returns at once
    ''' and the reply is handled in VersionDownload.
    ''' </summary>
    Private Sub CheckUpdate()
        If Not My.Computer.Network.IsAvailable Then
            Load.MBox("Need to be connected to internet, to check for updates",
                   MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If
        Load.MBox("Currently Checking, Please Wait...",
               MessageBoxButton.OK, MessageBoxImage.Asterisk)
        Using client As New WebClient()
            AddHandler client.DownloadStringCompleted, AddressOf VersionDownload
            client.DownloadStringAsync(New Uri("https://updates.example/Version"))
        End Using
    End Sub

    Private Sub VersionDownload(sender As Object, e As DownloadStringCompletedEventArgs)
        If e.Error IsNot Nothing Then
            Load.MBox("Could not check for updates: " & e.Error.Message,
                MessageBoxButton.OK, MessageBoxImage.Error)
        ElseIf e.Result.Contains(Assembly.GetExecutingAssembly().GetName().Version.ToString()) Then
            Load.MBox("You Are Up To Date!",
                MessageBoxButton.OK, MessageBoxImage.Asterisk)
        Else
            If MessageBox.Show("There is a new version, would you like to download?", My.Application.Info.ProductName, MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim sfd As New SaveFileDialog() With {.DefaultExt = ".zip"}
                ' ShowDialog returns a nullable Boolean, and comparing with True holds only when
                ' the user confirmed a file name.
                If sfd.ShowDialog() = True Then
                    Using downloader As New WebClient()
                        AddHandler downloader.DownloadFileCompleted, AddressOf FileDownload
                        downloader.DownloadFileAsync(New Uri("https://updates.example/Program.zip"), sfd.FileName)
                    End Using
                End If
            End If
        End If
    End Sub

    Private Sub FileDownload(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Both an error and a cancellation count as failure; Or evaluates both sides, which is
        ' harmless since both are simple property reads.
        If e.Error IsNot Nothing Or e.Cancelled Then
            Load.MBox("File Download Failed!", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        Load.MBox("File Download Succesful!",
                MessageBoxButton.OK, MessageBoxImage.Asterisk)
    End Sub
End Class
