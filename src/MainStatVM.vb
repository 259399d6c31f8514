' View model for the stats screen. A country choice and search text drive a fuzzy-filtered player
' list. Assigning a player name copies that player's stats into read-only display properties. A
' day and month pair feeds a command that lists players born on that date. Display properties
' raise no change events themselves, so the Name setter and the birthday command write backing
' fields and then raise the notification. Every query goes through the player container shared
' from Load.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.Windows.Input
Imports FuzzyString
Imports Microsoft.Practices.Prism.Commands

Public Class MainStatVM
    Inherits ViewModelBase

    ''' <summary>
    ''' This is the same container instance that UpdateBirthday reaches through Load.Players.
    ''' </summary>
    Private Players As PlayerContainer = Load.Players

    ''' <summary>
    ''' This default is what PlayerList passes to GetPlayersForCountry until the view sets a
    ''' country.
    ''' </summary>
    Private Property _SelectedCountry As String = "All Countries"

    Public Property SelectedCountry As String
        Get
            Return _SelectedCountry
        End Get
        Set(value As String)
            _SelectedCountry = value
            ' PlayerList is recomputed on every read, so it is the property that must be announced
            ' when its inputs change.
            NotifyPropertyChanged("PlayerList")
        End Set
    End Property

    Private Property _SearchBoxText As String = ""
    ''' <summary>
    ''' The text that is used to filter players in the search box
    ''' </summary>
    Public Property SearchBoxText As String
        Get
            Return _SearchBoxText
        End Get
        Set(value As String)
            _SearchBoxText = value
            NotifyPropertyChanged("PlayerList")
        End Set
    End Property
    Public ReadOnly Property PlayerList() As Collection(Of String)
        Get
            Dim listOfcountries = Players.GetPlayersForCountry(SelectedCountry)

            ' Blank or whitespace-only search text skips filtering and returns the country
            ' collection as it came from the container.
            If _SearchBoxText.Trim = "" Then Return listOfcountries

            ' A name is kept when the overlap coefficient, longest common subsequence and longest
            ' common substring comparisons together judge it close at Strong tolerance.
            Dim matchOptions = New List(Of FuzzyStringComparisonOptions) From {FuzzyStringComparisonOptions.UseOverlapCoefficient, FuzzyStringComparisonOptions.UseLongestCommonSubsequence, FuzzyStringComparisonOptions.UseLongestCommonSubstring}

            Dim filteredList As New Collection(Of String)

            For Each countrystr As String In listOfcountries
                If countrystr.ApproximatelyEquals(SearchBoxText, matchOptions, FuzzyStringComparisonTolerance.Strong) Then
                    filteredList.Add(countrystr)
                End If
            Next
            Return filteredList
        End Get
    End Property

    Private Property _Name As String = Nothing
    ''' <summary>
    ''' Setting a name loads that player, copies every stat into backing fields, and then raises one
    ''' notification with no property name so bindings refresh all properties at once.
    ''' </summary>
    Public Property Name() As String
        Get
            ' In Visual Basic a string equals Nothing when it is empty too, so an empty name also
            ' shows the prompt.
            If _Name = Nothing Then Return "Click/Search for Players on Left to See Stats"
            Return _Name
        End Get
        Set(ByVal value As String)
            ' Nothing, an empty string or the current name is ignored, so stats are not reloaded
            ' and no notification fires.
            If value = Nothing Or _Name = value Then Return
            _Name = value

            Dim player As Player = Players.ReturnPlayer(_Name)

            'Fill class props with stats
            '==================================================
            _Country = player.Country
            _Batting = player.Batting
            ' An empty bowling style or death entry is shown as "N/A" rather than blank.
            _Bowling = If(player.Bowling = "", "N/A", player.Bowling)
            _TestMatch = player.TestMatch
            _Birth = player.Birth
            _Death = If(player.Death = "", "N/A", player.Death)
            _FirstTest = player.FirstTest
            _LastTest = player.LastTest

            _Innings = player.Innings
            _NotOut = player.NotOut
            _HighScore = player.HighScore
            _BatRuns = player.BatRuns
            _BallsFaced = player.BallsFaced
            _BatAverage = player.BatAverage
            _Fifty = player.Fifty
            _Hundred = player.Hundred
            _TwoHundred = player.TwoHundred
            _ThreeHundred = player.ThreeHundred
            _Fours = player.Fours
            _Sixes = player.Sixes
            _BatStrikeRate = player.BatStrikeRate
            _Ducks = player.Ducks
            _Pairs = player.Pairs

            _Overs = player.Overs
            _Maidens = player.Maidens
            _Runs = player.Runs
            _Wickets = player.Wickets
            _Average = player.Average
            _BallsBowled = player.BallsBowled
            _Economy = player.Economy
            _BowlStrikeRate = player.BowlStrikeRate
            _BBI = player.BBI
            _BBM = player.BBM
            _FiveWickets = player.FiveWickets
            _TenWickets = player.TenWickets

            _Catches = player.Catches
            _Stumpings = player.Stumpings

            ' Ratings are kept as Decimal; their string getters below turn zero into "N/A".
            _BowlRate = player.BowlRate
            _BatRate = player.BatRate
            _FieldRate = player.FieldRate

            'Update the GUI
            '==================================================
            NotifyPropertyChanged(Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Until a name is set, these read-only properties stay at an empty string, and only the Name
    ''' setter changes them.
    ''' </summary>
    Public ReadOnly Property Country() As String = ""

    Public ReadOnly Property TestMatch() As String = ""

    Public ReadOnly Property Birth() As String = ""

    Public ReadOnly Property Death() As String = ""

    Public ReadOnly Property FirstTest() As String = ""

    Public ReadOnly Property LastTest() As String = ""

    Public ReadOnly Property Batting() As String = ""

    Public ReadOnly Property Bowling() As String = ""

    Public ReadOnly Property Innings() As String = ""

    Public ReadOnly Property NotOut() As String = ""

    Public ReadOnly Property HighScore() As String = ""

    Public ReadOnly Property BatRuns() As String = ""

    Public ReadOnly Property BallsFaced() As String = ""

    Public ReadOnly Property BatAverage() As String = ""

    Public ReadOnly Property Fifty() As String = ""

    Public ReadOnly Property Hundred() As String = ""

    Public ReadOnly Property TwoHundred() As String = ""

    Public ReadOnly Property ThreeHundred() As String = ""

    Public ReadOnly Property Fours() As String = ""

    Public ReadOnly Property Sixes() As String = ""

    Public ReadOnly Property BatStrikeRate() As String = ""

    Public ReadOnly Property Ducks() As String = ""

    Public ReadOnly Property Pairs() As String = ""

    Public ReadOnly Property Overs() As String = ""

    Public ReadOnly Property Maidens() As String = ""

    Public ReadOnly Property Runs() As String = ""

    Public ReadOnly Property Wickets() As String = ""

    Public ReadOnly Property Average() As String = ""

    Public ReadOnly Property BallsBowled() As String = ""

    Public ReadOnly Property Economy() As String = ""

    Public ReadOnly Property BowlStrikeRate() As String = ""

    Public ReadOnly Property BBI() As String = ""

    Public ReadOnly Property BBM() As String = ""

    Public ReadOnly Property FiveWickets() As String = ""

    Public ReadOnly Property TenWickets() As String = ""

    Public ReadOnly Property Catches() As String = ""

    Public ReadOnly Property Stumpings() As String = ""

    Private Property _BatRate As Decimal = 0

    Public ReadOnly Property BatRate() As String
        Get
            ' Zero means no rating. The invariant culture keeps a period as the decimal separator
            ' whatever the user's locale.
            If _BatRate = 0 Then Return "N/A"
            Return _BatRate.ToString(CultureInfo.InvariantCulture)
        End Get
    End Property

    Private Property _BowlRate As Decimal = 0

    Public ReadOnly Property BowlRate() As String
        Get
            If _BowlRate = 0 Then Return "N/A"
            Return _BowlRate.ToString(CultureInfo.InvariantCulture)
        End Get
    End Property

    Private Property _FieldRate As Decimal = 0

    Public ReadOnly Property FieldRate() As String
        Get
            If _FieldRate = 0 Then Return "N/A"
            Return _FieldRate.ToString(CultureInfo.InvariantCulture)
        End Get
    End Property

    ''' <summary>
    ''' Each MainStatVM creates its own settings view model.
    ''' </summary>
    Public Property SettingsViewModel As SettingsVM = New SettingsVM

    '-----Commands-----
    Private Property _BirthdayDay As String = ""

    Public Property BirthdayDay As String
        Get
            Return _BirthdayDay
        End Get
        Set(value As String)
            _BirthdayDay = value
            ' Re-asks CanUpdateBirthday so the command enables or disables as the user types.
            NotifyDelegateCanExecuteChanged(UpdateBirthdayCommand)
        End Set
    End Property

    Private Property _BirthdayMonth As String = ""

    Public Property BirthdayMonth As String
        Get
            Return _BirthdayMonth
        End Get
        Set(value As String)
            _BirthdayMonth = value
            NotifyDelegateCanExecuteChanged(UpdateBirthdayCommand)
        End Set
    End Property

    ''' <summary>
    ''' Built once per instance and bound to UpdateBirthday and its guard.
    ''' </summary>
    Public ReadOnly Property UpdateBirthdayCommand As ICommand = New DelegateCommand(AddressOf UpdateBirthday, AddressOf CanUpdateBirthday)

    Private Sub UpdateBirthday()
        ' Val reads the leading numeric part, for example "7th" gives 7. CInt rounds half to even,
        ' so "3.5" gives 4 and "2.5" gives 2. The result replaces the collection, and Birthdays
        ' has no setter, so the change is announced by hand.
        _Birthdays = Load.Players.GetPlayersWithBirthday(CInt(Val(BirthdayDay)), CInt(Val(BirthdayMonth)))
        NotifyPropertyChanged("Birthdays")
    End Sub

    Private Function CanUpdateBirthday() As Boolean
        ' Accepts a day from 1 to 31 and a month from 1 to 12 without checking month length, so
        ' day 31 with month 2 passes.
        If Val(BirthdayDay) > 0 And Val(BirthdayDay) < 32 Then
            If Val(BirthdayMonth) > 0 And Val(BirthdayMonth) < 13 Then Return True
        End If
        Return False
    End Function

    Private Property _Birthdays As New Collection(Of String)

    Public ReadOnly Property Birthdays As Collection(Of String)
        Get
            Return _Birthdays
        End Get
    End Property

    ''' <summary>
    ''' Each read queries the container with the current local day and month; nothing here raises a
    ''' change notification for it.
    ''' </summary>
    Public ReadOnly Property BirthdaysToday As Collection(Of String)
        Get
            Return Players.GetPlayersWithBirthday(DateTime.Now.Day, DateTime.Now.Month)
        End Get
    End Property

End Class
