' Simulates a five-day cricket match of two innings a side between two teams picked in WPF list
' and combo boxes. The constructor does the toss, writes the pitch text, builds both teams and
' their flat scorecard lists, and fills in the bowlers and keepers. Each Sim method loops over
' SimOver, which handles day changes and hands one over to Team1BatFirst or Team2BatFirst. Those
' pick the innings in play and call its Over with the shared Main, HighLights, TotalWickets, Lead
' and MatchDone. CheckEnd turns innings totals into a result and raises MatchFinished, which stops
' every loop. After that, LoadSummary, Print and SaveResult read the finished scorecards.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents

''' <summary>
''' The constructor reads WPF controls and shows message boxes, so it must finish before any Sim
''' method runs. All simulation goes through SimOver, so day, over and wicket counts move forward in
''' one place.
''' </summary>
Public Class Match
    'Initialise variables
    Public Property Team1 As Team
    Public Property Team2 As Team
    ''' <summary>
    ''' Set once, when the side batting second is made to bat again, and never cleared. CheckEnd,
    ''' SimDeclare and the batting dispatch all branch or Xor on it to work out which innings comes
    ''' next and which comes last.
    ''' </summary>
    Public Property FollowOn As Boolean
    ''' <summary>
    ''' A value from 1 to 4. Values 1 and 4 mean Team 1 bats first, and 2 and 3 mean Team 2 does.
    ''' Later code tests only that pairing, not which side won the toss.
    ''' </summary>
    Public Property CoinToss As Integer
    ''' <summary>
    ''' Once true, every Sim loop stops and SimOver bowls nothing. It is also passed to each
    ''' Innings.Over call together with TotalWickets and Lead.
    ''' </summary>
    Private MatchDone As Boolean
    ''' <summary>
    ''' Starts at 1. When SimOver moves it to 6, the match ends as a draw, so play lasts at most
    ''' five days.
    ''' </summary>
    Public Property DayCount As Integer
    ''' <summary>
    ''' Overs bowled so far today. SimOver compares it with MaxOvers before bowling, to decide
    ''' whether the day is over.
    ''' </summary>
    Public Property OverCount As Integer
    ''' <summary>
    ''' The day's over limit, drawn again each morning with Next(90, 96), so it is 90 to 95 because
    ''' the upper bound is exclusive.
    ''' </summary>
    Private MaxOvers As Integer
    ''' <summary>
    ''' Only IsOverCast is read here, to add weather commentary at the start of each new day.
    ''' </summary>
    Private GroundData As Grounds

    ''' <summary>
    ''' Runs the batting side is ahead by, seen from that side. ResetInnings negates it at every
    ''' change of batting side. SimDeclare refuses a second-innings declaration while it is zero or
    ''' below.
    ''' </summary>
    Public Property Lead As Integer
    ''' <summary>
    ''' Wickets across all innings. A declaration adds the wickets still standing, so a declared
    ''' innings counts 10 just as an all-out one does. CheckEnd treats 40 as all four innings over,
    ''' and SimInnings stops at multiples of 10.
    ''' </summary>
    Public Property TotalWickets As Integer
    ''' <summary>
    ''' The running match text, built up with a line break in front of each entry and passed by
    ''' reference to every over.
    ''' </summary>
    Public Property Main As System.Text.StringBuilder
    Public Property HighLights As System.Text.StringBuilder

    ''' <summary>
    ''' Raised after a batch of overs, or after each over when SimOver is called with SingleOver
    ''' True. This lets the UI redraw from Main and the scorecards.
    ''' </summary>
    Public Event RefreshUI()
    ''' <summary>
    ''' Margin is display text such as "6 wickets!" or "Draw". Team is "Team 1", "Team 2" or "N/A"
    ''' for a draw.
    ''' </summary>
    Public Event MatchFinished(ByVal Margin As String, ByVal Team As String)
    Public Event SummaryLoaded(MoM As String, BattingHighlights As String, BowlingHighLights As String)
    ''' <summary>
    ''' Constructor for the match initialises values and starts the match. Must be called from the UI thread.
    ''' </summary>
    ''' <param name="Commentary">Setting for the match commentary status</param>
    ''' <param name="Team1Box">The Listbox containing the values for each player on team 1</param>
    ''' <param name="Team2Box">The Listbox containing the values for each player on Team 2</param>
    ''' <param name="T1OpeningBowler1">The boxes containing the opening bowlers and wicket keepers</param>
    ''' <param name="T1OpeningBowler2"></param>
    ''' <param name="T1WicketKeeper"></param>
    ''' <param name="T2OpeningBowler1"></param>
    ''' <param name="T2OpeningBowler2"></param>
    ''' <param name="T2WicketKeeper"></param>
    Public Sub New(ByVal Commentary As Boolean, ByVal Team1Box As ListBox, ByVal Team2Box As ListBox, ByVal T1OpeningBowler1 As ComboBox, ByVal T1OpeningBowler2 As ComboBox, ByVal T1WicketKeeper As ComboBox, _
                   ByVal T2OpeningBowler1 As ComboBox, ByVal T2OpeningBowler2 As ComboBox, ByVal T2WicketKeeper As ComboBox, ByVal Ground As String)
        ' Match state starts fresh here. Main must exist before the toss and pitch lines are
        ' appended to it below.
        FollowOn = False
        DayCount = 1
        OverCount = 0
        MatchDone = False
        MaxOvers = SharedData.rnd.Next(90, 96)
        Lead = 0
        TotalWickets = 0
        'New Stringbuilder
        Main = New Text.StringBuilder
        HighLights = New Text.StringBuilder

        ' The prompt sits at the top of Main, above the toss and pitch lines that follow it.
        Main.Append(vbCrLf + "Please Select a Simulation Mode and Click Simulate")
        'Coin toss and commentary settings
        _CoinToss = SharedData.rnd.Next(1, 5)
        ' Stored in shared state before the pitch block below reads it, so the commentary choice
        ' affects the very first lines written.
        SharedData.CommentaryStatus = Commentary
        ' Each of the four outcomes shows one message box. Outcomes 2 and 3 both leave Team 2
        ' batting first, which is why later code only tests 1 or 4 against 2 or 3.
        If _CoinToss = 1 Then
            'Send message box
            LoadUnload.MBox("Team 1 Won The Toss And Chose To Bat First", MessageBoxButton.OK, MessageBoxImage.Information)
            'display result
            Main.Append(vbCrLf + "Team 1 is batting First")
        ElseIf _CoinToss = 2 Then
            'Send message box
            LoadUnload.MBox("Team 1 Won The Toss And Chose To Bowl First", MessageBoxButton.OK, MessageBoxImage.Information)
            'Display result
            Main.Append(vbCrLf + "Team 2 is batting First")
        ElseIf _CoinToss = 3 Then
            'Send message box
            LoadUnload.MBox("Team 2 Won The Toss And Chose To Bat First", MessageBoxButton.OK, MessageBoxImage.Information)
            Main.Append(vbCrLf + "Team 2 is batting First")
        ElseIf _CoinToss = 4 Then
            'Send message box
            LoadUnload.MBox("Team 2 Won The Toss And Chose To Bowl First", MessageBoxButton.OK, MessageBoxImage.Information)
            'Display result
            Main.Append(vbCrLf + "Team 1 is batting First")
        End If
        ' Built from the ground name passed in. Only its overcast flag is used later, in SimOver.
        GroundData = New Grounds(Ground)

        ' The pitch type comes from shared state set outside this class. A type not listed here
        ' adds no pitch line.
        Select Case SharedData.PitchCondition.Type

            Case "Bouncy"
                If SharedData.CommentaryStatus = True Then
                    ' The resource text is split on carriage returns. Trim strips the line feed
                    ' left at the front of each piece, and one piece is picked at random. Next(0,
                    ' Length) never returns Length, so the index is always in range.
                    Dim CommentaryLines = My.Resources.PitchCommentaryBouncyPitch.Split(Chr(13))
                    Main.Append(vbCrLf + CommentaryLines(SharedData.rnd.Next(0, CommentaryLines.Length)).Trim)
                Else
                    Main.Append(vbCrLf + "Bouncy Wicket")
                End If
            Case "Dry"
                If SharedData.CommentaryStatus = True Then
                    Dim CommentaryLines = My.Resources.PitchCommentaryDry.Split(Chr(13))
                    Main.Append(vbCrLf + CommentaryLines(SharedData.rnd.Next(0, CommentaryLines.Length)).Trim)
                Else
                    Main.Append(vbCrLf + "Dry Pitch")
                End If
            Case "Fair"
                If SharedData.CommentaryStatus = True Then
                    Dim CommentaryLines = My.Resources.PitchCommentaryFairWicket.Split(Chr(13))
                    Main.Append(vbCrLf + CommentaryLines(SharedData.rnd.Next(0, CommentaryLines.Length)).Trim)
                Else
                    Main.Append(vbCrLf + "Fair Pitch")
                End If
            Case "Flat"
                If SharedData.CommentaryStatus = True Then
                    Dim CommentaryLines = My.Resources.PitchCommentaryFlatPitch.Split(Chr(13))
                    Main.Append(vbCrLf + CommentaryLines(SharedData.rnd.Next(0, CommentaryLines.Length)).Trim)
                Else
                    Main.Append(vbCrLf + "Flat Pitch")
                End If
            Case "Green"
                If SharedData.CommentaryStatus = True Then
                    Dim CommentaryLines = My.Resources.PitchCommentaryGreenPitch.Split(Chr(13))
                    Main.Append(vbCrLf + CommentaryLines(SharedData.rnd.Next(0, CommentaryLines.Length)).Trim)
                Else
                    Main.Append(vbCrLf + "Green tinged Pitch")
                End If
        End Select

        ' The first day header. Later headers are written by SimOver when the day changes.
        Main.Append(vbCrLf + "Day " & DayCount & ":")
        ' Uses the same 1-or-4 pairing as SimOver's dispatch, so this header names the side that
        ' actually bats first.
        If _CoinToss = 1 Or _CoinToss = 4 Then
            'Add message with the team
            Main.Append(vbCrLf + "Team 1 Innings 1")
        Else
            'Add message
            Main.Append(vbCrLf + "Team 2 Innings 1")
        End If
        'Create new team instance
        _Team1 = New Team
        ' Both teams must exist before the handlers, scorecards and players below are attached to
        ' them.
        _Team2 = New Team
        'Attach the event to the teams instances
        AddHandler _Team1.CheckEnd, AddressOf CheckEnd
        ' Both teams' CheckEnd events go to the same private handler, so a result can be found
        ' from inside a team as well as from the direct calls in this class.
        AddHandler _Team2.CheckEnd, AddressOf CheckEnd
        ' Each scorecard is a flat ArrayList that starts with its title cells: 7 for batting, 8
        ' for bowling. Every player row after that has the same width. LoadBattingSummary,
        ' LoadBowlingSummary and SaveInnings depend on this when they step by 7 or 8.
        LoadBattingTitles(_Team1.Innings1.BattingScoreCard)
        LoadBattingTitles(_Team2.Innings1.BattingScoreCard)
        LoadBattingTitles(_Team1.Innings2.BattingScoreCard)
        LoadBattingTitles(_Team2.Innings2.BattingScoreCard)
        LoadBowlingTitles(_Team1.Innings1.BowlingScoreCard)
        LoadBowlingTitles(_Team2.Innings1.BowlingScoreCard)
        LoadBowlingTitles(_Team1.Innings2.BowlingScoreCard)
        LoadBowlingTitles(_Team2.Innings2.BowlingScoreCard)
        'Loops in new players on the batsmen team arrays
        'Adds each player's name to the batting scorecards of both innings.
        For Each Player In Team1Box.Items
            ' Items are read late-bound through Content, which must hold the player name. Stats
            ' returns Nothing for a name not found, and that Nothing is still added to BatStats.
            _Team1.BatStats.Add(Me.Stats(Player.Content))
            ' The same row is added to both innings, so a side lists the same batters in the same
            ' order in each.
            BattingListLoad(Player.Content, _Team1.Innings1.BattingScoreCard)
            BattingListLoad(Player.Content, _Team1.Innings2.BattingScoreCard)
        Next

        For Each Player In Team2Box.Items
            _Team2.BatStats.Add(Me.Stats(Player.Content))
            BattingListLoad(Player.Content, _Team2.Innings1.BattingScoreCard)
            BattingListLoad(Player.Content, _Team2.Innings2.BattingScoreCard)
        Next
        'Loops in the two bowlers
        _Team1.Bowlers.Add(New Bowler(T1OpeningBowler1.SelectedItem))
        'Loops the opener into the bowling scorecards
        BowlingListLoad(T1OpeningBowler1.SelectedItem, _Team2.Innings1.BowlingScoreCard)
        ' A side's bowlers go on the opposing side's innings cards, because an innings card
        ' records the bowling the batting side faced. The two openers come first in both of that
        ' side's innings.
        BowlingListLoad(T1OpeningBowler1.SelectedItem, _Team2.Innings2.BowlingScoreCard)
        _Team1.Bowlers.Add(New Bowler(T1OpeningBowler2.SelectedItem))
        'Loops the opener into the bowling scorecards
        BowlingListLoad(T1OpeningBowler2.SelectedItem, _Team2.Innings1.BowlingScoreCard)
        BowlingListLoad(T1OpeningBowler2.SelectedItem, _Team2.Innings2.BowlingScoreCard)
        'Loops in the two bowlers
        _Team2.Bowlers.Add(New Bowler(T2OpeningBowler1.SelectedItem))
        'Loops the opener into the bowling scorecards
        BowlingListLoad(T2OpeningBowler1.SelectedItem, _Team1.Innings1.BowlingScoreCard)
        BowlingListLoad(T2OpeningBowler1.SelectedItem, _Team1.Innings2.BowlingScoreCard)
        'Loops in the two bowlers
        _Team2.Bowlers.Add(New Bowler(T2OpeningBowler2.SelectedItem))
        'Loops the opener into the bowling scorecards
        BowlingListLoad(T2OpeningBowler2.SelectedItem, _Team1.Innings1.BowlingScoreCard)
        BowlingListLoad(T2OpeningBowler2.SelectedItem, _Team1.Innings2.BowlingScoreCard)
        'Loop in the bowlers
        For i = Team1Box.Items.Count - 1 To 0 Step -1
            ' Walking back from the last item, every checked player who is not an opener or the
            ' keeper becomes an extra bowler, placed after the openers. All comparisons are
            ' late-bound on Content and SelectedItem.
            If Team1Box.Items(i).Content <> T1OpeningBowler1.SelectedItem And Team1Box.Items(i).Content <> T1OpeningBowler2.SelectedItem And Team1Box.Items(i).Content <> T1WicketKeeper.SelectedItem And Team1Box.Items(i).IsChecked = True Then
                _Team1.Bowlers.Add(New Bowler(Team1Box.Items(i).Content))
                BowlingListLoad(Team1Box.Items(i).Content, _Team2.Innings1.BowlingScoreCard)
                BowlingListLoad(Team1Box.Items(i).Content, _Team2.Innings2.BowlingScoreCard)
            End If
        Next
        ' Uses fixed indices 10 down to 0, so Team2Box needs at least 11 items. Otherwise it
        ' applies the same filter as the Team 1 loop.
        For i = 10 To 0 Step -1
            If Team2Box.Items(i).Content <> T2OpeningBowler1.SelectedItem And Team2Box.Items(i).Content <> T2OpeningBowler2.SelectedItem And Team2Box.Items(i).Content <> _
                T2WicketKeeper.SelectedItem And Team2Box.Items(i).IsChecked = True Then
                _Team2.Bowlers.Add(New Bowler(Team2Box.Items(i).Content))
                BowlingListLoad(Team2Box.Items(i).Content, _Team1.Innings1.BowlingScoreCard)
                BowlingListLoad(Team2Box.Items(i).Content, _Team1.Innings2.BowlingScoreCard)
            End If
        Next
        'Add byes to the bowling scorecards
        _Team1.Innings1.BowlingScoreCard.Add("Byes")
        ' The extras go after every bowler row as label, value, label, value. These four cells are
        ' not a full 8-cell row. LoadBowlingSummary stops at the labels, and SaveInnings reads the
        ' two values at Count - 3 and Count - 1.
        _Team1.Innings1.BowlingScoreCard.Add("0")
        _Team1.Innings1.BowlingScoreCard.Add("Leg Byes")
        _Team1.Innings1.BowlingScoreCard.Add("0")
        _Team1.Innings2.BowlingScoreCard.Add("Byes")
        _Team1.Innings2.BowlingScoreCard.Add("0")
        _Team1.Innings2.BowlingScoreCard.Add("Leg Byes")
        _Team1.Innings2.BowlingScoreCard.Add("0")


        _Team2.Innings1.BowlingScoreCard.Add("Byes")
        _Team2.Innings1.BowlingScoreCard.Add("0")
        _Team2.Innings1.BowlingScoreCard.Add("Leg Byes")
        _Team2.Innings1.BowlingScoreCard.Add("0")
        _Team2.Innings2.BowlingScoreCard.Add("Byes")
        _Team2.Innings2.BowlingScoreCard.Add("0")
        _Team2.Innings2.BowlingScoreCard.Add("Leg Byes")
        _Team2.Innings2.BowlingScoreCard.Add("0")

        ' The keepers are stored crossed over: each Team's WicketKeeper is the opposing side's
        ' keeper, the one keeping while that team bats. Print depends on this when it adds (WK).
        Team2.WicketKeeper = T1WicketKeeper.SelectedItem
        Team1.WicketKeeper = T2WicketKeeper.SelectedItem
        ' Ratings are matched by exact name. If no player in CrArray matches, the rating is not
        ' set here.
        For Each Player As Player In LoadUnload.CrArray

            If Player.CrName = Team2.WicketKeeper Then
                Team2.WicketKeeperRating = Player.CrFieldRate
            End If

            If Player.CrName = Team1.WicketKeeper Then
                Team1.WicketKeeperRating = Player.CrFieldRate
            End If
        Next
        ' Runs last, once batting stats, bowlers and keeper data are all in place. Each team is
        ' passed to its own method.
        Team1.BatsmanInit(Team1)
        Team2.BatsmanInit(Team2)
    End Sub
    ''' <summary>
    ''' Loops through list of players and tries to find the player which matches the name in input
    ''' </summary>
    ''' <param name="Player">String of name to match</param>
    ''' <returns></returns>
    Public Function Stats(ByVal Player) As Object
        ' A linear search on exact CrName. If names repeat, the first match in CrArray is
        ' returned.
        Dim ReturnVar As Player

        For Each ReturnVar In LoadUnload.CrArray
            If Player = ReturnVar.CrName Then
                Return ReturnVar
            End If
        Next
        ' Reached only when no player has that name. Callers get Nothing, not an error.
        Return Nothing
    End Function
    ''' <summary>
    ''' Checks for several things in the match which may end it.
    ''' </summary>
    Private Sub CheckEnd()
        'If team 1 has finished its second innings


        If ((CoinToss = 1 Or CoinToss = 4) Xor FollowOn = True) And (Team1.Innings2.Wickets = 10 Or Team1.Innings2.Declared) Then
            'Now we check whether team 2 wins
            If Team2.Innings1.Score + Team2.Innings2.Score >= (Team1.Innings1.Score + Team1.Innings2.Score) + 1 Then
                ' Reached when Team 1's second innings is the third innings and has ended by all
                ' out or declaration. That happens when Team 1 batted first without a follow-on,
                ' or second with one, which is what the Xor tests. Team 2 wins only by passing
                ' Team 1's aggregate. A second-innings score of 0 is read as Team 2 not needing to
                ' bat again. For example, 520 against 200 and 250 is "an Innings and 70 Runs".
                If Team2.Innings2.Score = 0 Then
                    RaiseEvent MatchFinished("An Innings and " & (Team2.Innings1.Score - (Team1.Innings1.Score + Team1.Innings2.Score)) & " Runs.", "Team 2")
                Else
                    ' Otherwise the margin is wickets in hand. Passing the target at 4 down gives
                    ' "6 wickets!".
                    RaiseEvent MatchFinished(10 - Team2.Innings2.Wickets & " wickets!", "Team 2")
                End If
                ' Setting this stops every Sim loop on its next check.
                MatchDone = True
            End If
        ElseIf ((CoinToss = 2 Or CoinToss = 3) Xor FollowOn = True) And (Team2.Innings2.Wickets = 10 Or Team2.Innings2.Declared) _
            Then
            'Now we check whether team 1 wins
            If Team1.Innings1.Score + Team1.Innings2.Score >= (Team2.Innings1.Score + Team2.Innings2.Score) + 1 Then
                ' The mirror case for Team 2's second innings being third, with Team 1 chasing.
                ' The same score-of-zero test picks an innings margin.
                If Team1.Innings2.Score = 0 Then
                    RaiseEvent MatchFinished("Innings and " & (Team1.Innings1.Score - (Team2.Innings1.Score + Team2.Innings2.Score)) & " Runs.", "Team 1")
                Else
                    RaiseEvent MatchFinished(10 - Team1.Innings2.Wickets & " wickets!", "Team 1")
                End If
                MatchDone = True
            End If
        End If
        '40 wickets reached. Match is complete

        If TotalWickets = 40 Then
            ' Forty wickets means all four innings are over. The side that bowled last, per
            ' CoinToss and the follow-on, is reported as winning by runs when its aggregate is at
            ' least the other's. Otherwise a draw is reported.
            If (CoinToss = 1 Or CoinToss = 4) Xor FollowOn = True Then
                ' Here Team 1 bowled last. Equal aggregates also count as a Team 1 win, reported
                ' as "0 Runs".
                If Team1.Innings1.Score + Team1.Innings2.Score >= Team2.Innings1.Score + Team2.Innings2.Score Then
                    RaiseEvent MatchFinished(Team1.Innings1.Score + Team1.Innings2.Score - (Team2.Innings1.Score + Team2.Innings2.Score) & " Runs", "Team 1")
                    MatchDone = True
                Else
                    RaiseEvent MatchFinished("Draw", "N/A")
                    MatchDone = True
                End If
            Else
                ' Here Team 2 bowled last. The same equal-aggregates rule applies.
                If Team2.Innings1.Score + Team2.Innings2.Score >= Team1.Innings1.Score + Team1.Innings2.Score Then

                    RaiseEvent MatchFinished(Team2.Innings1.Score + Team2.Innings2.Score - (Team1.Innings1.Score + Team1.Innings2.Score) & " Runs", "Team 2")
                    MatchDone = True
                Else
                    RaiseEvent MatchFinished("Draw", "N/A")
                    MatchDone = True
                End If
            End If
        End If
        'Out of days. match draw
        If DayCount = 6 Then
            ' Day 6 means all five days are used. A draw is raised whether or not the innings are
            ' finished.
            RaiseEvent MatchFinished("Draw", "N/A")
            MatchDone = True
        End If
    End Sub
    ''' <summary>
    ''' Simulates an Entire Day of the match.
    ''' </summary>
    Public Sub SimDay()
        ' The starting day is saved. SimOver only moves DayCount at the start of a call, once
        ' today's overs are used up.
        Dim Temp As Integer
        Temp = DayCount
        'While the day has not changed and the match is not over
        While Temp = DayCount And MatchDone = False
            SimOver(SingleOver:=False) 'Simulates an over after every turn.
        End While
        RaiseEvent RefreshUI()
    End Sub
    ''' <summary>
    ''' Bowls one over of whichever innings is in play. The steps run in this order: day change, the
    ''' day-6 end, CheckEnd before bowling so a finished match bowls nothing, the dispatch, then a
    ''' second CheckEnd only once all 40 wickets are down.
    ''' </summary>
    Public Sub SimOver(ByVal SingleOver As Boolean)
        If MatchDone Then Exit Sub
        'End of the day's overs means a new day
        If MaxOvers = OverCount Then
            Main.Append(vbCrLf + vbCrLf + "And That Is Stumps" + vbCrLf)
            DayCount = DayCount + 1
            Main.Append(vbCrLf + "Day " & DayCount)
            ' Extra weather commentary needs both an overcast ground and commentary switched on.
            If GroundData.IsOverCast = True And SharedData.CommentaryStatus = True Then
                Dim Commentary As String() = My.Resources.OverCastCommentary.Split(Chr(13))
                Main.Append(vbCrLf + Commentary(SharedData.rnd.Next(0, Commentary.Length)))
            End If
            ' Each day gets a new limit of 90 to 95 overs, and the over count starts again at
            ' zero.
            MaxOvers = SharedData.rnd.Next(90, 96)
            OverCount = 0
        End If

        ' Checked after the day change, so the over that would open day 6 is never bowled.
        ' MatchDone is set before CheckEnd, which then raises the draw.
        If DayCount = 6 Then
            MatchDone = True
            CheckEnd()
            RaiseEvent RefreshUI()
            Exit Sub
        End If
        CheckEnd()
        If MatchDone Then Exit Sub
        If MatchDone = False Then
            ' The toss pairing chooses the dispatch method. Each one bowls at most one Over call
            ' per visit.
            If CoinToss = 1 Or CoinToss = 4 Then
                Team1BatFirst()
            Else : Team2BatFirst()
            End If
            ' An over that takes the last wicket of the fourth innings gets its result here, not
            ' on the next call.
            If TotalWickets = 40 Then
                CheckEnd()
            End If
            ' Rises once per call, whichever branch ran, and is what the day change compares with
            ' MaxOvers.
            OverCount = OverCount + 1
        Else
            RaiseEvent RefreshUI()
        End If
        ' Batch callers pass False and raise RefreshUI once at the end, so the UI is not redrawn
        ' for every over.
        If SingleOver = True Then
            RaiseEvent RefreshUI()
        End If

    End Sub
    ''' <summary>
    ''' Declares an innings. Ends the innings then calls checkend immediately. Please make sure that the innings is able to be finished.
    ''' </summary>
    Public Sub SimDeclare()

        ' Finds the innings in play, checking them in the order Team1BatFirst walks them, and
        ' declares it. The wickets still standing are added to TotalWickets so the innings counts
        ' 10. For example, declaring at 6 down adds 4, which keeps CheckEnd's 40 test and
        ' SimInnings' multiples of 10 in step.
        If _CoinToss = 1 Or _CoinToss = 4 Then
            ' First innings can be declared at any score. Declared stops further overs, and
            ' ResetInnings marks the innings finished so the dispatch does not reset it again.
            If _Team1.Innings1.Wickets < 10 And _Team1.Innings1.Declared = False Then
                _Team1.Innings1.Declared = True
                TotalWickets += (10 - _Team1.Innings1.Wickets)
                ResetInnings(Team1.Innings1, "Team 2 Innings 1")
                RaiseEvent RefreshUI()
            ElseIf _Team2.Innings1.Wickets < 10 And _Team2.Innings1.Declared = False Then
                _Team2.Innings1.Declared = True
                TotalWickets += (10 - _Team2.Innings1.Wickets)
                ' The empty text adds only a line break to Main, not an innings header.
                ResetInnings(Team2.Innings1, "")
                RaiseEvent RefreshUI()
            ElseIf FollowOn = True And _Team2.Innings2.Wickets < 10 And _Team2.Innings2.Declared = False Then
                ' A second innings can only be declared with a positive Lead. Lead has by now been
                ' flipped to the declaring side's view by ResetInnings.
                If Lead <= 0 Then LoadUnload.MBox("Cannot Declare Innings While Losing", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
                _Team2.Innings2.Declared = True
                TotalWickets += (10 - _Team2.Innings2.Wickets)
                ResetInnings(Team2.Innings2, "Team 1 Innings 2")
                RaiseEvent RefreshUI()
            ElseIf _Team1.Innings2.Wickets < 10 And _Team1.Innings2.Declared = False And FollowOn = False Then
                If Lead <= 0 Then LoadUnload.MBox("Cannot Declare Innings While Losing", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
                _Team1.Innings2.Declared = True
                TotalWickets += (10 - _Team1.Innings2.Wickets)
                ResetInnings(Team1.Innings2, "Team 2 Innings 2")
                RaiseEvent RefreshUI()
            ElseIf _Team2.Innings2.InningsFinished = False And FollowOn = False Or _Team1.Innings2.InningsFinished = False And FollowOn = True Then

                LoadUnload.MBox("Cannot declare the last innings", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                'Check if team won
                CheckEnd()
                ' If CheckEnd found no result, the call ends without changing anything.
                If MatchDone = True Then Exit Sub
            End If
        Else
            ' The mirror of the branch above for Team 2 batting first, with the same order and the
            ' same lead rule.
            If _Team2.Innings1.Wickets < 10 And _Team2.Innings1.Declared = False Then
                _Team2.Innings1.Declared = True
                TotalWickets += (10 - _Team2.Innings1.Wickets)
                ResetInnings(Team2.Innings1, "Team 1 Innings 1")
                RaiseEvent RefreshUI()
            ElseIf _Team1.Innings1.Wickets < 10 And _Team1.Innings1.Declared = False Then
                _Team1.Innings1.Declared = True
                TotalWickets += (10 - _Team1.Innings1.Wickets)
                ResetInnings(Team1.Innings1, "")
                RaiseEvent RefreshUI()
            ElseIf FollowOn = True And _Team1.Innings2.Wickets < 10 And _Team1.Innings2.Declared = False Then
                If Lead <= 0 Then LoadUnload.MBox("Cannot Declare Innings While Losing", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
                _Team1.Innings2.Declared = True
                TotalWickets += (10 - _Team1.Innings2.Wickets)
                ResetInnings(Team1.Innings2, "Team 2 Innings 2")
                RaiseEvent RefreshUI()
            ElseIf _Team2.Innings2.Wickets < 10 And _Team2.Innings2.Declared = False And FollowOn = False Then
                If Lead <= 0 Then LoadUnload.MBox("Cannot Declare Innings While Losing", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
                _Team2.Innings2.Declared = True
                TotalWickets += (10 - _Team2.Innings2.Wickets)
                ResetInnings(Team2.Innings2, "Team 1 Innings 2")
                RaiseEvent RefreshUI()
            ElseIf _Team1.Innings2.InningsFinished = False And FollowOn = False Or _Team2.Innings2.InningsFinished = False And FollowOn = True Then

                ' Same rule as above: the last innings, chosen by FollowOn, cannot be declared.
                LoadUnload.MBox("Cannot declare the last innings", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                'Check if team won
                CheckEnd()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Simulates the current innings till a wicket falls.
    ''' </summary>
    Public Sub SimInnings()
        If MatchDone = False Then
            ' SimWicket first makes sure at least one wicket falls. Otherwise a call made when
            ' TotalWickets is already a multiple of 10, such as 10 just after an innings, would
            ' stop at once. From 11 the loop runs on to 20.
            SimWicket()
            While Not (TotalWickets Mod 10 = 0 Or MatchDone)
                SimOver(SingleOver:=False)
            End While
        End If
        RaiseEvent RefreshUI()
    End Sub
    ''' <summary>
    ''' Simulates entire match or until it ends!
    ''' </summary>
    Public Sub SimMatch()
        ' Ends because SimOver sets MatchDone no later than the start of day 6.
        While MatchDone = False
            SimOver(SingleOver:=False)
        End While
        RaiseEvent RefreshUI()
    End Sub
    ''' <summary>
    ''' Simulates the match until a wicket falls.
    ''' </summary>
    Public Sub SimWicket()
        Dim Temp As Integer
        ' Any change in TotalWickets stops the loop, including the jump a declaration adds.
        Temp = TotalWickets
        'While no wicket has fallen
        While Temp = TotalWickets
            ' If the match ends before a wicket falls, the UI is refreshed and the method returns
            ' without waiting for one.
            If MatchDone = False Then
                SimOver(SingleOver:=False) 'Simulates an over after every turn.
            Else
                RaiseEvent RefreshUI()
                Exit Sub
            End If
        End While
        RaiseEvent RefreshUI()
    End Sub
    ''' <summary>
    ''' Simulates the match based on the amount of wickets specified by the user in an inputbox.
    ''' </summary>
    Public Sub SimCustomWickets()
        'Messagebox which allows the user to input the amount of wickets which they would like to simulate.
        Dim Wickets As String = InputBox("Please Enter The Amount Of Wickets You Would Like To Simulate", My.Application.Info.Title, "1")
        'Checks for errors.
        'Checks if string given is actually a number.
        If Not IsNumeric(Wickets) Then
            'Tells the user that the number must be numeric.
            LoadUnload.MBox("Number of overs must be numeric", MessageBoxButton.OK, MessageBoxImage.Error)
            'Checks if the value put in is greater then an entire match.
        ElseIf Wickets > 40 Then
            'Tells the user that they cannot input anything greater then a match.
            LoadUnload.MBox("You cannot simulate more then a Match", MessageBoxButton.OK, MessageBoxImage.Error)
        ElseIf Wickets < 0 Then
            ' Zero passes these checks and simulates nothing. The input is a string converted each
            ' time it is compared.
            LoadUnload.MBox("Input must be greater then zero", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            ' Wickets is a string converted on use, and the checks above accept 0 to 40. The loop
            ' stops at or past that total, as an over can take two wickets, or at the end of the match.
            Dim TotalSimWickets As Integer = TotalWickets + Wickets
            While Not (TotalWickets >= TotalSimWickets Or MatchDone)
                SimOver(SingleOver:=False)
            End While
            'Refresh GUI
            RaiseEvent RefreshUI()
        End If
    End Sub
    ''' <summary>
    ''' Simulates the match based on the amount of overs specified by the user in an inputbox.
    ''' </summary>
    Public Sub SimCustomOvers()
        'Messagebox which allows the user to input the amount of overs which they would like to simulate.
        Dim SimOvers As String = InputBox("Please Enter The Amount Of Overs You Would Like To Simulate", My.Application.Info.Title, "1")
        ' Counts overs actually bowled by this call, separately from the day's OverCount.
        Dim i As Integer
        'Checks for errors.
        'Checks if string given is actually a number.
        If Not IsNumeric(SimOvers) Then
            'Tells the user that the number of overs must be numeric.
            LoadUnload.MBox("Number of overs must be numeric", MessageBoxButton.OK, MessageBoxImage.Error)
            'Checks if the value put in is greater then an entire day.
        ElseIf SimOvers >= MaxOvers Then
            'Tells the user that they cannot input anything greater then the maximum amount of overs.
            LoadUnload.MBox("You cannot simulate more then a day", MessageBoxButton.OK, MessageBoxImage.Error)
        ElseIf SimOvers < 0 Then
            ' Zero passes and bowls nothing, as with SimCustomWickets.
            LoadUnload.MBox("Input must be greater then zero", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            'Loops through the overs.
            i = 0
            ' The upper check is against the whole day's MaxOvers, not the overs left today. So a
            ' run started mid-day can pass stumps and carry on into the next day through SimOver.
            While i < SimOvers And MatchDone = False
                SimOver(SingleOver:=False)
                i += 1
            End While
            'Refresh GUI
            RaiseEvent RefreshUI()
        End If

    End Sub
    ''' <summary>
    ''' Adds one 8-cell bowling row, the name and seven zeros, to match the eight titles from
    ''' LoadBowlingTitles.
    ''' </summary>
    Private Sub BowlingListLoad(ByVal Player As String, ByRef CrArray As ArrayList)
        CrArray.Add(Player)
        For i As Integer = 0 To 6
            CrArray.Add(0)
        Next
    End Sub
    ''' <summary>
    ''' Adds one 7-cell batting row. LoadBattingSummary reads the "N/A" how-out cell as not out.
    ''' </summary>
    Private Sub BattingListLoad(ByVal Player As String, ByRef TeamArray As ArrayList)
        TeamArray.Add(Player)
        'NA bc default. He has not yet batted
        TeamArray.Add("N/A")
        'Default stats = 0 atm
        For i As Integer = 0 To 4
            TeamArray.Add(0)
        Next
    End Sub
    ''' <summary>
    ''' Eight titles, so every bowling row after it is 8 cells wide.
    ''' </summary>
    Private Sub LoadBowlingTitles(ByVal CrArray As ArrayList)
        CrArray.Add("Name")
        CrArray.Add("Over(s)")
        CrArray.Add("Maiden(s)")
        CrArray.Add("Run(s)")
        CrArray.Add("Wicket(s)")
        CrArray.Add("Economy")
        CrArray.Add("No Balls(s)")
        CrArray.Add("Wide(s)")
    End Sub
    ''' <summary>
    ''' Seven titles, so every batting row after it is 7 cells wide.
    ''' </summary>
    Private Sub LoadBattingTitles(ByVal CrArray As ArrayList)
        CrArray.Add("Name")
        CrArray.Add("How Out")
        CrArray.Add("Runs")
        CrArray.Add("Balls")
        CrArray.Add("Four(s)")
        CrArray.Add("Six(es)")
        CrArray.Add("Strike Rate")
    End Sub
    ''' <summary>
    ''' Closes an innings for the dispatch code. Lead is negated because the side now batting sees
    ''' the same gap from the other end: 120 ahead becomes -120. Callers that want no header line
    ''' pass an empty string.
    ''' </summary>
    Public Sub ResetInnings(ByRef PreviousInnings As Innings, ByVal AppendString As String)
        'Lead = The amount that the user needs for the win

        Lead = Lead * -1

        'Mark it true when innings has finished. So it is not repetitive in checkend
        PreviousInnings.InningsFinished = True
        ' Main gets the header of the innings about to start.
        Main.Append(vbCrLf & AppendString)
    End Sub
    ''' <summary>
    ''' Walks Team 1's batting-first innings order and bowls one over of the first innings still in
    ''' play. When an innings has just ended but has not been reset, the same call resets it and
    ''' bowls the next innings' first over, so no call is spent only on the change. Once all four
    ''' innings are done it runs CheckEnd instead.
    ''' </summary>
    Private Sub Team1BatFirst()
        ' An innings is in play while it is under 10 wickets and not declared.
        If Team1.Innings1.Wickets < 10 And Team1.Innings1.Declared = False Then
            Team1.Innings1.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
        ElseIf _Team1.Innings1.InningsFinished = False Then
            ResetInnings(_Team1.Innings1, "Team 2 Innings 1")
            _Team2.Innings1.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
        ElseIf _Team2.Innings1.Wickets < 10 And Team2.Innings1.Declared = False Then
            ' Team 2's first innings stays in play until all out or declared.
            _Team2.Innings1.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
        Else
            'Follow on is only possible after the first day, and only as the second innings ends
            If _Team1.Innings1.Score >= _Team2.Innings1.Score + 300 And DayCount > 1 And _Team2.Innings1.InningsFinished = False Then
                ' Checked only while Team 2's first innings has not been reset, so the follow-on
                ' is decided once, on the call right after that innings ends. For example, 450
                ' against 140 qualifies because 450 is at least 440, as long as it is past day 1.
                ' A Team 2 innings declared through SimDeclare is already marked finished, so it
                ' never triggers the follow-on.
                FollowOn = True
            End If
            If FollowOn = True Then
                If _Team2.Innings1.InningsFinished = False Then
                    'Reverse lead
                    Lead = Lead * -1
                    'Shows that follow on was implemented
                    Main.Append(vbCrLf + "Follow On Implemented")
                    'Finish innings
                    ResetInnings(_Team2.Innings1, "Team 2 Innings 2")
                    Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team2.Innings2.Wickets < 10 And Team2.Innings2.Declared = False Then
                    ' With the follow-on, Team 2's second innings is the third innings.
                    _Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team2.Innings2.InningsFinished = False Then
                    ResetInnings(_Team2.Innings2, "Team 1 Innings 2")
                    ' Team 1's second innings is then the last innings, after Team 2 has batted
                    ' twice.
                    _Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team1.Innings2.Wickets < 10 And Team1.Innings2.Declared = False Then
                    _Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                Else : CheckEnd()
                End If
            Else
                'Resetting innings
                If _Team2.Innings1.InningsFinished = False Then
                    ' With no follow-on, Team 1 bats the third innings.
                    ResetInnings(_Team2.Innings1, "Team 1 Innings 2")
                    Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team1.Innings2.Wickets < 10 And Team1.Innings2.Declared = False Then
                    _Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team1.Innings2.InningsFinished = False Then
                    ResetInnings(_Team1.Innings2, "Team 2 Innings 2")
                    ' Team 2 then bats the fourth innings.
                    _Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team2.Innings2.Wickets < 10 And Team2.Innings2.Declared = False Then
                    _Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
                Else
                    ' Every innings is over, so only a result check is left.
                    CheckEnd()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The mirror of Team1BatFirst with the teams swapped. The same one-over-per-call rule,
    ''' follow-on test and end check apply.
    ''' </summary>
    Private Sub Team2BatFirst()
        If Team2.Innings1.Wickets < 10 And Team2.Innings1.Declared = False Then
            Team2.Innings1.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
        ElseIf _Team2.Innings1.InningsFinished = False Then
            ResetInnings(_Team2.Innings1, "Team 1 Innings 1")
            _Team1.Innings1.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
        ElseIf _Team1.Innings1.Wickets < 10 And Team1.Innings1.Declared = False Then
            _Team1.Innings1.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
        Else
            'Follow on is only possible after the first day, and only as the second innings ends
            If _Team2.Innings1.Score >= _Team1.Innings1.Score + 300 And DayCount > 1 And _Team1.Innings1.InningsFinished = False Then
                ' Decided once, right after Team 1's first innings ends, when Team 2 leads by at
                ' least 300 after day 1.
                FollowOn = True
            End If
            If FollowOn = True Then
                If _Team1.Innings1.InningsFinished = False Then
                    ' Cancels the flip in ResetInnings, so Lead keeps its sign because Team 1 goes
                    ' on batting.
                    Lead = Lead * -1
                    Main.Append(vbCrLf + "Follow On Implemented")
                    ResetInnings(_Team1.Innings1, "Team 1 Innings 2")
                    Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team1.Innings2.Wickets < 10 And Team1.Innings2.Declared = False Then
                    _Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team1.Innings2.InningsFinished = False Then
                    ResetInnings(_Team1.Innings2, "Team 2 Innings 2")
                    _Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team2.Innings2.Wickets < 10 And Team2.Innings2.Declared = False Then
                    _Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
                Else
                    CheckEnd()
                End If
            Else
                'Resetting innings
                If _Team1.Innings1.InningsFinished = False Then
                    ' With no follow-on, Team 2 bats the third innings.
                    ResetInnings(_Team1.Innings1, "Team 2 Innings 2")
                    Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team2.Innings2.Wickets < 10 And Team2.Innings2.Declared = False Then
                    _Team2.Innings2.Over(_Team2, _Team1, Main, HighLights, TotalWickets, Lead, MatchDone)

                ElseIf _Team2.Innings2.InningsFinished = False Then
                    ResetInnings(_Team2.Innings2, "Team 1 Innings 2")
                    _Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                ElseIf _Team1.Innings2.Wickets < 10 And Team1.Innings2.Declared = False Then
                    _Team1.Innings2.Over(_Team1, _Team2, Main, HighLights, TotalWickets, Lead, MatchDone)
                Else
                    ' Every innings is over, so only a result check is left.
                    CheckEnd()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs after the match. It picks batting and bowling highlights and a man of the match from
    ''' the four scorecards and sends them out through SummaryLoaded.
    ''' </summary>
    Public Sub LoadSummary()
        Dim Wickets As String = ""
        Dim BattingScore As String = ""
        Dim MoM As String = ""
        Dim MWPlayer As String = ""
        Dim HSPlayer As String = ""
        Dim HighestScore As Integer
        Dim MostWickets As Integer
        Dim MWRuns, HSBalls As Integer
        ' The thresholds start high and drop on each pass until something qualifies. Bowlers need
        ' more than 5 wickets, then more than 4, and so on. Batters need more than 100 runs, then
        ' more than 80. Once a threshold is below zero every row qualifies, so both loops end.
        ' MostWickets and HighestScore, with the runs and balls that break ties, are passed ByRef
        ' and keep the best figures over all cards and passes.
        Dim UsedWickets As Integer = 5
        Dim HS As Integer = 100
        While Wickets = ""
            ' Each pass rescans all four cards, so the best figures kept by reference are final
            ' after the first pass. Later passes only lower the bar for which rows are listed.
            Wickets += LoadBowlingSummary(_Team1.Innings1.BowlingScoreCard, UsedWickets, MostWickets, MWPlayer, MWRuns)
            Wickets += LoadBowlingSummary(_Team2.Innings1.BowlingScoreCard, UsedWickets, MostWickets, MWPlayer, MWRuns)
            Wickets += LoadBowlingSummary(_Team1.Innings2.BowlingScoreCard, UsedWickets, MostWickets, MWPlayer, MWRuns)
            Wickets += LoadBowlingSummary(_Team2.Innings2.BowlingScoreCard, UsedWickets, MostWickets, MWPlayer, MWRuns)
            UsedWickets = UsedWickets - 1
        End While
        While BattingScore = ""
            ' HS is lowered by 20 per pass, for example 100, 80, 60, until some batter is above it
            ' and the text is no longer empty.
            BattingScore += LoadBattingSummary(_Team1.Innings1.BattingScoreCard, HS, HSPlayer, HighestScore, HSBalls)
            BattingScore += LoadBattingSummary(_Team2.Innings1.BattingScoreCard, HS, HSPlayer, HighestScore, HSBalls)
            BattingScore += LoadBattingSummary(_Team1.Innings2.BattingScoreCard, HS, HSPlayer, HighestScore, HSBalls)
            BattingScore += LoadBattingSummary(_Team2.Innings2.BattingScoreCard, HS, HSPlayer, HighestScore, HSBalls)
            HS = HS - 20
        End While
        ' The bowler gets the award only when nobody reached 100 and the best bowling is more than
        ' 3 wickets. A top score of 87 and a 5-wicket haul picks the bowler, while 104 picks the
        ' batter whatever the bowling.
        If HighestScore < 100 And MostWickets > 3 Then
            'Most wickets decides the man of the match
            MoM = MWPlayer
        Else : MoM = HSPlayer
        End If
        ' Batting text comes before bowling text, matching the event's parameter order.
        RaiseEvent SummaryLoaded(MoM, BattingScore, Wickets)
    End Sub
    ''' <summary>
    ''' Scans one bowling card from the first player row at index 8, in steps of 8. Offsets from the
    ''' row start are +1 overs, +3 runs and +4 wickets. It updates the best figures passed in and
    ''' returns a line for each bowler above WicketCount.
    ''' </summary>
    Private Function LoadBowlingSummary(ByVal CrArray As ArrayList, ByVal WicketCount As Integer, ByRef MostWickets As String, ByRef MWPlayer As String, ByRef BestRuns As Integer) As String
        Dim FutureVals As String = ""
        Dim Overs As Integer = 0
        For i As Integer = 8 To CrArray.Count - 1 Step 8
            ' The extras labels come after all bowler rows and are not a full row, so the scan
            ' stops there.
            If CrArray(i) = "Byes" Or CrArray(i) = "Leg Byes" Then Exit For
            ' On equal wickets the bowler who gave away fewer runs (offset 3) is kept.
            If CrArray(i + 4) > MostWickets Then
                MostWickets = CrArray(i + 4)
                BestRuns = CrArray(i + 3)
                MWPlayer = CrArray(i)
                Overs = CrArray(i + 1)
            ElseIf CrArray(i + 4) = MostWickets Then
                If CrArray(i + 3) < BestRuns Then
                    MostWickets = CrArray(i + 4)
                    BestRuns = CrArray(i + 3)
                    MWPlayer = CrArray(i)
                    Overs = CrArray(i + 1)
                End If
            End If
            ' The line lists wickets then runs, for example "name - 5\43 off 20 overs.".
            If CrArray(i + 4) > WicketCount Then
                'Wickets\Runs
                FutureVals &= CrArray(i) & " - " & CrArray(i + 4) & "\" & CrArray(i + 3) & " off " & CrArray(i + 1) & " overs." & vbCrLf
            End If
        Next
        Return FutureVals
    End Function
    ''' <summary>
    ''' Scans one batting card from index 7 in steps of 7. Offsets are +1 how out, +2 runs and +3
    ''' balls. Equal runs go to the batter who faced fewer balls.
    ''' </summary>
    Private Function LoadBattingSummary(ByVal CrArray As ArrayList, ByVal Runs As Integer, ByRef HSPlayer As String, ByRef HighestScore As Integer, ByRef Balls As Integer) As String
        Dim FutureVals As String = ""
        For i As Integer = 7 To CrArray.Count - 1 Step 7
            If CrArray(i + 2) > HighestScore Then
                HighestScore = CrArray(i + 2)
                Balls = CrArray(i + 3)
                HSPlayer = CrArray(i)
            ElseIf CrArray(i + 2) = HighestScore Then
                If Balls > CrArray(i + 3) Then
                    HighestScore = CrArray(i + 2)
                    Balls = CrArray(i + 3)
                    HSPlayer = CrArray(i)
                End If
            End If

            If CrArray(i + 2) > Runs Then
                ' "N/A" means the batter was never dismissed, so the score gets a not-out
                ' asterisk, for example "name-112* from 150 balls.".
                If CrArray(i + 1) = "N/A" Then
                    FutureVals &= CrArray(i) & "-" & CrArray(i + 2) & "* from " & CrArray(i + 3) & " balls." & vbCrLf
                Else
                    FutureVals &= CrArray(i) & "-" & CrArray(i + 2) & " from " & CrArray(i + 3) & " balls." & vbCrLf
                End If
            End If
        Next
        Return FutureVals
    End Function
    ''' <summary>
    ''' Builds a four-paragraph FlowDocument (title, team lists, result, highlights) and prints it
    ''' only if the user confirms the print dialog.
    ''' </summary>
    Public Sub Print(ByVal Margin As String, ByVal WinningTeam As String, ByVal MoM As String, ByVal BattingData As String, ByVal BowlingData As String)

        Dim Team1 As String = "Team 1:"
        Dim Team2 As String = "Team 2:"
        ' (WK) checks the other Team's WicketKeeper because the constructor stores keepers crossed
        ' over. Captain is checked first, so a player who is both shows only (C).
        For Each Player As Player In _Team1.BatStats
            If Player.CrName = _Team1.Captain Then
                Team1 += Player.CrName & "(C), "
            ElseIf Player.CrName = _Team2.WicketKeeper Then
                Team1 += Player.CrName & "(WK), "
            Else
                Team1 += Player.CrName & ", "
            End If
        Next
        For Each Player As Player In _Team2.BatStats
            If Player.CrName = _Team2.Captain Then
                Team2 += Player.CrName & "(C), "
            ElseIf Player.CrName = _Team1.WicketKeeper Then
                Team2 += Player.CrName & "(WK), "
            Else
                Team2 += Player.CrName & ", "
            End If
        Next
        ' Removes the trailing ", " left by the last name.
        Team1 = Team1.Substring(0, Team1.Length - 2)
        Team2 = Team2.Substring(0, Team2.Length - 2)

        Dim RunHeader As New System.Windows.Documents.Run(My.Application.Info.Title)
        ' The string is converted to the Double that FontSize expects.
        RunHeader.FontSize = "46"
        RunHeader.FontStyle = FontStyles.Italic
        Dim RunTeams As New System.Windows.Documents.Run(Team1 & vbCrLf & Team2)
        RunTeams.FontSize = "30"
        Dim RunResult As New System.Windows.Documents.Run("Match Won By: " & WinningTeam & vbCrLf & "Winning Margin: " & Margin & vbCrLf & "Man Of The Match: " & MoM & vbCrLf)
        RunResult.FontSize = "34"
        Dim RunSummary As New System.Windows.Documents.Run("Bowling Highlights: " & vbCrLf & BowlingData + vbCrLf + "Batting Highlights: " + vbCrLf + BattingData)
        RunSummary.FontSize = "30"
        'Paragraphs
        Dim ParaTitle As New Documents.Paragraph(RunHeader)
        Dim ParaNames As New Documents.Paragraph(RunTeams)
        Dim ParaResult As New Documents.Paragraph(RunResult)
        Dim ParaSummary As New Documents.Paragraph(RunSummary)
        'Document creation
        Dim doc As New FlowDocument
        doc.Blocks.Add(ParaTitle)
        doc.Blocks.Add(ParaNames)
        doc.Blocks.Add(ParaResult)
        doc.Blocks.Add(ParaSummary)
        doc.TextAlignment = TextAlignment.Center
        doc.PagePadding = New Thickness(50)
        ' A very wide column width keeps the text in one column across the page instead of
        ' splitting it into several.
        doc.ColumnWidth = "999999"
        'Print dialog
        Dim Dialog = New PrintDialog
        ' ShowDialog returns a nullable Boolean. Only an explicit True prints, so cancelling or
        ' closing the dialog does nothing.
        Dim result = Dialog.ShowDialog
        If result = True Then
            ' Printing goes through the document's paginator, and the second argument is the print
            ' job's description.
            Dialog.PrintDocument(CType(doc, IDocumentPaginatorSource).DocumentPaginator, "CrickStats")
        End If
    End Sub
    ''' <summary>
    ''' Writes an HTML report: the result, man of the match and four innings totals from
    ''' ReturnScore, then each innings' tables from SaveInnings, all in fixed Team 1, Team 2 order.
    ''' </summary>
    Public Sub SaveResult(ByVal WinningTeam As String, Margin As String, MoM As String)
        Dim SaveDialog As New Microsoft.Win32.SaveFileDialog
        SaveDialog.Filter = "WebPage |*.html"
        ' Cancelling the dialog leaves without building or writing anything.
        If SaveDialog.ShowDialog() <> True Then
            Exit Sub
        End If

        Dim SaveString As String = "<html><head><title>CrickStats</title><style>body{font-family:""Calibri"";}table{margin:5px 0;}</style></head><body><h1>CrickStats Match</h1>"
        SaveString += "Result: " + WinningTeam + " by " + Margin + "<BR>"
        SaveString += "MoM: " & MoM & "<BR>"
        SaveString &= "Team 1 Innings 1: " & Team1.Innings1.ReturnScore() & "<BR>"
        SaveString &= "Team 2 Innings 1: " & Team2.Innings1.ReturnScore() & "<BR>"
        SaveString &= "Team 1 Innings 2: " & Team1.Innings2.ReturnScore() & "<BR>"
        SaveString &= "Team 2 Innings 2: " & Team2.Innings2.ReturnScore() & "<BR>"
        SaveInnings(_Team1.Innings1, SaveString)
        SaveInnings(_Team2.Innings1, SaveString)
        SaveInnings(_Team1.Innings2, SaveString)
        SaveInnings(_Team2.Innings2, SaveString)
        ' Append is False, so an existing file at that path is replaced.
        My.Computer.FileSystem.WriteAllText(SaveDialog.FileName, SaveString, False)
    End Sub
    ''' <summary>
    ''' Adds three tables to the caller's string (passed ByRef): batting with a totals row, bowling
    ''' with the extras, and fall of wickets.
    ''' </summary>
    Public Sub SaveInnings(ByVal CrInnings As Innings, ByRef SaveString As String)
        Dim Runs As Integer = 0
        Dim BallsFaced As Integer = 0
        Dim Four As Integer = 0
        Dim Six As Integer = 0
        SaveString += "<table style=""width:100%"">"
        'Batting
        For i As Integer = 0 To CrInnings.BattingScoreCard.Count - 1 Step 7
            ' Index 0 is the title row, replaced by a fixed HTML header. Each later step of 7 is
            ' one batter.
            If i > 0 Then
                SaveString += "<tbody><tr>"
                For y As Integer = 0 To 6
                    If y = 6 Then
                        ' Strike rate is 100 × runs / balls, rounded to two places. For example,
                        ' 45 off 60 gives 75.
                        SaveString &= "<td>" & Math.Round(100 * CrInnings.BattingScoreCard(i + 2) / CrInnings.BattingScoreCard(i + 3), 2) & "</td>"
                    Else
                        SaveString &= "<td>" & CrInnings.BattingScoreCard(i + y) & "</td>"
                    End If
                    ' Totals build up while the cells are written, so the totals row needs no
                    ' second pass.
                    If y = 2 Then
                        Runs += CrInnings.BattingScoreCard(i + 2)
                    ElseIf y = 3 Then
                        BallsFaced += CrInnings.BattingScoreCard(i + 3)
                    ElseIf y = 4 Then
                        Four += CrInnings.BattingScoreCard(i + 4)
                    ElseIf y = 5 Then
                        Six += CrInnings.BattingScoreCard(i + 5)
                    End If
                Next
                SaveString += "</tr></tbody>"
            Else
                SaveString += "<thead align=""left""><tr><th>Name</th><th>How Out</th><th>Run(s)</th><th>Ball(s)</th><th>Four(s)</th><th>Six(es)</th><th>Strike Rate</th></tr></thead>"
            End If
        Next
        ' Totals come only from batter rows, so byes and leg byes are not in the runs figure. The
        ' strike rate here is worked out from those totals.
        SaveString += "<tr><td></td><td>Totals</td><td>" & Runs & "</td><td>" & BallsFaced & "</td><td>" & Four & "</td><td>" & Six & "</td><td>" & Math.Round(100 * Runs / BallsFaced, 2)
        SaveString += "</table><BR><BR>"
        'Bowling
        SaveString += "<table style=""width:100%"">"
        ' Count - 5 as the bound leaves out the four extras cells. With 28 cells (titles, two
        ' bowlers, extras), i runs 0, 8, 16 and stops before 24.
        For i As Integer = 0 To CrInnings.BowlingScoreCard.Count - 5 Step 8
            If i > 0 Then
                SaveString += "<tbody><tr>"
                For y As Integer = 0 To 7
                    SaveString &= "<td>" & CrInnings.BowlingScoreCard(i + y) & "</td>"
                Next
                SaveString += "</tr></tbody>"
            Else
                SaveString += "<thead align=""left""><tr><th>Name</th><th>Over(s)</th><th>Maiden(s)</th><th>Run(s)</th><th>Wickets(s)</th><th>Economy</th><th>No Ball(s)</th><th>Wide(s)</th></tr></thead>"
            End If
        Next
        ' Given the label, value, label, value layout at the end, the byes value sits at Count - 3
        ' and the leg byes value at Count - 1.
        SaveString &= "<tr><td>Byes</td><td>" & CrInnings.BowlingScoreCard(CrInnings.BowlingScoreCard.Count - 3) & "</td></tr>"
        SaveString &= "<tr><td>Leg Byes</td><td>" & CrInnings.BowlingScoreCard(CrInnings.BowlingScoreCard.Count - 1) & "</td></tr>"
        SaveString += "</table> <BR><BR> "
        'FOW
        SaveString += "<table style=""width:100%"">"
        ' Each fall-of-wicket entry is written as-is, one per row.
        For Each Fall As String In CrInnings.FallOfWickett
            SaveString += "<tr><td>" & Fall & "</tr></td>"
        Next

        SaveString += "</table><BR><BR> "

    End Sub

End Class
