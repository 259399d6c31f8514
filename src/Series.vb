' Runs a series of up to five matches between two teams and builds series totals from them. Each
' match's RefreshUI, MatchFinished and SummaryLoaded events are re-raised as numbered series
' events, so a listener subscribes to the series alone. A finished match's scorecards are folded
' into per-team running lists, which are then merged and sorted. When the match numbered
' NumMatches finishes, SeriesSummaryLoad picks a winner, margin, man of the series and top three
' performers, and raises SeriesSummary. Save and the two ListBox fillers read these results, so
' Save should follow SeriesSummaryLoad.
Imports System.Windows
Imports System.Windows.Controls

Public Class Series

    ''' <summary>
    ''' Decides how many matches the constructor builds, which match's finish triggers the series
    ''' summary, and which summary handler passes the standing on to a next match.
    ''' </summary>
    Private NumMatches As Integer

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to these fields. Matches beyond NumMatches
    ''' stay Nothing, and their handlers never run.
    ''' </summary>
    Private WithEvents _Match1 As [Match]
    Private WithEvents _Match2 As [Match]
    Private WithEvents _Match3 As [Match]
    Private WithEvents _Match4 As [Match]
    Private WithEvents _Match5 As [Match]

    ''' <summary>
    ''' Assigning through these setters writes the WithEvents field, so the handlers move from the
    ''' old match to the new one.
    ''' </summary>
    Public Property Match1 As [Match]
        Get
            Return _Match1
        End Get
        Set(value As [Match])
            _Match1 = value
        End Set
    End Property

    Public Property Match2 As [Match]
        Get
            Return _Match2
        End Get
        Set(value As [Match])
            _Match2 = value
        End Set
    End Property

    Public Property Match3 As [Match]
        Get
            Return _Match3
        End Get
        Set(value As [Match])
            _Match3 = value
        End Set
    End Property

    Public Property Match4 As [Match]
        Get
            Return _Match4
        End Get
        Set(value As [Match])
            _Match4 = value
        End Set
    End Property

    Public Property Match5 As [Match]
        Get
            Return _Match5
        End Get
        Set(value As [Match])
            _Match5 = value
        End Set
    End Property

#Region "Match Events"

    ''' <summary>
    ''' Each group of three mirrors one match's events with the same arguments and is raised only
    ''' from that match's handlers below.
    ''' </summary>
    Public Event Match1RefreshUI()
    Public Event Match1MatchFinished(ByVal margin As String, ByVal team As String)
    Public Event Match1SummaryLoaded(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String)
    Public Event Match2RefreshUI()
    Public Event Match2MatchFinished(ByVal margin As String, ByVal team As String)
    Public Event Match2SummaryLoaded(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String)
    Public Event Match3RefreshUI()
    Public Event Match3MatchFinished(ByVal margin As String, ByVal team As String)
    Public Event Match3SummaryLoaded(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String)
    Public Event Match4RefreshUI()
    Public Event Match4MatchFinished(ByVal margin As String, ByVal team As String)
    Public Event Match4SummaryLoaded(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String)
    Public Event Match5RefreshUI()
    Public Event Match5MatchFinished(ByVal margin As String, ByVal team As String)
    Public Event Match5SummaryLoaded(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String)

#End Region

    ''' <summary>
    ''' Raised by SeriesSummaryLoad with the man of the series, the winner or "Draw", the margin,
    ''' and two highlight strings of three lines each.
    ''' </summary>
    Event SeriesSummary(ByVal MoM As String, ByVal winningTeam As String, ByVal margin As String, ByVal battingHigh As String, ByVal bowlingHigh As String)

    ''' <summary>
    ''' Only the first NumberMatches ground boxes are read, so later boxes may have no selection,
    ''' but Ground1 must always have one. For example, 3 builds Match1 to Match3 and leaves Match4
    ''' and Match5 Nothing. A value of 1 or less builds only Match1, and above 5 builds all five.
    ''' </summary>
    Public Sub New(ByVal Team1Data() As String, ByVal Team2Data() As String, ByVal NumberMatches As Integer, Ground1 As ComboBox, Ground2 As ComboBox, Ground3 As ComboBox, Ground4 As ComboBox, Ground5 As ComboBox)

        NumMatches = NumberMatches

        _Match1 = New [Match](Team1Data, Team2Data, Ground1.SelectedItem.Content)

        If NumMatches > 1 Then
            _Match2 = New [Match](Team1Data, Team2Data, Ground2.SelectedItem.Content)
            If NumMatches > 2 Then
                _Match3 = New [Match](Team1Data, Team2Data, Ground3.SelectedItem.Content)
                If NumMatches > 3 Then
                    _Match4 = New [Match](Team1Data, Team2Data, Ground4.SelectedItem.Content)
                    If NumMatches > 4 Then
                        _Match5 = New [Match](Team1Data, Team2Data, Ground5.SelectedItem.Content)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the standing as text with the leader's wins first. For example, with Team1Wins 2,
    ''' Team2Wins 1 and NumMatches 5, it reads "&lt;team 1 name&gt; Leads the 5 Match Series 2 - 1".
    ''' A tie of 1 and 1 gives "Series is levelled at 1 - 1".
    ''' </summary>
    Public Function ReturnScore()
        If Team1Wins > Team2Wins Then
            Return Load.Team1Name & " Leads the " & NumMatches & " Match Series " & Team1Wins & " - " & Team2Wins
        ElseIf Team2Wins > Team1Wins Then
            Return Load.Team2Name & " Leads the " & NumMatches & " Match Series " & Team2Wins & " - " & Team1Wins
        Else
            Return "Series is levelled at " & Team1Wins & " - " & Team2Wins
        End If
    End Function

#Region "Match1 Delegates"

    Public Sub Match1Refresh() Handles _Match1.RefreshUI
        RaiseEvent Match1RefreshUI()
    End Sub

    ''' <summary>
    ''' Listeners hear of the result before the stats are folded in. UpdateSeriesStats must come
    ''' before SeriesSummaryLoad, because the summary reads the sorted SeriesBatting and
    ''' SeriesBowling lists.
    ''' </summary>
    Public Sub Match1Finish(ByVal margin As String, ByVal team As String) Handles _Match1.MatchFinished
        RaiseEvent Match1MatchFinished(margin, team)
        UpdateSeriesStats(_Match1)
        If NumMatches = 1 Then
            SeriesSummaryLoad()
        End If
    End Sub

    Public Sub Match1Summary(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String) Handles _Match1.SummaryLoaded

        ' The guard keeps a one-match series from touching Match2, which is Nothing there. The
        ' next match receives the standing before this match's summary event goes out.
        If NumMatches > 1 Then
            Match2.SeriesScore = ReturnScore()
        End If

        RaiseEvent Match1SummaryLoaded(MoM, battingHighlights, bowlingHighlights)
    End Sub

#End Region

#Region "Match2 Delegates"

    Public Sub Match2Refresh() Handles _Match2.RefreshUI
        RaiseEvent Match2RefreshUI()
    End Sub

    ''' <summary>
    ''' Same order as Match1Finish; this match ends the series only when NumMatches is 2.
    ''' </summary>
    Public Sub Match2Finish(ByVal margin As String, ByVal team As String) Handles _Match2.MatchFinished
        RaiseEvent Match2MatchFinished(margin, team)
        UpdateSeriesStats(_Match2)
        If NumMatches = 2 Then
            SeriesSummaryLoad()
        End If
    End Sub

    Public Sub Match2Summary(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String) Handles _Match2.SummaryLoaded
        ' Match3 exists only when NumMatches exceeds 2, which this guard matches.
        If NumMatches > 2 Then
            Match3.SeriesScore = ReturnScore()
        End If
        RaiseEvent Match2SummaryLoaded(MoM, battingHighlights, bowlingHighlights)
    End Sub

#End Region

#Region "Match3 Delegates"

    Public Sub Match3Refresh() Handles _Match3.RefreshUI
        RaiseEvent Match3RefreshUI()
    End Sub

    Public Sub Match3Finish(ByVal margin As String, ByVal team As String) Handles _Match3.MatchFinished
        RaiseEvent Match3MatchFinished(margin, team)
        UpdateSeriesStats(_Match3)
        If NumMatches = 3 Then
            SeriesSummaryLoad()
        End If
    End Sub

    Public Sub Match3Summary(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String) Handles _Match3.SummaryLoaded
        ' Passes the standing on to Match4 only when a fourth match was built.
        If NumMatches > 3 Then
            Match4.SeriesScore = ReturnScore()
        End If
        RaiseEvent Match3SummaryLoaded(MoM, battingHighlights, bowlingHighlights)
    End Sub

#End Region

#Region "Match4 Delegates"

    Public Sub Match4Refresh() Handles _Match4.RefreshUI
        RaiseEvent Match4RefreshUI()
    End Sub

    Public Sub Match4Finish(ByVal margin As String, ByVal team As String) Handles _Match4.MatchFinished
        RaiseEvent Match4MatchFinished(margin, team)
        UpdateSeriesStats(_Match4)
        If NumMatches = 4 Then
            SeriesSummaryLoad()
        End If
    End Sub

    Public Sub Match4Summary(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String) Handles _Match4.SummaryLoaded

        ' Match5 exists only in a five-match series, so the standing is passed on only then.
        If NumMatches > 4 Then
            Match5.SeriesScore = ReturnScore()
        End If

        RaiseEvent Match4SummaryLoaded(MoM, battingHighlights, bowlingHighlights)
    End Sub

#End Region

#Region "Match5 Delegates"

    Public Sub Match5Refresh() Handles _Match5.RefreshUI
        RaiseEvent Match5RefreshUI()
    End Sub

    Public Sub Match5Finish(ByVal margin As String, ByVal team As String) Handles _Match5.MatchFinished
        RaiseEvent Match5MatchFinished(margin, team)
        UpdateSeriesStats(_Match5)
        If NumMatches = 5 Then
            SeriesSummaryLoad()
        End If
    End Sub

    ''' <summary>
    ''' No match follows the fifth, so this handler only relays.
    ''' </summary>
    Public Sub Match5Summary(ByVal MoM As String, ByVal battingHighlights As String, ByVal bowlingHighlights As String) Handles _Match5.SummaryLoaded
        RaiseEvent Match5SummaryLoaded(MoM, battingHighlights, bowlingHighlights)
    End Sub

#End Region

    ''' <summary>
    ''' Read by ReturnScore and SeriesSummaryLoad to pick the leader and build the margin text.
    ''' </summary>
    Public Property Team1Wins As Integer = 0

    Public Property Team2Wins As Integer = 0

    ''' <summary>
    ''' Both teams' batsmen in one list, rebuilt after each finished match. Its order comes from
    ''' BattingSummaryStats' own comparison, and SeriesSummaryLoad reports the first three entries.
    ''' </summary>
    Public Property SeriesBatting As List(Of BattingSummaryStats) = New List(Of BattingSummaryStats)

    Public Property SeriesBowling As List(Of BowlingSummaryStats) = New List(Of BowlingSummaryStats)

    ''' <summary>
    ''' Set by SeriesSummaryLoad and read by Save; they stay Nothing until a summary has been built.
    ''' </summary>
    Dim MoM As String
    Dim WinningTeam As String
    Dim Margin As String

    ''' <summary>
    ''' The Object argument is converted to Match when passed to LoadSummary. Running totals live in
    ''' the per-team lists, so the merged lists are cleared and refilled, not appended. This keeps
    ''' each player to one entry however many matches finish.
    ''' </summary>
    Public Sub UpdateSeriesStats(ByVal Match As Object)

        LoadSummary(SeriesBattingTeam1, SeriesBattingTeam2, SeriesBowlingTeam1, SeriesBowlingTeam2, Match)

        SeriesBatting.Clear()
        SeriesBatting.AddRange(SeriesBattingTeam1)
        SeriesBatting.AddRange(SeriesBattingTeam2)
        ' Sort uses the element type's default comparison, which sets which three players the
        ' summary reports.
        SeriesBatting.Sort()

        SeriesBowling.Clear()
        SeriesBowling.AddRange(SeriesBowlingTeam1)
        SeriesBowling.AddRange(SeriesBowlingTeam2)
        SeriesBowling.Sort()

    End Sub

    ''' <summary>
    ''' Load.Max gives each team's top-rated player, and the two ratings are compared to choose the
    ''' man of the series. A winner's candidate gets a 1.5 weight. For example, a winner's 80
    ''' against a loser's 110 gives 120 &gt; 110, so the winner's player is chosen, while a loser's
    ''' 125 would take it. In a drawn series the ratings are compared without weight.
    ''' </summary>
    Public Sub SeriesSummaryLoad()
        Dim Team1MoMName As String = Load.Max(Load.SeriesTeam1Rating)
        Dim Team2MoMName As String = Load.Max(Load.SeriesTeam2Rating)

        If Team1Wins > Team2Wins Then
            WinningTeam = Load.Team1Name
            Margin = Team1Wins & " - " & Team2Wins
            ' A strict comparison: if the weighted rating exactly equals the other team's, the
            ' award goes to team 2's candidate.
            If (1.5 * Load.SeriesTeam1Rating.Item(Team1MoMName) > Load.SeriesTeam2Rating.Item(Team2MoMName)) Then
                MoM = Team1MoMName
            Else
                MoM = Team2MoMName
            End If
        ElseIf Team2Wins > Team1Wins Then
            WinningTeam = Load.Team2Name
            Margin = Team2Wins & " - " & Team1Wins
            ' Mirror of the team 1 case. An exact tie after weighting gives the award to team 1's
            ' candidate.
            If (1.5 * Load.SeriesTeam2Rating.Item(Team2MoMName) > Load.SeriesTeam1Rating.Item(Team1MoMName)) Then
                MoM = Team2MoMName
            Else
                MoM = Team1MoMName
            End If
        Else
            WinningTeam = "Draw"
            Margin = Team1Wins & " -" & Team2Wins
            ' Unweighted; equal ratings fall to team 2's candidate.
            If (Load.SeriesTeam1Rating.Item(Team1MoMName) > Load.SeriesTeam2Rating.Item(Team2MoMName)) Then
                MoM = Team1MoMName
            Else
                MoM = Team2MoMName
            End If
        End If

        ' Uses the first three entries of the sorted list, so each merged list needs at least
        ' three players. Each line ends with a line feed, giving a three-line block.
        Dim Battings As String = SeriesBatting.Item(0).PlayerName & " - " & SeriesBatting.Item(0).Runs & " Runs." & vbLf
        Battings &= SeriesBatting.Item(1).PlayerName & " - " & SeriesBatting.Item(1).Runs & " Runs." & vbLf
        Battings &= SeriesBatting.Item(2).PlayerName & " - " & SeriesBatting.Item(2).Runs & " Runs." & vbLf

        Dim Bowlings As String = SeriesBowling.Item(0).PlayerName & " - " & SeriesBowling.Item(0).Wickets & " Wickets." & vbLf
        Bowlings &= SeriesBowling.Item(1).PlayerName & " - " & SeriesBowling.Item(1).Wickets & " Wickets." & vbLf
        Bowlings &= SeriesBowling.Item(2).PlayerName & " - " & SeriesBowling.Item(2).Wickets & " Wickets." & vbLf

        RaiseEvent SeriesSummary(MoM, WinningTeam, Margin, Battings, Bowlings)

    End Sub

    ''' <summary>
    ''' Writes the series result, each built match's result and both stat tables into one HTML page.
    ''' If the dialog reports False, nothing is written.
    ''' </summary>
    Public Sub Save()

        Dim SW As New Microsoft.Win32.SaveFileDialog
        SW.Filter = "WebPage |*.html"
        If SW.ShowDialog = False Then Exit Sub

        Dim webpage As String

        webpage = "<html><head><title>CrickStats</title><style>body{font-family:""Calibri"";}table{margin:5px 0;}</style></head><body><h1>CrickStats Series</h1>"

        ' Any WinningTeam other than the two team names, including "Draw", takes the draw line.
        If Load.Team1Name = WinningTeam Then
            webpage &= "Result: " & Load.Team1Name & " beat " & Load.Team2Name & " " & Margin & "<br>"
        ElseIf Load.Team2Name = WinningTeam Then
            webpage &= "Result: " & Load.Team2Name & " beat " & Load.Team1Name & " " & Margin & "<br>"
        Else
            webpage &= "Result: Draw: " & Margin & "<br>"
        End If

        webpage &= "Man Of The Series: " & MoM & "<br>"
        ' Match1 is always built, so it is not checked for Nothing, unlike the later matches. A
        ' match counts as drawn when its WinningMargin is the text "Draw".
        If Match1.WinningMargin <> "Draw" Then
            webpage &= " Match 1: " & Match1.WinningTeam & " won by " & Match1.WinningMargin & "<br>"
        Else
            webpage &= " Match 1 was drawn!" & "<br>"
        End If
        If Match2 IsNot Nothing Then
            If Match2.WinningMargin <> "Draw" Then
                webpage &= " Match 2: " & Match2.WinningTeam & " won by " & Match2.WinningMargin & "<br>"
            Else
                webpage &= " Match 2 was drawn!" & "<br>"
            End If
        End If
        If Match3 IsNot Nothing Then
            If Match3.WinningMargin <> "Draw" Then
                webpage &= " Match 3: " & Match3.WinningTeam & " won by " & Match3.WinningMargin & "<br>"
            Else
                webpage &= " Match 3 was drawn!" & "<br>"
            End If
        End If
        If Match4 IsNot Nothing Then
            If Match4.WinningMargin <> "Draw" Then
                webpage &= " Match 4: " & Match4.WinningTeam & " won by " & Match4.WinningMargin & "<br>"
            Else
                webpage &= " Match 4 was drawn!" & "<br>"
            End If
        End If
        If Match5 IsNot Nothing Then
            If Match5.WinningMargin <> "Draw" Then
                webpage &= " Match 5: " & Match5.WinningTeam & " won by " & Match5.WinningMargin & "<br>"
            Else
                webpage &= " Match 5 was drawn!" & "<br>"
            End If
        End If

#Region "Batting"

        webpage &= "<table style=""width:100%"">"
        webpage &= "<thead align=""left""><tr><th>Name</th><th>Runs</th><th>Average</th><th>High Score</th><th>Strike Rate</th><th>Hundred(s)</th><th>Fiti(es)</th><th>Four(s)</th><th>Six(es)</th></tr></thead>"
        ' One row per batsman in sorted order. Average is Runs over OutCount, so 150 runs and 3
        ' outs give 50, and N/A appears when never out. A star is added when HighScoreOut is True.
        ' Strike rate is Runs per 100 balls, so 90 off 60 gives 150.
        For Each Batsman In SeriesBatting
            webpage &= "<tbody><tr>"
            webpage &= "<td>" & Batsman.PlayerName & "</td>"
            webpage &= "<td>" & Batsman.Runs & "</td>"
            If Batsman.OutCount > 0 Then
                webpage &= "<td>" & Math.Round(Batsman.Runs / Batsman.OutCount, 2) & "</td>"
            Else
                webpage &= "<td>" & " N/A " & "</td>"
            End If
            If Not Batsman.HighScoreOut Then
                webpage &= "<td>" & Batsman.HighScore & "</td>"
            Else
                webpage &= "<td>" & Batsman.HighScore & "*</td>"
            End If
            If Batsman.Balls > 0 Then
                webpage &= "<td>" & Math.Round(Batsman.Runs / Batsman.Balls * 100, 2) & "</td>"
            Else
                webpage &= "<td>" & " N/A " & "</td>"
            End If
            webpage &= "<td>" & Batsman.Hundreds & "</td>"
            webpage &= "<td>" & Batsman.Fifties & "</td>"
            webpage &= "<td>" & Batsman.Fours & "</td>"
            webpage &= "<td>" & Batsman.Sixes & "</td>"
            webpage &= "</tr></tbody>"
        Next

#End Region

#Region "Bowling"
        webpage &= "<table style=""width:100%"">"
        webpage &= "<br><br><br><thead align=""left""><tr><th>Name</th><th>Overs</th><th>Wicket(s)</th><th>Averge</th><th>BBI</th><th>5 Wickets</th><th>Strike Rate</th><th>Economy</th><th>Maiden(s)</th></tr></thead>"
        For Each Bowler In SeriesBowling
            webpage &= "<tbody><tr>"
            webpage &= "<td>" & Bowler.PlayerName & "</td>"
            webpage &= "<td>" & Bowler.Overs & "</td>"
            webpage &= "<td>" & Bowler.Wickets & "</td>"
            ' Overs uses the overs.balls form, so 10.3 is 10 overs and 3 balls. The fraction 0.3
            ' times 10 may come out as 2.999..., but conversion to Integer rounds it to 3, giving
            ' 63 balls.
            Dim Balls As Integer = (Bowler.Overs - Math.Floor(Bowler.Overs)) * 10 + (6 * Math.Floor(Bowler.Overs))
            If Bowler.Wickets > 0 Then
                ' Average is runs per wicket, and strike rate is balls per wicket. For example, 63
                ' balls and 3 wickets give a strike rate of 21.
                webpage &= "<td>" & Math.Round(Bowler.Runs / Bowler.Wickets, 2) & "</td>"
                webpage &= "<td>" & Bowler.MaxWickets & "/" & Bowler.MaxRuns & "</td>"
                webpage &= "<td>" & Bowler.FiveWickets & "</td>"
                webpage &= "<td>" & Math.Round(Balls / Bowler.Wickets, 2) & "</td>"
            Else
                webpage &= "<td>" & "N/A" & "</td>"
                webpage &= "<td>" & Bowler.MaxWickets & "/" & Bowler.MaxRuns & "</td>"
                webpage &= "<td>" & Bowler.FiveWickets & "</td>"
                webpage &= "<td>" & "N/A" & "</td>"
            End If
            ' Economy is runs per six balls, so 42 runs off 63 balls give 4.
            webpage &= "<td>" & Math.Round((Bowler.Runs / Balls) * 6, 2) & "</td>"
            webpage &= "<td>" & Bowler.Maidens & "</td>"
            webpage &= "</tr></tbody>"
        Next
#End Region

        webpage &= "</body></html>"

        ' False overwrites any existing file at the chosen path instead of appending.
        My.Computer.FileSystem.WriteAllText(SW.FileName, webpage, False)
        Load.MBox("Saved Successfully!", MessageBoxButton.OK, MessageBoxImage.Information)

    End Sub

#Region "Stats"

    ''' <summary>
    ''' Running per-team totals that persist across matches. LoadSummary gets them ByRef under the
    ''' same names, so its parameters hide these fields.
    ''' </summary>
    Dim SeriesBattingTeam1 As New List(Of BattingSummaryStats)
    Dim SeriesBattingTeam2 As New List(Of BattingSummaryStats)
    Dim SeriesBowlingTeam1 As New List(Of BowlingSummaryStats)
    Dim SeriesBowlingTeam2 As New List(Of BowlingSummaryStats)

    ''' <summary>
    ''' Batting cards are flat ArrayLists with 7 entries per row, and entries 0 to 6 are not read.
    ''' In a row, Inc holds the name and Inc+1 is compared to "N/A" to give a Boolean, while Inc+2
    ''' to Inc+5 are passed on and Inc+6 is unused. Rows map to list entries by position: Inc 14 is
    ''' index 1. A player is therefore matched across matches by row, not by name.
    ''' </summary>
    Private Sub LoadSummary(ByRef SeriesBattingTeam1 As List(Of BattingSummaryStats), ByRef SeriesBattingTeam2 As List(Of BattingSummaryStats), ByRef SeriesBowlingTeam1 As List(Of BowlingSummaryStats), ByRef SeriesBowlingTeam2 As List(Of BowlingSummaryStats), ByVal CrMatchData As [Match])

        ' The loop length comes from team 1's first-innings card, so the other three batting cards
        ' are read at the same indices.
        For Inc = 7 To CrMatchData.Team1.Innings1.BattingScoreCard.Count - 1 Step 7
            Dim Team1Card As ArrayList = CrMatchData.Team1.Innings1.BattingScoreCard
            Dim Team2Card As ArrayList = CrMatchData.Team2.Innings1.BattingScoreCard
            ' Only team 1's count is checked, and it decides for both teams. The first match adds
            ' up to 11 entries per team, and later matches update them in place.
            If SeriesBattingTeam1.Count < 11 Then
                SeriesBattingTeam1.Add(New BattingSummaryStats(Team1Card.Item(Inc), Team1Card.Item(Inc + 2), Team1Card.Item(Inc + 4), Team1Card.Item(Inc + 5), "N/A" = Team1Card.Item(Inc + 1), Team1Card.Item(Inc + 3)))
                SeriesBattingTeam2.Add(New BattingSummaryStats(Team2Card.Item(Inc), Team2Card.Item(Inc + 2), Team2Card.Item(Inc + 4), Team2Card.Item(Inc + 5), "N/A" = Team2Card.Item(Inc + 1), Team2Card.Item(Inc + 3)))
            Else
                SeriesBattingTeam1.Item(Inc / 7 - 1).Update(Team1Card.Item(Inc + 2), Team1Card.Item(Inc + 4), Team1Card.Item(Inc + 5), "N/A" = Team1Card.Item(Inc + 1), Team1Card.Item(Inc + 3))
                SeriesBattingTeam2.Item(Inc / 7 - 1).Update(Team2Card.Item(Inc + 2), Team2Card.Item(Inc + 4), Team2Card.Item(Inc + 5), "N/A" = Team2Card.Item(Inc + 1), Team2Card.Item(Inc + 3))
            End If

            'Innings2

            Team1Card = CrMatchData.Team1.Innings2.BattingScoreCard
            ' The second innings only updates, so it relies on the entry made or found for the
            ' same row in the first innings.
            Team2Card = CrMatchData.Team2.Innings2.BattingScoreCard
            SeriesBattingTeam1.Item(Inc / 7 - 1).Update(Team1Card.Item(Inc + 2), Team1Card.Item(Inc + 4), Team1Card.Item(Inc + 5), "N/A" = Team1Card.Item(Inc + 1), Team1Card.Item(Inc + 3))
            SeriesBattingTeam2.Item(Inc / 7 - 1).Update(Team2Card.Item(Inc + 2), Team2Card.Item(Inc + 4), Team2Card.Item(Inc + 5), "N/A" = Team2Card.Item(Inc + 1), Team2Card.Item(Inc + 3))
        Next

#Region "Bowling"

        'Team1 Innings1
        For Inc = 8 To CrMatchData.Team1.Innings1.BowlingScoreCard.Count - 5 Step 8
            ' A row past the bowlers already held adds one, so the list grows to the longest card.
            ' For example, 44 entries give 4 bowlers read at Inc 8, 16, 24 and 32. A row updates
            ' only when its name matches the entry at the same index, so a bowler listed in
            ' another position is left out for that match.
            With CrMatchData.Team1.Innings1.BowlingScoreCard
                If SeriesBowlingTeam1.Count < Inc / 8 Then
                    SeriesBowlingTeam1.Add(New BowlingSummaryStats(.Item(Inc), .Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3)))
                Else
                    If SeriesBowlingTeam1.Item(Inc / 8 - 1).PlayerName = .Item(Inc) Then
                        SeriesBowlingTeam1.Item(Inc / 8 - 1).Update(.Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3))
                    End If
                End If
            End With
        Next

        'Team1 Innings2
        For Inc = 8 To CrMatchData.Team1.Innings2.BowlingScoreCard.Count - 5 Step 8
            ' The second innings adds bowlers in the same way.
            With CrMatchData.Team1.Innings2.BowlingScoreCard
                If SeriesBowlingTeam1.Count < Inc / 8 Then
                    SeriesBowlingTeam1.Add(New BowlingSummaryStats(.Item(Inc), .Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3)))
                ElseIf SeriesBowlingTeam1.Item(Inc / 8 - 1).PlayerName = .Item(Inc) Then
                    SeriesBowlingTeam1.Item(Inc / 8 - 1).Update(.Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3))
                End If
            End With
        Next

        'Team2 Innings1
        For Inc = 8 To CrMatchData.Team2.Innings1.BowlingScoreCard.Count - 5 Step 8
            ' Same rules as team 1, applied to team 2's list. Its count is checked apart from team
            ' 1's, so the two teams may hold different numbers of bowlers.
            With CrMatchData.Team2.Innings1.BowlingScoreCard
                If SeriesBowlingTeam2.Count < Inc / 8 Then
                    SeriesBowlingTeam2.Add(New BowlingSummaryStats(.Item(Inc), .Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3)))
                Else
                    If SeriesBowlingTeam2.Item(Inc / 8 - 1).PlayerName = .Item(Inc) Then
                        SeriesBowlingTeam2.Item(Inc / 8 - 1).Update(.Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3))
                    End If
                End If
            End With
        Next

        'Team2 Innings2
        For Inc = 8 To CrMatchData.Team2.Innings2.BowlingScoreCard.Count - 5 Step 8
            ' Team 2's second innings can still add bowlers beyond those from its first innings.
            With CrMatchData.Team2.Innings2.BowlingScoreCard
                If SeriesBowlingTeam2.Count < Inc / 8 Then
                    SeriesBowlingTeam2.Add(New BowlingSummaryStats(.Item(Inc), .Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3)))
                ElseIf SeriesBowlingTeam2.Item(Inc / 8 - 1).PlayerName = .Item(Inc) Then
                    SeriesBowlingTeam2.Item(Inc / 8 - 1).Update(.Item(Inc + 4), .Item(Inc + 2), .Item(Inc + 1), .Item(Inc + 3))
                End If
            End With
        Next

#End Region
    End Sub

    ''' <summary>
    ''' Rebuilds the ListBox as a 9-column grid, with headers in row 0 and one row per batsman in
    ''' SeriesBatting order. Grid.SetRow and SetColumn place each item when the ListBox's item panel
    ''' is a Grid.
    ''' </summary>
    Public Sub BattingSeriesStats(ByRef SeriesStats As ListBox)

        SeriesStats.Items.Clear()

        AddToStats("Name", 0, 0, SeriesStats)
        AddToStats("Runs", 0, 1, SeriesStats)
        AddToStats("Average", 0, 2, SeriesStats)
        AddToStats("High Score", 0, 3, SeriesStats)
        AddToStats("Strike Rate", 0, 4, SeriesStats)
        AddToStats("Hundreds", 0, 5, SeriesStats)
        AddToStats("Fifties", 0, 6, SeriesStats)
        AddToStats("Fours", 0, 7, SeriesStats)
        AddToStats("Sixes", 0, 8, SeriesStats)

        Dim Inc As Int16 = 1

        For A = 0 To SeriesBatting.Count - 1
            AddToStats(SeriesBatting.Item(A).PlayerName, Inc, 0, SeriesStats)
            AddToStats(SeriesBatting.Item(A).Runs, Inc, 1, SeriesStats)
            If SeriesBatting.Item(A).OutCount > 0 Then
                AddToStats(Math.Round(SeriesBatting.Item(A).Runs / SeriesBatting.Item(A).OutCount, 2), Inc, 2, SeriesStats)
            Else
                AddToStats("N/A", Inc, 2, SeriesStats)
            End If
            ' The star is added when HighScoreOut is True, the same rule Save uses.
            If SeriesBatting.Item(A).HighScoreOut = True Then
                AddToStats(SeriesBatting.Item(A).HighScore & "*", Inc, 3, SeriesStats)
            Else
                AddToStats(SeriesBatting.Item(A).HighScore, Inc, 3, SeriesStats)
            End If
            ' With no balls faced this view shows 0, where Save writes N/A.
            If SeriesBatting.Item(A).Balls = 0 Then
                AddToStats(0, Inc, 4, SeriesStats)
            Else
                Dim StrikeRate As Decimal = Math.Round(SeriesBatting.Item(A).Runs / SeriesBatting.Item(A).Balls * 100, 2)
                AddToStats(StrikeRate, Inc, 4, SeriesStats)
            End If
            AddToStats(SeriesBatting.Item(A).Hundreds, Inc, 5, SeriesStats)
            AddToStats(SeriesBatting.Item(A).Fifties, Inc, 6, SeriesStats)
            AddToStats(SeriesBatting.Item(A).Fours, Inc, 7, SeriesStats)
            AddToStats(SeriesBatting.Item(A).Sixes, Inc, 8, SeriesStats)
            Inc += 1
        Next

    End Sub

    ''' <summary>
    ''' Uses the same grid layout as the batting view, over SeriesBowling.
    ''' </summary>
    Public Sub BowlingSeriesStats(ByRef SeriesStats As ListBox)

        SeriesStats.Items.Clear()

        AddToStats("Name", 0, 0, SeriesStats)
        AddToStats("Overs", 0, 1, SeriesStats)
        AddToStats("Wickets", 0, 2, SeriesStats)
        AddToStats("Average", 0, 3, SeriesStats)
        AddToStats("BBI", 0, 4, SeriesStats)
        AddToStats("5WI", 0, 5, SeriesStats)
        AddToStats("Strike Rate", 0, 6, SeriesStats)
        AddToStats("Economy", 0, 7, SeriesStats)
        AddToStats("Maidens", 0, 8, SeriesStats)
        Dim Inc As Int16 = 1
        For A = 0 To SeriesBowling.Count - 1
            AddToStats(SeriesBowling.Item(A).PlayerName, Inc, 0, SeriesStats)
            AddToStats(SeriesBowling.Item(A).Overs, Inc, 1, SeriesStats)
            AddToStats(SeriesBowling.Item(A).Wickets, Inc, 2, SeriesStats)
            If SeriesBowling.Item(A).Wickets = 0 Then
                AddToStats("N/A", Inc, 3, SeriesStats)
            Else
                AddToStats(Math.Round(SeriesBowling.Item(A).Runs / SeriesBowling.Item(A).Wickets, 2), Inc, 3, SeriesStats)
            End If
            AddToStats(SeriesBowling.Item(A).MaxWickets & "/" & SeriesBowling.Item(A).MaxRuns, Inc, 4, SeriesStats)
            AddToStats(SeriesBowling.Item(A).FiveWickets, Inc, 5, SeriesStats)
            ' With zero overs or zero wickets, both strike rate and economy show 0 here. Save
            ' still computes economy for a wicketless bowler.
            If SeriesBowling.Item(A).Overs = 0 Or SeriesBowling.Item(A).Wickets = 0 Then
                AddToStats(0, Inc, 6, SeriesStats)
                AddToStats(0, Inc, 7, SeriesStats)
            Else
                ' Here Wickets holds the fractional part of Overs. For example, 7.4 gives 0.4, so
                ' Balls is 42 + 4 = 46. With 2 wickets and 30 runs, strike rate is 23 and economy
                ' is 30 / 46 * 6, which is 3.91.
                Dim Wickets As Decimal = SeriesBowling.Item(A).Overs - Math.Floor(SeriesBowling.Item(A).Overs)
                Dim Balls As Integer = (6 * Math.Floor(SeriesBowling.Item(A).Overs)) + (Wickets * 10)
                Dim StrikeRate As Decimal = Math.Round(Balls / SeriesBowling.Item(A).Wickets, 2)
                AddToStats(StrikeRate, Inc, 6, SeriesStats)
                AddToStats(Math.Round(SeriesBowling.Item(A).Runs / Balls * 6, 2), Inc, 7, SeriesStats)
            End If
            AddToStats(SeriesBowling.Item(A).Maidens, Inc, 8, SeriesStats)
            Inc += 1
        Next

    End Sub

    ''' <summary>
    ''' Numbers passed in become text through the String parameter. Each call adds one cell as a
    ''' ListBoxItem at the given grid row and column.
    ''' </summary>
    Private Sub AddToStats(ByVal Content As String, ByVal Row As Integer, ByVal Column As Integer, ByRef SeriesStats As ListBox)

        Dim Item As New ListBoxItem

        Item.Content = Content

        Grid.SetRow(Item, Row)
        Grid.SetColumn(Item, Column)
        SeriesStats.Items.Add(Item)

    End Sub

#End Region

End Class
