' Runs when the window loads: it clears the player list, ticks a checkbox if the registry holds a
' file-association command, fills the country list and birthday names, and starts a one-second
' command timer. When CommandArgs is set, it loads each TeamInt entry into the team 1 or team 2
' controls, then clears both.
Imports Microsoft.Win32
Imports Elysium
Imports System.Windows.Threading
Imports System.Reflection
Imports System.Windows.Media.Media3D
Imports System.Windows.Media.Animation

Partial Public Class MainStat : Inherits Elysium.Controls.Window


    Private ProgramName As String = Assembly.GetExecutingAssembly.Location
    Private WithEvents commandtmr As New DispatcherTimer


    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub loadevent(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        PlayerBox.Items.Clear()

        ' If there is no default value under the CrickStats open command key, the checkbox stays
        ' unchecked; any value checks it.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\shell\open\command", "", Nothing) = Nothing Then
            chkassociation.IsChecked = False
        Else
            chkassociation.IsChecked = True
        End If

        cmbGround.SelectedIndex = 0

        CountryList.Items.Add("All Countries")
        CountryList.Items.Add("Australia")
        CountryList.Items.Add("India")
        CountryList.Items.Add("England")
        CountryList.Items.Add("West Indies")
        CountryList.Items.Add("South Africa")
        CountryList.Items.Add("Zimbabwe")
        CountryList.Items.Add("Pakistan")
        CountryList.Items.Add("New Zealand")
        CountryList.Items.Add("Sri Lanka")
        CountryList.Items.Add("Bangladesh")
        CountryList.SelectedIndex = 0

        For Each crPlayer In crbr
            BirthdayBox.Items.Add(crPlayer.CrName)
        Next

        playercount = PlayerBox.Items.Count()

        commandtmr.Start()
        commandtmr.Interval = New TimeSpan(0, 0, 1)

        If CommandArgs Is Nothing Then Return

        For Each s As String In TeamInt
            ' Each entry reads as "side,team". For example, "0,X" loads team X into the T1
            ' controls, and any other first field sends it to team 2.
            Dim TeamFields() As String = s.Split(",")
            If TeamFields(0) = 0 Then
                LoadTeamThroughArgs(TeamFields(1), T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2, Team1Box, TPlayer1)
            Else
                LoadTeamThroughArgs(TeamFields(1), T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2, Team2Box, TPlayer2)
            End If
        Next
        ' Clearing both makes any later Loaded event stop at the CommandArgs check instead of
        ' loading the teams again.
        CommandArgs = Nothing
        TeamInt = Nothing
    End Sub
End Class
