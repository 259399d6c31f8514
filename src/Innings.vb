''' <summary>
''' Simulates one cricket innings, one over at a time. Over picks the bowler from a fixed 80-over
''' rotation for the team's bowler count. It then draws each ball from weighted bands set by the
''' rating gap between bowler and striker, the pitch, the striker's strike rate, the keeper and the
''' new-ball slots. Each result updates the score, wickets, partnership, batsmen and per-over stats,
''' and commentary goes into the caller's two StringBuilders. Scorecards are flat ArrayLists of
''' fixed-width rows that LoadScoreCard builds and the update methods find by stepping in sevens or
''' eights, so LoadScoreCard and Init must run before the first Over.
''' </summary>
Public Class Innings
    ''' <summary>
    ''' Raised before each ball while MatchDone is still false, and once more when the tenth wicket
    ''' falls; Over reads MatchDone straight after the per-ball raise and returns if it has become
    ''' true.
    ''' </summary>
    Event CheckEnd()
    Public Property TeamNum As String = ""
    ''' <summary>
    ''' Untyped flag read only by ReturnScore, where True adds the declared suffix to the score
    ''' text.
    ''' </summary>
    Public Property Declared = False
    ''' <summary>
    ''' Wickets lost in this innings; reaching 10 makes Over write the partial over to the bowling
    ''' card and leave at once.
    ''' </summary>
    Public Property Wickets As Integer = 0
    ''' <summary>
    ''' Innings total including every extra; Over passes the backing field by reference into
    ''' UpdateAfterRuns, so that method's Score parameter writes straight into this property.
    ''' </summary>
    Public Property Score As Integer = 0
    Public Property InningsFinished = False
    ''' <summary>
    ''' Flat list of seven-cell rows: a header row, then for each player name, how out, runs, balls,
    ''' fours, sixes and strike rate, located by stepping through the list in sevens.
    ''' </summary>
    Public Property BattingScoreCard As New ArrayList
    ''' <summary>
    ''' Flat list of eight-cell rows (name, overs, maidens, runs, wickets, economy, no balls, wides)
    ''' after an eight-cell header, followed by one four-cell block holding the byes and leg-byes
    ''' totals.
    ''' </summary>
    Public Property BowlingScoreCard As New ArrayList
    ''' <summary>
    ''' One entry per wicket in the form wickets-score (batsman overs.ball), so the third wicket at
    ''' 87 on the fourth legal ball after twelve completed overs reads "3-87 (name 12.4)".
    ''' </summary>
    Public Property FallOfWickett As New List(Of String)
    ''' <summary>
    ''' The two batsmen at the crease; Init seats batting numbers 0 and 1, and ResetBatsman replaces
    ''' whichever of the two was on strike when a wicket falls.
    ''' </summary>
    Public Property CrBatsman1 As Batsman
    Public Property CrBatsman2 As Batsman
    ''' <summary>
    ''' Batting number of the striker, an index into the team's BatStats rather than a 1-or-2 slot;
    ''' it is compared with each Batsman's BattingNum to find which object is on strike.
    ''' </summary>
    Public Property CurrentBatsman As Integer = 0
    ''' <summary>
    ''' Completed overs, used as the whole part of the over.ball stamps in highlights and fall of
    ''' wickets; it is not advanced when the innings ends partway through an over.
    ''' </summary>
    Public Property InningsOvers As Integer = 0
    ''' <summary>
    ''' Index into the opposition's Bowlers list, set by OverPattern at the start of every over.
    ''' </summary>
    Public Property BowlerNumber = 0
    ''' <summary>
    ''' Number printed in the over header; it starts at 1 because it names the over about to be
    ''' bowled, and rises together with InningsOvers after each full over.
    ''' </summary>
    Public Property OverCount As Integer = 1
    ''' <summary>
    ''' Extra slots added to the random range in BallChance; OverPattern sets it to 3 or 0 each
    ''' over, and those slots are the only room in which a leg bye or no ball can be drawn.
    ''' </summary>
    Dim NewBall As Integer = 3
    Dim BowlerCount As Integer = 0
    ''' <summary>
    ''' Position from 1 to 80 in the bowling rotation; OverPattern reads it to choose the bowler,
    ''' then advances it and wraps 80 back to 1.
    ''' </summary>
    Dim OverPatternNum As Integer = 1
    ''' <summary>
    ''' Runs and deliveries for the current stand, both reset to 0 on each wicket; the ball count
    ''' feeds the "50 off N balls" line of PartnershipCommentary.
    ''' </summary>
    Dim Partnership As Integer = 0
    Dim PartnershipBalls As Integer = 0
    ''' <summary>
    ''' Bowls one over of six legal balls, replaying wides and no balls by stepping the loop counter
    ''' back. TotalWickets and Lead are the caller's running counters, raised here for each wicket
    ''' and for each run of any kind, while MatchDone is only read. Init and LoadScoreCard must have
    ''' run first, because the striker lookups use both Batsman objects and the card updates step
    ''' over fixed-width rows.
    ''' </summary>
    Public Sub Over(ByRef CrTeam As Team, ByRef CrOpposition As Team, ByRef Main As System.Text.StringBuilder, ByRef HighLights As System.Text.StringBuilder, ByRef TotalWickets As Integer, ByRef Lead As Integer, ByRef MatchDone As Boolean)
        ' Runs before any lookup below so that BowlerNumber already names this over's bowler; it
        ' also sets NewBall for every draw in this over.
        OverPattern(CrOpposition.Bowlers.Count)
        Main.Append(vbNewLine & vbNewLine & "Over " & OverCount & "   Bowled By:" & CrOpposition.Bowlers.Item(BowlerNumber).BowlName) 'Write Name of Bowler for current over
        ' Collects this over's runs, wickets and extras; they reach the bowling card only at the
        ' end of the over or when the tenth wicket falls.
        Dim CrOver As OverStats = New OverStats(CrOpposition.Bowlers.Item(_BowlerNumber).BowlName) 'Create New Over stats object for current over


        'Calculate Differences between the current bowler and both batsmen
        Dim Difference1 As Integer = Math.Round((CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowlRate - CrTeam.BatStats.Item(_CrBatsman1.BattingNum).CrBatRate) / 10)
        ' Both gaps are fixed for the whole over from the batsmen at the crease when it starts.
        ' Example: bowling rate 78 against batting rate 53 gives 25 / 10 = 2.5, which Math.Round
        ' takes to the even neighbour 2, so ResultOfBall uses its row for 2.
        Dim Difference2 As Integer = Math.Round((CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowlRate - CrTeam.BatStats.Item(_CrBatsman2.BattingNum).CrBatRate) / 10)


        ' i counts legal balls only, because the wide and no-ball cases step it back, so the loop
        ' ends after six legal balls unless the match or innings stops it first.
        For i As Integer = 1 To 6
            ' Returning here skips the end-of-over bowling card update, the over counters and the
            ' change of strike.
            If Not MatchDone Then RaiseEvent CheckEnd()
            If MatchDone Then Return
            ' Counted on every pass of the loop, including the replayed passes for wides and no
            ' balls.
            PartnershipBalls += 1
            Dim StrikeRate As Object
            ' The striker's rate is scaled to a 0 to 10 factor for BallChance: a non-numeric rate
            ' gives the neutral 5, 75 gives 7.5, which rounds to 8, and 125 gives 12.5, which
            ' rounds to 12 and is capped at 10.
            If Not IsNumeric(CrTeam.BatStats.Item(CurrentBatsman).CrBatStrikeRate) Then
                StrikeRate = 5
            Else
                StrikeRate = Math.Round(CrTeam.BatStats.Item(CurrentBatsman).CrBatStrikeRate / 10, 0)
                If StrikeRate > 10 Then StrikeRate = 10
            End If


            Dim Result As BallType
            ' The striker is whichever Batsman holds CurrentBatsman's number; that object's balls
            ' faced rises here on every delivery before the result is known, so wides and no balls
            ' are counted too.
            If _CurrentBatsman = _CrBatsman1.BattingNum Then
                Result = ResultOfBall(Difference1, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                _CrBatsman1.Balls += 1
            Else
                Result = ResultOfBall(Difference2, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                _CrBatsman2.Balls += 1
            End If

            Main.Append(vbNewLine & "Ball " & i & ": ")
            ' Extras redraw their runs with the striker's difference.
            Dim Difference As Integer = If(_CurrentBatsman = _CrBatsman1.BattingNum, Difference1, Difference2)
            ' The raw result ("X", a run count or an extra's name) is stored on this bowler before
            ' it is handled; the hat-trick flags read after the Select belong to the same bowler.
            CrOpposition.Bowlers(BowlerNumber).LastBall = Result.Result
            Select Case Result.Result
                Case "X"
                    Dim Wicket As WicketType = New WicketType(CrTeam.WicketKeeper, CrOpposition.BatStats, CrOpposition.Bowlers.Item(_BowlerNumber).BowlName, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling))
                    ' Both wicket counters rise before the fall-of-wicket entry is built, so the
                    ' entry shows the new wicket number; a run out counts here for the team but
                    ' not for the bowler further down.
                    TotalWickets += 1
                    _Wickets += 1
                    Partnership = 0
                    PartnershipBalls = 0
                    FallOfWickett.Add(Wickets & "-" & Score & " (" & CrTeam.BatStats.Item(CurrentBatsman).CrName & " " & InningsOvers & "." & i & ")")
                    ' The score and balls printed are the dismissed batsman's, taken before
                    ' ResetBatsman replaces him, and the dismissal shorthand becomes his how-out
                    ' cell; Highlights here is the HighLights parameter, since Visual Basic names
                    ' ignore case.
                    If _CurrentBatsman = _CrBatsman1.BattingNum Then
                        Main.Append(Wicket.Commentary & vbNewLine & CrTeam.BatStats.Item(CurrentBatsman).CrName & " " & _CrBatsman1.Score & " off " & _CrBatsman1.Balls & " ball(s)" & Wicket.Shorthand)
                        Highlights.Append(vbNewLine & _InningsOvers & "." & i & ": " & Wicket.Commentary & vbNewLine & CrTeam.BatStats.Item(Me.CurrentBatsman).CrName & " " & Me._CrBatsman1.Score & " off " & _CrBatsman1.Balls & " ball(s)" & Wicket.Shorthand)
                        UpdateBattingScorecard(_CrBatsman1, Wicket.Shorthand)
                    Else
                        Main.Append(vbNewLine & Wicket.Commentary & vbNewLine & CrTeam.BatStats.Item(CurrentBatsman).CrName & " " & _CrBatsman2.Score & " off " & _CrBatsman2.Balls & " ball(s)" & Wicket.Shorthand)
                        Highlights.Append(vbNewLine & _InningsOvers & "." & i & ": " & Wicket.Commentary & vbNewLine & CrTeam.BatStats.Item(Me.CurrentBatsman).CrName & " " & _CrBatsman2.Score & " off " & _CrBatsman2.Balls & " ball(s)" & Wicket.Shorthand)
                        UpdateBattingScorecard(_CrBatsman2, Wicket.Shorthand)
                    End If
                    ' The card holds nothing from the current over until it ends, so
                    ' ReturnWicketCount plus CrOver.Wickets gives the bowler's running total: two
                    ' wickets on the card plus a second wicket this over selects entry 4 of the
                    ' bowler's Commentary.
                    If Wicket.Dismissal <> "runout" Then
                        CrOver.Wickets += 1
                        Main.Append(vbNewLine & CrOpposition.Bowlers.Item(BowlerNumber).Commentary(ReturnWicketCount(CrOver.BowlName) + CrOver.Wickets))
                    End If
                    ' On the tenth wicket the partial over goes to the card with ball count i, so
                    ' all out on the fourth ball adds 0.4 overs; Exit Sub then skips ResetBatsman,
                    ' which would ask for batting number 11, and also skips the end-of-over
                    ' counters.
                    If Me.Wickets = 10 Then
                        UpdateBowlingScoreCard(CrOver, i)
                        RaiseEvent CheckEnd()
                        Exit Sub
                    End If
                    ' The incoming batsman takes the dismissed striker's slot and is on strike for
                    ' the next ball.
                    ResetBatsman(CrTeam)
                Case "Wide"

                    ' One run goes to the score, the lead and the over, so the bowler is charged
                    ' but the batsman is not; stepping i back makes the For loop repeat this ball
                    ' number.
                    Main.Append("Wide")
                    Lead += 1
                    CrOver.Wides += 1
                    CrOver.Runs += 1
                    _Score += 1
                    i -= 1
                Case "No Ball"
                    ' The no ball's own run goes to the extras count and the score. The ball is
                    ' then redrawn until it gives runs, which are scored like a normal delivery,
                    ' and, as with a wide, it does not use up one of the six.
                    Lead += 1
                    CrOver.NoBalls += 1
                    CrOver.Runs += 1
                    _Score += 1
                    Dim Result2 As BallType = ResultOfBall(Difference, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                    ' A dot is numeric, so it also ends the redraw and the no ball then adds only
                    ' its one extra; a wicket, wide or other extra drawn here is thrown away.
                    Do Until IsNumeric(Result2.Result)
                        Result2 = ResultOfBall(Difference, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                    Loop
                    UpdateAfterRuns(Result2, _Score, CrOver, i, CrTeam, CrOpposition, Main, HighLights, Lead)
                    i -= 1
                Case "Bye"
                    Dim Result2 As BallType = ResultOfBall(Difference, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                    ' Redraws until it gets a run count other than 0 or 6, so byes are 1 to 4;
                    ' AndAlso keeps the numeric comparisons from running on text results such as
                    ' "X".
                    Do Until IsNumeric(Result2.Result) AndAlso Result2.Result <> 0 AndAlso Result2.Result <> 6
                        Result2 = ResultOfBall(Difference, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                    Loop
                    ' With the "Byes" label, UpdateAfterRuns adds the runs to the score, lead and
                    ' partnership but not to the batsman or the bowler's runs, and odd byes still
                    ' swap the strike.
                    Result2.Commentary = "Byes"
                    UpdateAfterRuns(Result2, _Score, CrOver, i, CrTeam, CrOpposition, Main, HighLights, Lead)
                    ' Added after UpdateAfterRuns; UpdateBowlingScoreCard later moves the over's
                    ' bye total into the extras block of the card.
                    CrOver.Byes += Result2.Result
                Case "Leg Bye"
                    Dim Result2 As BallType = ResultOfBall(Difference, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                    ' Only 0 is excluded here, so leg byes can be 1, 2, 3, 4 or 6; "Leg Byes" also
                    ' contains "Byes", so UpdateAfterRuns gives them the same no-credit handling.
                    Do Until IsNumeric(Result2.Result) AndAlso Result2.Result <> 0
                        Result2 = ResultOfBall(Difference, ReturnBowlerType(CrOpposition.Bowlers.Item(_BowlerNumber).Stats.CrBowling), StrikeRate, CrTeam.WicketKeeperRating)
                    Loop
                    Result2.Commentary = "Leg Byes"
                    UpdateAfterRuns(Result2, _Score, CrOver, i, CrTeam, CrOpposition, Main, HighLights, Lead)
                    CrOver.LegByes += Result2.Result
                Case Else

                    ' Plain run results from 0 to 6, all applied through UpdateAfterRuns.
                    UpdateAfterRuns(Result, _Score, CrOver, i, CrTeam, CrOpposition, Main, HighLights, Lead)
            End Select
            ' The bowler's hat-trick flags are checked after every ball, and CommentaryStatus
            ' picks the long or the short wording. On a hat-trick ball the name saved is that of
            ' the batsman now on strike, who after a wicket is already the incoming one; the
            ' survival message shows that name later.
            If CommentaryStatus AndAlso CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickBall Then
                Main.Append(vbNewLine & "Here it is Hat-Trick ball for " & CrOpposition.Bowlers.Item(_BowlerNumber).BowlName & ", all the pressure is on " & CrTeam.BatStats.Item(CurrentBatsman).CrName & ", will he be able to survive")
                CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickBatsman = CrTeam.BatStats.Item(_CurrentBatsman).CrName
            ElseIf Not CommentaryStatus AndAlso CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickBall Then
                Main.Append(vbNewLine & "Hat-Trick Ball")
                CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickBatsman = CrTeam.BatStats.Item(_CurrentBatsman).CrName
            ElseIf CommentaryStatus AndAlso CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickSuccesfull Then
                Main.Append(vbNewLine & "Unbeliveable bowling by " & CrOpposition.Bowlers.Item(_BowlerNumber).BowlName & ", Congratulations, He has deserved this Hat Trick, great bowling")
            ElseIf Not CommentaryStatus AndAlso CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickSuccesfull Then
                Main.Append(vbNewLine & "Hat-Trick")
            ElseIf CommentaryStatus AndAlso CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickunsuccesfull Then
                Main.Append(vbNewLine & CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickBatsman & " lucky to survive that ball, " & CrOpposition.Bowlers.Item(_BowlerNumber).BowlName & " is very unlucky to not pick up a Hat-Trick")
            ElseIf Not CommentaryStatus AndAlso CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickunsuccesfull Then
                Main.Append(vbNewLine & CrOpposition.Bowlers.Item(_BowlerNumber).HatTrickBatsman & " survives Hat-Trick ball")
            End If

        Next
        ' The default ball count of -1 records a full over; the over counters below only ever
        ' advance for full overs.
        UpdateBowlingScoreCard(CrOver)
        _OverCount += 1
        _InningsOvers += 1
        ' The strike swaps at the end of every over, on top of any swap made by an odd run on the
        ' last ball.
        If _CurrentBatsman = _CrBatsman1.BattingNum Then
            _CurrentBatsman = _CrBatsman2.BattingNum
        Else
            _CurrentBatsman = _CrBatsman1.BattingNum
        End If
        If CommentaryStatus Then
            ' CrOver.Runs holds the bowler's runs only (wides, no balls and bat runs, not byes or
            ' leg byes), so an over of nothing but byes still draws maiden text. Each branch
            ' appends a random trimmed line from its resource, and more than 7 runs with no wicket
            ' draws the bad-over text.
            If CrOver.Runs = 0 And CrOver.Wickets > 0 Then
                Main.Append(vbNewLine & My.Resources.WicketMaidenCommentary.Split(vbCrLf)(rnd.Next(0, My.Resources.WicketMaidenCommentary.Split(vbCrLf).Length)).Trim)
            ElseIf CrOver.Runs = 0 Then
                Main.Append(vbNewLine & My.Resources.MaidenCommentary.Split(vbCrLf)(rnd.Next(0, My.Resources.MaidenCommentary.Split(vbCrLf).Length)).Trim)
            ElseIf CrOver.Runs > 7 And CrOver.Wickets = 0 Then
                Main.Append(vbNewLine & My.Resources.BadOverCommentary.Split(vbCrLf)(rnd.Next(0, My.Resources.BadOverCommentary.Split(vbCrLf).Length)).Trim)
            End If
        End If
    End Sub

    Private Function ByeCommentary(ByVal Runs As Integer)

    End Function
    Private Function LegByeCommentary(ByVal Runs As Integer)
    End Function
    ''' <summary>
    ''' Folds a bowling style name into one of the three groups BallChance handles: Medium, Fast or
    ''' Spin. A style not listed returns Nothing, which gets no pitch adjustment in BallChance and
    ''' falls through to the spin dot commentary.
    ''' </summary>
    Public Function ReturnBowlerType(ByVal Code As String)
        Select Case Code
            Case "Left Arm"
                Return "Medium"
            Case "Right Arm"
                Return "Medium"
            Case "Medium"
                Return "Medium"
            Case "Medium Fast"
                Return "Medium"
            Case "Fast Medium"
                Return "Fast"
            Case "Fast"
                Return "Fast"
            Case "Off Break"
                Return "Spin"
            Case "Leg Break"
                Return "Spin"
            Case "Left Arm Orthodox"
                Return "Spin"
            Case "Left Arm Chinaman (Googly)"
                Return "Spin"
            Case "Left Arm Medium"
                Return "Medium"
            Case "Left Arm Medium Fast"
                Return "Medium"
            Case "Left Arm Fast Medium"
                Return "Fast"
            Case "Left Arm Fast"
                Return "Fast"
            Case "Right Arm Off Break"
                Return "Spin"
            Case "Right Arm Leg Break"
                Return "Spin"
            Case "Right Arm Medium"
                Return "Medium"
            Case "Right Arm Medium Fast"
                Return "Medium"
            Case "Right Arm Fast Medium"
                Return "Fast"
            Case "Right Arm Fast"
                Return "Fast"
        End Select
    End Function
    ''' <summary>
    ''' Applies a scoring result to the over, the innings score, the lead, the partnership and the
    ''' striker, who is not credited with byes or leg byes. The striker's card row is refreshed even
    ''' on a dot ball so balls faced stay current.
    ''' </summary>
    Private Sub UpdateAfterRuns(ByVal Result As BallType, ByRef Score As Integer, ByRef CrOver As OverStats, ByVal BallNum As Integer, ByRef CrTeam As Team, ByRef CrOpposition As Team, ByRef Main As System.Text.StringBuilder, ByRef Highlights As System.Text.StringBuilder, ByRef Lead As Integer)
        Main.Append(Result.Result)
        ' Bye and leg-bye text is appended even with commentary off, so those balls are always
        ' labelled in the main text.
        If CommentaryStatus Or Result.Commentary.Contains("Byes") Then Main.Append("  " & Result.Commentary)
        ' BatRuns is what the striker and the bowler are charged; it is 0 for byes and leg byes,
        ' while the full run count still goes to the score.
        Dim BatRuns As Integer = If(Result.Commentary.Contains("Byes"), 0, CInt(Result.Result))
        ' A dot only refreshes the striker's card row so the balls faced stay current; nothing is
        ' added and the strike stays.
        If Result.Result = 0 Then
            If CurrentBatsman = CrBatsman1.BattingNum Then
                UpdateBattingScorecard(CrBatsman1)
            Else
                UpdateBattingScorecard(CrBatsman2)
            End If
        Else
            ' Milestone text is built before any runs are added, because BattingCommentry and
            ' PartnershipCommentary test whether the score before the ball is below a milestone
            ' and the score plus the runs reaches it; adding first would miss the celebration.
            If CommentaryStatus Then
                If CrBatsman1.BattingNum = CurrentBatsman Then

                    BattingCommentry(BatRuns, _CrBatsman1.Score, CrTeam.BatStats.Item(CurrentBatsman).CrName, Main, Highlights)
                Else

                    BattingCommentry(BatRuns, _CrBatsman2.Score, CrTeam.BatStats.Item(CurrentBatsman).CrName, Main, Highlights)
                End If
                ' Partnership milestones use the full result, so byes and leg byes count toward a
                ' stand.
                Main.Append(PartnershipCommentary(Result.Result))
            End If
            ' The bowler is charged only BatRuns, while the score, lead and partnership take the
            ' full result.
            CrOver.Runs += BatRuns
            Score += Result.Result
            Lead += Result.Result
            Partnership += Result.Result
            If CurrentBatsman = _CrBatsman1.BattingNum Then
                _CrBatsman1.Score += BatRuns
                UpdateBattingScorecard(_CrBatsman1)
                ' The 4 and 6 checks use BatRuns, so boundary byes give no highlight or boundary
                ' count; a result of 1 or 3, byes included, hands the strike to the partner, while
                ' even results keep it.
                If BatRuns = 4 Then
                    ' The highlight stamp joins completed overs and the ball number, for example
                    ' "12.3  bowler to batsman:  4   text".
                    Highlights.Append(vbNewLine & Me.InningsOvers & "." & BallNum & "  " & CrOpposition.Bowlers.Item(Me.BowlerNumber).BowlName & " to " & CrTeam.BatStats.Item(Me.CurrentBatsman).CrName & ":  " & Result.Result & "   " & Result.Commentary)
                    _CrBatsman1.Fours += 1
                ElseIf BatRuns = 6 Then
                    Highlights.Append(vbNewLine & Me.InningsOvers & "." & BallNum & "  " & CrOpposition.Bowlers.Item(Me.BowlerNumber).BowlName & " to " & CrTeam.BatStats.Item(Me.CurrentBatsman).CrName & ":  " & Result.Result & "   " & Result.Commentary)
                    _CrBatsman1.Sixes += 1
                ElseIf Result.Result = 1 Or Result.Result = 3 Then
                    CurrentBatsman = _CrBatsman2.BattingNum
                End If
            Else
                ' Same steps as the branch above for the second batsman; its highlight line puts
                ' one space, not two, after the over stamp.
                _CrBatsman2.Score += BatRuns
                UpdateBattingScorecard(_CrBatsman2)
                If BatRuns = 4 Then
                    Highlights.Append(vbNewLine & Me.InningsOvers & "." & BallNum & " " & CrOpposition.Bowlers.Item(Me.BowlerNumber).BowlName & " to " & CrTeam.BatStats.Item(Me.CurrentBatsman).CrName & ":  " & Result.Result & "   " & Result.Commentary)
                    _CrBatsman2.Fours += 1
                ElseIf BatRuns = 6 Then
                    Highlights.Append(vbNewLine & Me.InningsOvers & "." & BallNum & " " & CrOpposition.Bowlers.Item(Me.BowlerNumber).BowlName & " to " & CrTeam.BatStats.Item(Me.CurrentBatsman).CrName & ":  " & Result.Result & "   " & Result.Commentary)
                    _CrBatsman2.Sixes += 1
                ElseIf Result.Result = 1 Or Result.Result = 3 Then
                    CurrentBatsman = _CrBatsman1.BattingNum
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns celebration text when this ball takes the stand across 50, 100, 150, 200, 300, 400
    ''' or 500, and Nothing otherwise, which StringBuilder.Append leaves out. Example: a stand of 48
    ''' plus a four crosses 50, so the result is a random celebration line with "RUNS" replaced by
    ''' 50, followed by "50 off N balls" using PartnershipBalls.
    ''' </summary>
    Private Function PartnershipCommentary(ByVal Runs As Integer) As String
        If Not CommentaryStatus Then Return Nothing
        ' The first threshold crossed returns at once; the checked thresholds are at least 50
        ' apart and one ball adds at most six runs, so only one can be crossed at a time.
        If Partnership < 50 And Partnership + Runs >= 50 Then Return vbNewLine & My.Resources.PartnerhshipCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.PartnerhshipCelebration.Split(vbCrLf).Length)).Replace("RUNS", 50).Trim & vbNewLine & "50 off " & PartnershipBalls & " balls"
        If Partnership < 100 And Partnership + Runs >= 100 Then Return vbNewLine & My.Resources.PartnerhshipCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.PartnerhshipCelebration.Split(vbCrLf).Length)).Replace("RUNS", 100).Trim & vbNewLine & "100 off " & PartnershipBalls & " balls"
        If Partnership < 150 And Partnership + Runs >= 150 Then Return vbNewLine & My.Resources.PartnerhshipCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.PartnerhshipCelebration.Split(vbCrLf).Length)).Replace("RUNS", 150).Trim & vbNewLine & "150 off " & PartnershipBalls & " balls"
        If Partnership < 200 And Partnership + Runs >= 200 Then Return vbNewLine & My.Resources.PartnerhshipCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.PartnerhshipCelebration.Split(vbCrLf).Length)).Replace("RUNS", 200).Trim & vbNewLine & "200 off " & PartnershipBalls & " balls"
        If Partnership < 300 And Partnership + Runs >= 300 Then Return vbNewLine & My.Resources.PartnerhshipCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.PartnerhshipCelebration.Split(vbCrLf).Length)).Replace("RUNS", 300).Trim & vbNewLine & "300 off " & PartnershipBalls & " balls"
        If Partnership < 400 And Partnership + Runs >= 400 Then Return vbNewLine & My.Resources.PartnerhshipCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.PartnerhshipCelebration.Split(vbCrLf).Length)).Replace("RUNS", 400).Trim & vbNewLine & "400 off " & PartnershipBalls & " balls"
        If Partnership < 500 And Partnership + Runs >= 500 Then Return vbNewLine & My.Resources.PartnerhshipCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.PartnerhshipCelebration.Split(vbCrLf).Length)).Replace("RUNS", 500).Trim & vbNewLine & "500 off " & PartnershipBalls & " balls"
        Return Nothing
    End Function
    Private Sub BattingCommentry(ByVal Runs As Integer, ByVal score As Integer, ByVal batsman As String, ByVal Main As System.Text.StringBuilder, ByVal Highlights As System.Text.StringBuilder)
        Dim Commentary As String() = My.Resources.CelebrationCommentary.Split(vbCrLf)
        Dim CommentaryText As String = ""
        Dim celebrate As Boolean = False
        If score < 50 And score + Runs >= 50 Then CommentaryText = Commentary(rnd.Next(0, 6)).Replace("BATSMAN", batsman) : celebrate = True
        If score < 100 And score + Runs >= 100 Then CommentaryText = Commentary(rnd.Next(7, 12)).Replace("BATSMAN", batsman) : celebrate = True
        If score < 150 And score + Runs >= 150 Then CommentaryText = Commentary(rnd.Next(13, 18)).Replace("BATSMAN", batsman) : celebrate = True
        If score < 200 And score + Runs >= 200 Then CommentaryText = Commentary(rnd.Next(19, 24)).Replace("BATSMAN", batsman) : celebrate = True
        If score < 250 And score + Runs >= 250 Then CommentaryText = Commentary(rnd.Next(25, 30)).Replace("BATSMAN", batsman) : celebrate = True
        If score < 300 And score + Runs >= 300 Then CommentaryText = Commentary(rnd.Next(31, 36)).Replace("BATSMAN", batsman) : celebrate = True
        If score < 350 And score + Runs >= 350 Then CommentaryText = Commentary(rnd.Next(37, 42)).Replace("BATSMAN", batsman) : celebrate = True
        If score < 400 And score + Runs >= 400 Then CommentaryText = Commentary(rnd.Next(43, 48)).Replace("BATSMAN", batsman) : celebrate = True
        If celebrate Then Main.Append(CommentaryText) : Highlights.Append(vbNewLine & Me.InningsOvers & " " & CommentaryText)
    End Sub
    ''' <summary>
    ''' Sets BowlerNumber from a fixed 80-over rotation chosen by the number of bowlers, 4 to 7; any
    ''' other count leaves BowlerNumber as it was. In each table, neighbouring entries name
    ''' different bowlers, and so do entries 80 and 1, so the same bowler never bowls two overs in a
    ''' row, even across the wrap.
    ''' </summary>
    Private Sub OverPattern(ByVal Count As Integer)
        Select Case Count
            Case Is = 4
                Select Case OverPatternNum
                    Case Is = 1
                        _BowlerNumber = 0
                    Case Is = 2
                        _BowlerNumber = 1
                    Case Is = 3
                        _BowlerNumber = 0
                    Case Is = 4
                        _BowlerNumber = 1
                    Case Is = 5
                        _BowlerNumber = 0
                    Case Is = 6
                        _BowlerNumber = 1
                    Case Is = 7
                        _BowlerNumber = 0
                    Case Is = 8
                        _BowlerNumber = 1
                    Case Is = 9
                        _BowlerNumber = 0
                    Case Is = 10
                        _BowlerNumber = 1
                    Case Is = 11
                        _BowlerNumber = 2
                    Case Is = 12
                        _BowlerNumber = 1
                    Case Is = 13
                        _BowlerNumber = 2
                    Case Is = 14
                        _BowlerNumber = 1
                    Case Is = 15
                        _BowlerNumber = 2
                    Case Is = 16
                        _BowlerNumber = 3
                    Case Is = 17
                        _BowlerNumber = 2
                    Case Is = 18
                        _BowlerNumber = 3
                    Case Is = 19
                        _BowlerNumber = 2
                    Case Is = 20
                        _BowlerNumber = 3
                    Case Is = 21
                        _BowlerNumber = 0
                    Case Is = 22
                        _BowlerNumber = 3
                    Case Is = 23
                        _BowlerNumber = 0
                    Case Is = 24
                        _BowlerNumber = 3
                    Case Is = 25
                        _BowlerNumber = 0
                    Case Is = 26
                        _BowlerNumber = 2
                    Case Is = 27
                        _BowlerNumber = 0
                    Case Is = 28
                        _BowlerNumber = 2
                    Case Is = 29
                        _BowlerNumber = 0
                    Case Is = 30
                        _BowlerNumber = 2
                    Case Is = 31
                        _BowlerNumber = 1
                    Case Is = 32
                        _BowlerNumber = 2
                    Case Is = 33
                        _BowlerNumber = 1
                    Case Is = 34
                        _BowlerNumber = 2
                    Case Is = 35
                        _BowlerNumber = 1
                    Case Is = 36
                        _BowlerNumber = 3
                    Case Is = 37
                        _BowlerNumber = 1
                    Case Is = 38
                        _BowlerNumber = 3
                    Case Is = 39
                        _BowlerNumber = 1
                    Case Is = 40
                        _BowlerNumber = 3
                    Case Is = 41
                        _BowlerNumber = 0
                    Case Is = 42
                        _BowlerNumber = 3
                    Case Is = 43
                        _BowlerNumber = 0
                    Case Is = 44
                        _BowlerNumber = 3
                    Case Is = 45
                        _BowlerNumber = 0
                    Case Is = 46
                        _BowlerNumber = 2
                    Case Is = 47
                        _BowlerNumber = 0
                    Case Is = 48
                        _BowlerNumber = 2
                    Case Is = 49
                        _BowlerNumber = 0
                    Case Is = 50
                        _BowlerNumber = 2
                    Case Is = 51
                        _BowlerNumber = 1
                    Case Is = 52
                        _BowlerNumber = 2
                    Case Is = 53
                        _BowlerNumber = 1
                    Case Is = 54
                        _BowlerNumber = 2
                    Case Is = 55
                        _BowlerNumber = 1
                    Case Is = 56
                        _BowlerNumber = 3
                    Case Is = 57
                        _BowlerNumber = 1
                    Case Is = 58
                        _BowlerNumber = 3
                    Case Is = 59
                        _BowlerNumber = 1
                    Case Is = 60
                        _BowlerNumber = 3
                    Case Is = 61
                        _BowlerNumber = 0
                    Case Is = 62
                        _BowlerNumber = 1
                    Case Is = 63
                        _BowlerNumber = 0
                    Case Is = 64
                        _BowlerNumber = 1
                    Case Is = 65
                        _BowlerNumber = 0
                    Case Is = 66
                        _BowlerNumber = 1
                    Case Is = 67
                        _BowlerNumber = 0
                    Case Is = 68
                        _BowlerNumber = 1
                    Case Is = 69
                        _BowlerNumber = 0
                    Case Is = 70
                        _BowlerNumber = 1
                    Case Is = 71
                        _BowlerNumber = 2
                    Case Is = 72
                        _BowlerNumber = 3
                    Case Is = 73
                        _BowlerNumber = 2
                    Case Is = 74
                        _BowlerNumber = 3
                    Case Is = 75
                        _BowlerNumber = 2
                    Case Is = 76
                        _BowlerNumber = 3
                    Case Is = 77
                        _BowlerNumber = 2
                    Case Is = 78
                        _BowlerNumber = 3
                    Case Is = 79
                        _BowlerNumber = 2
                    Case Is = 80
                        _BowlerNumber = 3
                End Select
            Case Is = 5
                Select Case OverPatternNum
                    Case Is = 1
                        _BowlerNumber = 0
                    Case Is = 2
                        _BowlerNumber = 1
                    Case Is = 3
                        _BowlerNumber = 0
                    Case Is = 4
                        _BowlerNumber = 1
                    Case Is = 5
                        _BowlerNumber = 0
                    Case Is = 6
                        _BowlerNumber = 1
                    Case Is = 7
                        _BowlerNumber = 0
                    Case Is = 8
                        _BowlerNumber = 1
                    Case Is = 9
                        _BowlerNumber = 0
                    Case Is = 10
                        _BowlerNumber = 1
                    Case Is = 11
                        _BowlerNumber = 2
                    Case Is = 12
                        _BowlerNumber = 1
                    Case Is = 13
                        _BowlerNumber = 2
                    Case Is = 14
                        _BowlerNumber = 1
                    Case Is = 15
                        _BowlerNumber = 2
                    Case Is = 16
                        _BowlerNumber = 1
                    Case Is = 17
                        _BowlerNumber = 2
                    Case Is = 18
                        _BowlerNumber = 1
                    Case Is = 19
                        _BowlerNumber = 2
                    Case Is = 20
                        _BowlerNumber = 1
                    Case Is = 21
                        _BowlerNumber = 2
                    Case Is = 22
                        _BowlerNumber = 3
                    Case Is = 23
                        _BowlerNumber = 2
                    Case Is = 24
                        _BowlerNumber = 3
                    Case Is = 25
                        _BowlerNumber = 2
                    Case Is = 26
                        _BowlerNumber = 3
                    Case Is = 27
                        _BowlerNumber = 2
                    Case Is = 28
                        _BowlerNumber = 3
                    Case Is = 29
                        _BowlerNumber = 2
                    Case Is = 30
                        _BowlerNumber = 3
                    Case Is = 31
                        _BowlerNumber = 0
                    Case Is = 32
                        _BowlerNumber = 3
                    Case Is = 33
                        _BowlerNumber = 0
                    Case Is = 34
                        _BowlerNumber = 3
                    Case Is = 35
                        _BowlerNumber = 0
                    Case Is = 36
                        _BowlerNumber = 3
                    Case Is = 37
                        _BowlerNumber = 0
                    Case Is = 38
                        _BowlerNumber = 3
                    Case Is = 39
                        _BowlerNumber = 0
                    Case Is = 40
                        _BowlerNumber = 3
                    Case Is = 41
                        _BowlerNumber = 4
                    Case Is = 42
                        _BowlerNumber = 1
                    Case Is = 43
                        _BowlerNumber = 4
                    Case Is = 44
                        _BowlerNumber = 1
                    Case Is = 45
                        _BowlerNumber = 4
                    Case Is = 46
                        _BowlerNumber = 1
                    Case Is = 47
                        _BowlerNumber = 4
                    Case Is = 48
                        _BowlerNumber = 1
                    Case Is = 49
                        _BowlerNumber = 4
                    Case Is = 50
                        _BowlerNumber = 1
                    Case Is = 51
                        _BowlerNumber = 2
                    Case Is = 52
                        _BowlerNumber = 3
                    Case Is = 53
                        _BowlerNumber = 2
                    Case Is = 54
                        _BowlerNumber = 3
                    Case Is = 55
                        _BowlerNumber = 0
                    Case Is = 56
                        _BowlerNumber = 3
                    Case Is = 57
                        _BowlerNumber = 0
                    Case Is = 58
                        _BowlerNumber = 3
                    Case Is = 59
                        _BowlerNumber = 0
                    Case Is = 60
                        _BowlerNumber = 3
                    Case Is = 61
                        _BowlerNumber = 2
                    Case Is = 62
                        _BowlerNumber = 0
                    Case Is = 63
                        _BowlerNumber = 2
                    Case Is = 64
                        _BowlerNumber = 0
                    Case Is = 65
                        _BowlerNumber = 2
                    Case Is = 66
                        _BowlerNumber = 4
                    Case Is = 67
                        _BowlerNumber = 3
                    Case Is = 68
                        _BowlerNumber = 4
                    Case Is = 69
                        _BowlerNumber = 3
                    Case Is = 70
                        _BowlerNumber = 4
                    Case Is = 71
                        _BowlerNumber = 3
                    Case Is = 72
                        _BowlerNumber = 4
                    Case Is = 73
                        _BowlerNumber = 3
                    Case Is = 74
                        _BowlerNumber = 4
                    Case Is = 75
                        _BowlerNumber = 3
                    Case Is = 76
                        _BowlerNumber = 2
                    Case Is = 77
                        _BowlerNumber = 3
                    Case Is = 78
                        _BowlerNumber = 2
                    Case Is = 79
                        _BowlerNumber = 3
                    Case Is = 80
                        _BowlerNumber = 2
                End Select
            Case Is = 6
                Select Case OverPatternNum
                    Case Is = 1
                        _BowlerNumber = 0
                    Case Is = 2
                        _BowlerNumber = 1
                    Case Is = 3
                        _BowlerNumber = 0
                    Case Is = 4
                        _BowlerNumber = 1
                    Case Is = 5
                        _BowlerNumber = 0
                    Case Is = 6
                        _BowlerNumber = 1
                    Case Is = 7
                        _BowlerNumber = 0
                    Case Is = 8
                        _BowlerNumber = 1
                    Case Is = 9
                        _BowlerNumber = 0
                    Case Is = 10
                        _BowlerNumber = 1
                    Case Is = 11
                        _BowlerNumber = 2
                    Case Is = 12
                        _BowlerNumber = 1
                    Case Is = 13
                        _BowlerNumber = 2
                    Case Is = 14
                        _BowlerNumber = 1
                    Case Is = 15
                        _BowlerNumber = 2
                    Case Is = 16
                        _BowlerNumber = 1
                    Case Is = 17
                        _BowlerNumber = 2
                    Case Is = 18
                        _BowlerNumber = 1
                    Case Is = 19
                        _BowlerNumber = 2
                    Case Is = 20
                        _BowlerNumber = 1
                    Case Is = 21
                        _BowlerNumber = 2
                    Case Is = 22
                        _BowlerNumber = 3
                    Case Is = 23
                        _BowlerNumber = 2
                    Case Is = 24
                        _BowlerNumber = 3
                    Case Is = 25
                        _BowlerNumber = 2
                    Case Is = 26
                        _BowlerNumber = 3
                    Case Is = 27
                        _BowlerNumber = 2
                    Case Is = 28
                        _BowlerNumber = 3
                    Case Is = 29
                        _BowlerNumber = 2
                    Case Is = 30
                        _BowlerNumber = 0
                    Case Is = 31
                        _BowlerNumber = 3
                    Case Is = 32
                        _BowlerNumber = 0
                    Case Is = 33
                        _BowlerNumber = 4
                    Case Is = 34
                        _BowlerNumber = 0
                    Case Is = 35
                        _BowlerNumber = 4
                    Case Is = 36
                        _BowlerNumber = 0
                    Case Is = 37
                        _BowlerNumber = 4
                    Case Is = 38
                        _BowlerNumber = 0
                    Case Is = 39
                        _BowlerNumber = 4
                    Case Is = 40
                        _BowlerNumber = 3
                    Case Is = 41
                        _BowlerNumber = 4
                    Case Is = 42
                        _BowlerNumber = 3
                    Case Is = 43
                        _BowlerNumber = 5
                    Case Is = 44
                        _BowlerNumber = 3
                    Case Is = 45
                        _BowlerNumber = 5
                    Case Is = 46
                        _BowlerNumber = 3
                    Case Is = 47
                        _BowlerNumber = 5
                    Case Is = 48
                        _BowlerNumber = 3
                    Case Is = 49
                        _BowlerNumber = 5
                    Case Is = 50
                        _BowlerNumber = 0
                    Case Is = 51
                        _BowlerNumber = 5
                    Case Is = 52
                        _BowlerNumber = 0
                    Case Is = 53
                        _BowlerNumber = 1
                    Case Is = 54
                        _BowlerNumber = 0
                    Case Is = 55
                        _BowlerNumber = 1
                    Case Is = 56
                        _BowlerNumber = 0
                    Case Is = 57
                        _BowlerNumber = 1
                    Case Is = 58
                        _BowlerNumber = 0
                    Case Is = 59
                        _BowlerNumber = 1
                    Case Is = 60
                        _BowlerNumber = 3
                    Case Is = 61
                        _BowlerNumber = 1
                    Case Is = 62
                        _BowlerNumber = 3
                    Case Is = 63
                        _BowlerNumber = 5
                    Case Is = 64
                        _BowlerNumber = 3
                    Case Is = 65
                        _BowlerNumber = 5
                    Case Is = 66
                        _BowlerNumber = 3
                    Case Is = 67
                        _BowlerNumber = 5
                    Case Is = 68
                        _BowlerNumber = 3
                    Case Is = 69
                        _BowlerNumber = 2
                    Case Is = 70
                        _BowlerNumber = 5
                    Case Is = 71
                        _BowlerNumber = 2
                    Case Is = 72
                        _BowlerNumber = 5
                    Case Is = 73
                        _BowlerNumber = 2
                    Case Is = 74
                        _BowlerNumber = 4
                    Case Is = 75
                        _BowlerNumber = 2
                    Case Is = 76
                        _BowlerNumber = 4
                    Case Is = 77
                        _BowlerNumber = 2
                    Case Is = 78
                        _BowlerNumber = 4
                    Case Is = 79
                        _BowlerNumber = 2
                    Case Is = 80
                        _BowlerNumber = 4
                End Select
            Case Is = 7
                Select Case OverPatternNum
                    Case Is = 1
                        _BowlerNumber = 0
                    Case Is = 2
                        _BowlerNumber = 1
                    Case Is = 3
                        _BowlerNumber = 0
                    Case Is = 4
                        _BowlerNumber = 1
                    Case Is = 5
                        _BowlerNumber = 0
                    Case Is = 6
                        _BowlerNumber = 1
                    Case Is = 7
                        _BowlerNumber = 0
                    Case Is = 8
                        _BowlerNumber = 1
                    Case Is = 9
                        _BowlerNumber = 0
                    Case Is = 10
                        _BowlerNumber = 1
                    Case Is = 11
                        _BowlerNumber = 2
                    Case Is = 12
                        _BowlerNumber = 1
                    Case Is = 13
                        _BowlerNumber = 2
                    Case Is = 14
                        _BowlerNumber = 1
                    Case Is = 15
                        _BowlerNumber = 2
                    Case Is = 16
                        _BowlerNumber = 1
                    Case Is = 17
                        _BowlerNumber = 2
                    Case Is = 18
                        _BowlerNumber = 1
                    Case Is = 19
                        _BowlerNumber = 2
                    Case Is = 20
                        _BowlerNumber = 1
                    Case Is = 21
                        _BowlerNumber = 2
                    Case Is = 22
                        _BowlerNumber = 4
                    Case Is = 23
                        _BowlerNumber = 2
                    Case Is = 24
                        _BowlerNumber = 4
                    Case Is = 25
                        _BowlerNumber = 2
                    Case Is = 26
                        _BowlerNumber = 4
                    Case Is = 27
                        _BowlerNumber = 2
                    Case Is = 28
                        _BowlerNumber = 4
                    Case Is = 29
                        _BowlerNumber = 2
                    Case Is = 30
                        _BowlerNumber = 5
                    Case Is = 31
                        _BowlerNumber = 4
                    Case Is = 32
                        _BowlerNumber = 5
                    Case Is = 33
                        _BowlerNumber = 4
                    Case Is = 34
                        _BowlerNumber = 5
                    Case Is = 35
                        _BowlerNumber = 4
                    Case Is = 36
                        _BowlerNumber = 5
                    Case Is = 37
                        _BowlerNumber = 4
                    Case Is = 38
                        _BowlerNumber = 5
                    Case Is = 39
                        _BowlerNumber = 4
                    Case Is = 40
                        _BowlerNumber = 5
                    Case Is = 41
                        _BowlerNumber = 4
                    Case Is = 42
                        _BowlerNumber = 5
                    Case Is = 43
                        _BowlerNumber = 3
                    Case Is = 44
                        _BowlerNumber = 5
                    Case Is = 45
                        _BowlerNumber = 3
                    Case Is = 46
                        _BowlerNumber = 5
                    Case Is = 47
                        _BowlerNumber = 3
                    Case Is = 48
                        _BowlerNumber = 5
                    Case Is = 49
                        _BowlerNumber = 0
                    Case Is = 50
                        _BowlerNumber = 3
                    Case Is = 51
                        _BowlerNumber = 0
                    Case Is = 52
                        _BowlerNumber = 3
                    Case Is = 53
                        _BowlerNumber = 0
                    Case Is = 54
                        _BowlerNumber = 3
                    Case Is = 55
                        _BowlerNumber = 0
                    Case Is = 56
                        _BowlerNumber = 3
                    Case Is = 57
                        _BowlerNumber = 0
                    Case Is = 58
                        _BowlerNumber = 3
                    Case Is = 59
                        _BowlerNumber = 6
                    Case Is = 60
                        _BowlerNumber = 3
                    Case Is = 61
                        _BowlerNumber = 6
                    Case Is = 62
                        _BowlerNumber = 3
                    Case Is = 63
                        _BowlerNumber = 6
                    Case Is = 64
                        _BowlerNumber = 1
                    Case Is = 65
                        _BowlerNumber = 6
                    Case Is = 66
                        _BowlerNumber = 1
                    Case Is = 67
                        _BowlerNumber = 6
                    Case Is = 68
                        _BowlerNumber = 1
                    Case Is = 69
                        _BowlerNumber = 6
                    Case Is = 70
                        _BowlerNumber = 1
                    Case Is = 71
                        _BowlerNumber = 6
                    Case Is = 72
                        _BowlerNumber = 1
                    Case Is = 73
                        _BowlerNumber = 2
                    Case Is = 74
                        _BowlerNumber = 4
                    Case Is = 75
                        _BowlerNumber = 2
                    Case Is = 76
                        _BowlerNumber = 4
                    Case Is = 77
                        _BowlerNumber = 2
                    Case Is = 78
                        _BowlerNumber = 4
                    Case Is = 79
                        _BowlerNumber = 2
                    Case Is = 80
                        _BowlerNumber = 4
                End Select
        End Select

        ' Advances after the choice is made, wrapping 80 back to 1, so over 81 of an innings
        ' starts the same pattern again.
        If Me.OverPatternNum Mod 80 = 0 Then
            OverPatternNum = 1
        Else
            OverPatternNum += 1
        End If
        ' The test uses the value already advanced, so overs at positions 1 to 13, and position 80
        ' after the wrap, are drawn with NewBall 3, while positions 14 to 79 are drawn with 0.
        If Me.OverPatternNum < 15 Then
            NewBall = 3
        Else
            NewBall = 0
        End If
    End Sub

    ''' <summary>
    ''' Picks the weight row for a bowler-minus-batsman gap from -10 to 10 and passes it to
    ''' BallChance. Positive gaps favour the bowler with more dots and wickets (gap 10: six 1,
    ''' wicket 29), and negative gaps favour the batsman (gap -10: six 50, wicket 2). The seven
    ''' weights of every row add up to 260, and gaps 6 and 7 share the same row.
    ''' </summary>
    Private Function ResultOfBall(ByVal Difference As Integer, ByVal BowlerType As String, ByVal StrikeRateFactor As Integer, ByVal WicketKeeperRating As Integer)
        Select Case Difference
            Case Is = 10
                Return BallChance(1, 2, 1, 3, 15, 209, 29, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 9
                Return BallChance(1, 1, 1, 3, 15, 210, 29, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 8
                Return BallChance(1, 1, 2, 5, 17, 215, 19, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 7
                Return BallChance(1, 4, 2, 6, 17, 223, 7, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 6
                Return BallChance(1, 4, 2, 6, 17, 223, 7, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 5
                Return BallChance(2, 5, 5, 10, 18, 213, 7, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 4
                Return BallChance(2, 8, 5, 8, 15, 219, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 3
                Return BallChance(2, 8, 5, 8, 21, 213, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 2
                Return BallChance(2, 5, 2, 10, 30, 208, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 1
                Return BallChance(2, 5, 5, 15, 40, 190, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = 0
                Return BallChance(2, 5, 2, 18, 40, 190, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -1
                Return BallChance(2, 7, 3, 17, 40, 188, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -2
                Return BallChance(2, 10, 5, 20, 40, 180, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -3
                Return BallChance(5, 15, 5, 17, 52, 163, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -4
                Return BallChance(15, 21, 5, 10, 40, 166, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -5
                Return BallChance(20, 25, 5, 15, 24, 168, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -6
                Return BallChance(25, 30, 5, 20, 13, 164, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -7
                Return BallChance(30, 30, 5, 20, 10, 162, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -8
                Return BallChance(40, 30, 5, 15, 7, 160, 3, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -9
                Return BallChance(50, 40, 5, 3, 2, 158, 2, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Is = -10
                Return BallChance(50, 40, 6, 4, 3, 155, 2, BowlerType, StrikeRateFactor, WicketKeeperRating)
            Case Else

        End Select
    End Function


    ''' <summary>
    ''' Draws one ball from cumulative bands: six, four, three, two, one, dot and wicket, then two
    ''' slots each for wide, bye and leg bye, with no ball above those. The range is 264 + NewBall +
    ''' PitchFactor, and PitchFactor always equals the net change made to the seven weights, so they
    ''' cover 0 to 259 + PitchFactor. With NewBall 0 the range ends just before the leg-bye band, so
    ''' only wides and byes are possible as extras; NewBall 3 adds two leg-bye slots and one no-ball
    ''' slot.
    ''' </summary>
    Private Function BallChance(ByVal Six, ByVal Four, ByVal Three, ByVal Two, ByVal One, ByVal Dot, ByVal Wicket, ByVal BowlerType, ByVal StrikeRateFactor, ByVal WicketKeeperRating)
        Dim PitchFactor As Integer = 0
        ' The pitch factor for the bowler's group lengthens only the wicket band; a type matching
        ' no branch, such as Nothing from ReturnBowlerType, adds nothing.
        If BowlerType = "Spin" Then
            Wicket += PitchCondition.SpinFactor
            PitchFactor = PitchCondition.SpinFactor
        ElseIf BowlerType = "Fast" Then
            Wicket += PitchCondition.PaceFactor
            PitchFactor = PitchCondition.PaceFactor
        ElseIf BowlerType = "Medium" Then
            Wicket += PitchCondition.MediumPaceFactor
            PitchFactor = PitchCondition.MediumPaceFactor
        End If
        ' Batsmen with factor 6 to 9 get more scoring shots and more wickets. The integer
        ' conversion rounds half to even, so 6 gives 3, while 7, 8 and 9 all give 4. Six, four,
        ' two, one and wicket each gain d and dot loses d, a net gain of 4d, which PitchFactor
        ' gains too.
        If StrikeRateFactor > 5 And StrikeRateFactor < 10 Then
            Dim Difference As Integer = StrikeRateFactor / 2
            Six += Difference
            Four += Difference
            Two += Difference
            One += Difference
            Dot -= Difference
            Wicket += Difference
            PitchFactor += 4 * Difference
        ElseIf StrikeRateFactor = 5 Then

        Else
            ' Covers factors below 5 and also factor 10. Factor 4 gives 0.5, which rounds to 0, so
            ' nothing changes; 3 gives 1, and 0 gives 2.5, which rounds to 2; each removes scoring
            ' weight and adds dots and wickets. Factor 10 gives -2.5, which rounds to -2 and
            ' reverses every sign: scoring weights +2 each, dot -2, wicket -2, net +4.
            Dim Difference As Integer = (5 - StrikeRateFactor) / 2
            Six -= Difference
            Four -= Difference
            Two -= Difference
            One -= Difference
            Dot += Difference
            Wicket += Difference
            PitchFactor += -2 * Difference
        End If
        ' A keeper rated 10 adds two wicket slots, 6 to 9 adds one, and 5 or less adds none;
        ' PitchFactor grows by the same amount to keep the range in step.
        If WicketKeeperRating = 10 Then
            Wicket += 2
            PitchFactor += 2
        ElseIf WicketKeeperRating > 5 Then
            Wicket += 1
            PitchFactor += 1
        End If

        If CommentaryStatus Then
            ' Worked example: gap 0, a Spin bowler with SpinFactor 2, strike factor 5, keeper 5
            ' and NewBall 3. The wicket weight becomes 5 and PitchFactor 2, so the range is 0 to
            ' 268. Draws 0-1 are sixes, 2-6 fours, 67-256 dots, 257-261 wickets, 262-263 wides,
            ' 264-265 byes, 266-267 leg byes and 268 a no ball.
            Dim RandomNumber As Integer = rnd.Next(0, 264 + NewBall + PitchFactor)
            If RandomNumber < Six Then
                ' Each commentary line is picked at random from the matching resource and trimmed;
                ' the single-run pick starts at index 1, so the first line of that resource is
                ' never used.
                Dim SixCommentary As String() = My.Resources._6Commentary.Split(vbCrLf)
                Return New BallType(6, SixCommentary(rnd.Next(0, SixCommentary.Length)).Trim)
            ElseIf RandomNumber < Six + Four Then
                Dim FourCommentary As String() = My.Resources._4Commentary.Split(vbCrLf)
                Return New BallType(4, FourCommentary(rnd.Next(0, FourCommentary.Length)).Trim)
            ElseIf RandomNumber < Six + Four + Three Then
                Dim ThreeCommentary As String() = My.Resources._3Commentary.Split(vbCrLf)
                Return New BallType(3, ThreeCommentary(rnd.Next(0, ThreeCommentary.Length)).Trim)
            ElseIf RandomNumber < Six + Four + Three + Two Then
                Dim TwoCommentary As String() = My.Resources._2Commentary.Split(vbCrLf)
                Return New BallType(2, TwoCommentary(rnd.Next(0, TwoCommentary.Length)).Trim)
            ElseIf RandomNumber < Six + Four + Three + Two + One Then
                Dim OneCommentary As String() = My.Resources._1Commentary.Split(vbCrLf)
                Return New BallType(1, OneCommentary(rnd.Next(1, OneCommentary.Length)).Trim)
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot Then
                Dim DotCommentary As String()
                ' Dot text depends on the bowler group: Fast and Medium share one resource, while
                ' Spin and any other value use the spin one.
                If BowlerType = "Fast" Or BowlerType = "Medium" Then
                    DotCommentary = My.Resources.DotCommentary.Split(vbCrLf)
                Else
                    DotCommentary = My.Resources.DotSpinCommentary.Split(vbCrLf)
                End If
                Return New BallType(0, DotCommentary(rnd.Next(0, DotCommentary.Length)).Trim)
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket Then
                ' A wicket carries the text "X", which Over's Select matches and the extras redraw
                ' loops reject as non-numeric.
                Return New BallType("X", "Wicket") 'Wicket
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket + 2 Then
                Return New BallType("Wide") 'Wide
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket + 4 Then
                Return New BallType("Bye") 'Bye
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket + 6 Then
                Return New BallType("Leg Bye") 'Leg Bye
            Else
                Return New BallType("No Ball")
            End If
        Else
            ' Same range and bands as the commentary branch, returning only the result with no
            ' commentary line.
            Dim RandomNumber As Integer = rnd.Next(0, 264 + NewBall + PitchFactor)
            If RandomNumber < Six Then
                Return New BallType(6)
            ElseIf RandomNumber < Six + Four Then
                Return New BallType(4)
            ElseIf RandomNumber < Six + Four + Three Then
                Return New BallType(3)
            ElseIf RandomNumber < Six + Four + Three + Two Then
                Return New BallType(2)
            ElseIf RandomNumber < Six + Four + Three + Two + One Then
                Return New BallType(1)
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot Then
                Return New BallType(0)
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket Then
                Return New BallType("X", "Wicket") 'wicket
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket + 2 Then
                Return New BallType("Wide") 'wide
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket + 4 Then
                Return New BallType("Bye") 'Bye
            ElseIf RandomNumber < Six + Four + Three + Two + One + Dot + Wicket + 6 Then
                Return New BallType("Leg Bye") 'Leg Bye
            Else
                Return New BallType("No Ball") 'No ball
            End If
        End If
    End Function

    ''' <summary>
    ''' Brings in the next batsman in the dismissed striker's slot and puts him on strike. The new
    ''' number is one past the higher of the two batting numbers at the crease: with 0 and 1 in and
    ''' 0 out, it is 1 + 1 = 2; if 3 is later out beside 2, it is 3 + 1 = 4. Over never calls it on
    ''' the tenth wicket.
    ''' </summary>
    Public Sub ResetBatsman(ByVal CrTeam As Team)
        If CurrentBatsman = _CrBatsman1.BattingNum Then
            If _CrBatsman1.BattingNum > _CrBatsman2.BattingNum Then
                CurrentBatsman += 1
            Else
                CurrentBatsman = _CrBatsman2.BattingNum + 1
            End If
            _CrBatsman1 = New Batsman(CurrentBatsman, CrTeam.BatStats.Item(CurrentBatsman).CrName)
        Else
            If _CrBatsman2.BattingNum > _CrBatsman1.BattingNum Then
                CurrentBatsman += 1
            Else
                CurrentBatsman = _CrBatsman1.BattingNum + 1
            End If
            _CrBatsman2 = New Batsman(CurrentBatsman, CrTeam.BatStats.Item(CurrentBatsman).CrName)
        End If
    End Sub

    ''' <summary>
    ''' Seats batting numbers 0 and 1 as the openers; CurrentBatsman starts at 0, so number 0 faces
    ''' first. It must run before Over, which reads both Batsman objects.
    ''' </summary>
    Public Sub Init(ByVal CrTeam As Team)
        _CrBatsman1 = New Batsman(0, CrTeam.BatStats.Item(0).CrName)
        _CrBatsman2 = New Batsman(1, CrTeam.BatStats.Item(1).CrName)
    End Sub
    'Write the Score card Data headers for future reference
    Public Sub LoadScoreCard(ByVal CrTeam As Team, ByVal CrOpposition As Team)
        ' Must run once before any scorecard update or ReturnWicketCount. The eight bowling and
        ' seven batting headers set the row widths those methods step by, so adding a column here
        ' means changing their step sizes and offsets as well.
        _BowlingScoreCard.Add("Name")
        _BowlingScoreCard.Add("Over(s)")
        _BowlingScoreCard.Add("Maiden(s)")
        _BowlingScoreCard.Add("Run(s)")
        _BowlingScoreCard.Add("Wicket(s)")
        _BowlingScoreCard.Add("Economy")
        _BowlingScoreCard.Add("No Balls(s)")
        _BowlingScoreCard.Add("Wide(s)")
        _BattingScoreCard.Add("Name")
        _BattingScoreCard.Add("How Out")
        _BattingScoreCard.Add("Runs")
        _BattingScoreCard.Add("Balls")
        _BattingScoreCard.Add("Four(s)")
        _BattingScoreCard.Add("Six(es)")
        _BattingScoreCard.Add("Strike Rate")
        ' Each batsman row holds the name, "N/A" as how out until a dismissal is written, then
        ' five zeros for runs, balls, fours, sixes and strike rate.
        For Each BatPlayer As Player In CrTeam.BatStats
            _BattingScoreCard.Add(BatPlayer.CrName)
            _BattingScoreCard.Add("N/A")
            For i As Integer = 0 To 4
                _BattingScoreCard.Add(0)
            Next
        Next
        ' Each bowler row holds the name and then seven zeros; rows follow the order of the
        ' Bowlers list, which is the order BowlerNumber indexes.
        For Each Bowler As Bowler In CrOpposition.Bowlers
            _BowlingScoreCard.Add(Bowler.BowlName)
            For i As Integer = 0 To 6
                _BowlingScoreCard.Add(0)
            Next
        Next
        ' The extras block goes last so it does not break the eight-cell stride: it starts on a
        ' multiple of 8, where UpdateBowlingScoreCard finds "Byes" and adds to the cells one after
        ' it (byes) and three after it (leg byes).
        BowlingScoreCard.Add("Byes")
        BowlingScoreCard.Add("0")
        BowlingScoreCard.Add("Leg Byes")
        BowlingScoreCard.Add("0")
    End Sub
    ''' <summary>
    ''' Copies a Batsman's runs, balls, fours and sixes into every row whose name cell equals his
    ''' name, and sets the how-out cell when HowOut is given. Rows are matched by name, so two
    ''' players with the same name would receive the same updates; the strike-rate cell is not
    ''' written here.
    ''' </summary>
    Public Sub UpdateBattingScorecard(ByVal CrBatsman As Batsman, Optional ByVal HowOut As String = "")
        For i As Integer = 0 To _BattingScoreCard.Count - 7 Step 7
            If _BattingScoreCard.Item(i) = CrBatsman.CrName Then
                _BattingScoreCard.Item(i + 2) = CrBatsman.Score
                _BattingScoreCard.Item(i + 3) = CrBatsman.Balls
                _BattingScoreCard.Item(i + 4) = CrBatsman.Fours
                _BattingScoreCard.Item(i + 5) = CrBatsman.Sixes
                If HowOut <> "" Then _BattingScoreCard.Item(i + 1) = HowOut
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the wickets cell of the first bowler row with this name, or an empty string when no
    ''' row matches; Over adds the current over's wickets to it to index the bowler's commentary.
    ''' </summary>
    Public Function ReturnWicketCount(ByVal Bowler As String)
        For i As Integer = 0 To _BowlingScoreCard.Count - 1 Step 8
            If _BowlingScoreCard.Item(i) = Bowler Then Return _BowlingScoreCard.Item(i + 4)
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Adds one over's figures to the bowler's row, and that over's byes and leg byes to the extras
    ''' block. A BallCount of -1 or 6 adds a whole over; any other count adds tenths, so ending on
    ''' the fourth ball turns 7 overs into 7.4. Economy is recomputed from the totals, so 37 runs
    ''' over 7.4 gives 5. An over with no runs charged to the bowler adds a maiden, whether or not
    ''' the over is complete.
    ''' </summary>
    Public Sub UpdateBowlingScoreCard(ByVal CrOver As OverStats, Optional ByVal BallCount As Integer = -1)
        For i As Integer = 0 To _BowlingScoreCard.Count - 1 Step 8
            If _BowlingScoreCard.Item(i) = CrOver.BowlName Then
                If BallCount = -1 Or BallCount = 6 Then
                    _BowlingScoreCard.Item(i + 1) += 1
                Else
                    _BowlingScoreCard.Item(i + 1) += BallCount / 10
                End If
                If CrOver.Runs = 0 Then _BowlingScoreCard.Item(i + 2) += 1
                _BowlingScoreCard.Item(i + 3) += CrOver.Runs
                _BowlingScoreCard.Item(i + 4) += CrOver.Wickets
                _BowlingScoreCard.Item(i + 5) = Math.Round(_BowlingScoreCard.Item(i + 3) / _BowlingScoreCard.Item(i + 1), 2)
                _BowlingScoreCard.Item(i + 6) += CrOver.NoBalls
                _BowlingScoreCard.Item(i + 7) += CrOver.Wides
            ElseIf BowlingScoreCard.Item(i) = "Byes" Then
                BowlingScoreCard.Item(i + 1) += CrOver.Byes
                BowlingScoreCard.Item(i + 3) += CrOver.LegByes
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts wickets before runs, so 3 wickets for 245 gives "3/245", and appends " dec." when
    ''' Declared is True.
    ''' </summary>
    Public Function ReturnScore()
        If _Declared = False Then
            Return _Wickets & "/" & _Score
        Else
            Return _Wickets & "/" & _Score & " dec."
        End If
    End Function


End Class
