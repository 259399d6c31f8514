' Sets up a stats window and fills its labels with one player's figures. When the window loads, it
' starts a one-second timer whose ticks call LoadTeam. It also sets the file-association checkbox
' from the registry and fills the country and birthday lists from the shared LoadUnload data.
' GetInternalPlayersInfo searches LoadUnload.CrText for the named player's comma-separated line,
' copies its fields into the labels and then computes three ratings from those labels.
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports CrickStats.MatchUpdateModule

Partial Public Class Main
    Inherits System.Windows.Window

    ''' <summary>
    ''' Full path of the assembly file that is currently running.
    ''' </summary>
    Dim ProgramName As String = System.Reflection.Assembly.GetExecutingAssembly.Location
    ''' <summary>
    ''' WithEvents is what lets the Handles clause below attach the Tick handler; a DispatcherTimer
    ''' raises Tick on the UI thread, so handlers may touch controls directly.
    ''' </summary>
    Private WithEvents commandtmr As New System.Windows.Threading.DispatcherTimer

    ''' <summary>
    ''' InitializeComponent loads the XAML, so the named controls exist only after it returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Checks for command-line teams on each tick, as MainStat's commandtmr_Tick does.
    ''' </summary>
    Private Sub commandtmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles commandtmr.Tick
        LoadTeam()
    End Sub

    Public Sub loadevent(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        PlayerBox.Items.Clear()
        ' One second, so LoadTeam runs once a second for as long as the timer runs.
        commandtmr.Interval = New TimeSpan(0, 0, 1)
        commandtmr.Start()

        ' A missing key returns the Nothing default, which leaves the box unchecked; a key with a
        ' default value checks it.
        If Not My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\shell\open\command", "", Nothing) = Nothing Then
            chkassociation.IsChecked = True
        Else
            chkassociation.IsChecked = False
        End If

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

        ' Index 0 is the "All Countries" entry added first.
        CountryList.SelectedIndex = 0

        ' Each Player in CrBr adds its CrName, so the list keeps CrBr's order and any repeated
        ' names.
        For Each crPlayer As Player In LoadUnload.CrBr
            Me.BirthdayBox.Items.Add(crPlayer.CrName)
        Next

        ' Stored in the shared LoadUnload module so other code can read the count.
        LoadUnload.playercount = Me.PlayerBox.Items.Count
    End Sub

    ''' <summary>
    ''' Each matching line must have at least 37 fields (indices 0 to 36), or indexing throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Sub GetInternalPlayersInfo(ByVal PlayerName As String)

        For Each PlayerLine As String In LoadUnload.CrText
            ' The name field must equal PlayerName. If names repeat, later matches overwrite the
            ' labels and the last matching line wins. If nothing matches, the labels are left
            ' unchanged.
            If PlayerLine.Split(","c)(0) = PlayerName Then
                Dim PlayerInfo() As String = PlayerLine.Split(","c)
                Me.StName.Content = PlayerName
                ' Field 1 goes through ReturnCountryCode before display; the other fields are
                ' shown as raw text.
                Me.StCountry.Content = LoadUnload.ReturnCountryCode(PlayerInfo(1))
                Me.StTestMatch.Content = PlayerInfo(2)
                ' Fields 33 to 36 hold the birth, death, first-test and last-test values, which
                ' come after the fielding fields 31 and 32.
                Me.StBirthdate.Content = PlayerInfo(33)
                Me.StDeath.Content = PlayerInfo(34)
                Me.StFirstTest.Content = PlayerInfo(35)
                Me.StLastTest.Content = PlayerInfo(36)
                Me.StInnings.Content = PlayerInfo(3)
                Me.StNotOuts.Content = PlayerInfo(4)
                Me.StHighScore.Content = PlayerInfo(5)
                ' CBool accepts "True"/"False" or a number (nonzero is True), and any other text
                ' throws InvalidCastException. A false value marks the high score as not out by
                ' appending "*", as Player does.
                If Not CBool(PlayerInfo(6)) Then Me.StHighScore.Content &= "*"
                Me.StBatRuns.Content = PlayerInfo(7)
                Me.StBallsFaced.Content = PlayerInfo(8)
                Me.StBatAve.Content = PlayerInfo(9)
                Me.StFifty.Content = PlayerInfo(10)
                Me.StHundred.Content = PlayerInfo(11)
                Me.StTwoHundred.Content = PlayerInfo(12)
                Me.StThreeHundred.Content = PlayerInfo(13)
                Me.StFours.Content = PlayerInfo(14)
                Me.StSixes.Content = PlayerInfo(15)
                Me.StBatStrikeRate.Content = PlayerInfo(16)

                Me.StDucks.Content = PlayerInfo(17)
                Me.StPairs.Content = PlayerInfo(18)

                Me.StOvers.Content = PlayerInfo(19)
                Me.StMaidens.Content = PlayerInfo(20)
                Me.StRuns.Content = PlayerInfo(21)
                Me.StWicket.Content = PlayerInfo(22)
                Me.StAverage.Content = PlayerInfo(23)
                Me.StBallsBowled.Content = PlayerInfo(24)
                Me.StEconomy.Content = PlayerInfo(25)
                Me.StBStrikeRate.Content = PlayerInfo(26)
                Me.StBBI.Content = PlayerInfo(27)
                Me.StBBM.Content = PlayerInfo(28)
                Me.StFiveWicket.Content = PlayerInfo(29)
                Me.StTenWicket.Content = PlayerInfo(30)

                Me.StCatches.Content = PlayerInfo(31)
                Me.StStumpings.Content = PlayerInfo(32)
                ' The ratings read back the label contents set above, so they must stay after
                ' those assignments. The bat rating receives the high score with any "*" already
                ' appended.
                Me.StBowlRate.Content = PlayerRatings.BowlRatingCalc(StTestMatch.Content, StAverage.Content, StEconomy.Content, StBStrikeRate.Content, StFiveWicket.Content, StTenWicket.Content)
                Me.StBatRate.Content = PlayerRatings.BatRatingCalc(StBatAve.Content, StBatStrikeRate.Content, StHighScore.Content, StFifty.Content, StHundred.Content, StTestMatch.Content)
                ' CInt throws InvalidCastException if catches, stumpings or test matches are not
                ' numeric.
                Me.StWicketRating.Content = PlayerRatings.WKRatingCalc(CInt(StCatches.Content), CInt(StStumpings.Content), CInt(StTestMatch.Content))
                ' Uses the same birthdate field 33 as StBirthdate.
                currentbirthday.Content = "The Current Player's Birthday is: " & PlayerInfo(33)
            End If
        Next
    End Sub
End Class
