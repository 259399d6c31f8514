Public Class MatchTests
    ''' <summary>
    ''' Innings follow one another until one has a run out, so that each run also shows that a run
    ''' out is not credited to the bowler.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub AnInningsIsBowledOutWithItsScorecardsAddingUp(Commentary As Boolean)
        SharedData.CommentaryStatus = Commentary
        SharedData.rnd = New Random(11)
        Dim RunOuts As Integer = 0
        For Innings As Integer = 1 To 30
            Dim Ground As New Grounds("Lords, London")
            Dim Sides As Team() = InningsSides()
            Dim Batting As Team = Sides(0), Bowlers As Integer = Sides(1).Bowlers.Count
            Dim WicketsAtCheck As Integer = -1
            AddHandler Batting.CheckEnd, Sub() WicketsAtCheck = Batting.Innings1.Wickets
            BowlInnings(Batting, Sides(1))
            With Batting.Innings1
                Assert.Equal(10, .FallOfWickett.Count)
                Assert.Equal(10, WicketsAtCheck)
                Assert.Equal("10/" & .Score, CStr(.ReturnScore))
                Dim Card As ArrayList = .BowlingScoreCard
                Dim Extras As Double = Val(Card(Card.Count - 3)) + Val(Card(Card.Count - 1)) + Total(Card, 8, 6, Bowlers) + Total(Card, 8, 7, Bowlers)
                Assert.Equal(.Score, Total(.BattingScoreCard, 7, 2, 11) + Extras)
                ' Byes and leg byes are not charged to the bowlers.
                Assert.Equal(.Score, Total(Card, 8, 3, Bowlers) + Val(Card(Card.Count - 3)) + Val(Card(Card.Count - 1)))
                Dim CardRunOuts As Integer = Enumerable.Range(1, 11).Count(Function(Row) CStr(.BattingScoreCard(Row * 7 + 1)).StartsWith("Run Out"))
                Assert.Equal(10 - CardRunOuts, Total(Card, 8, 4, Bowlers))
                RunOuts += CardRunOuts
            End With
            If RunOuts > 0 Then Exit For
        Next
        Assert.True(RunOuts > 0)
    End Sub

    <Fact>
    Public Sub WidesComeInTheFirstOversWithCommentaryOff()
        SharedData.CommentaryStatus = False
        SharedData.rnd = New Random(5)
        Dim Wides As Double = 0
        For Innings As Integer = 1 To 8
            Dim Sides As Team() = InningsSides()
            ' The new ball is in use for the first 13 overs.
            BowlInnings(Sides(0), Sides(1), 13)
            Wides += Total(Sides(0).Innings1.BowlingScoreCard, 8, 7, Sides(1).Bowlers.Count)
        Next
        Assert.True(Wides > 0)
    End Sub

    <Fact>
    Public Sub NoBallsComeWhenThePitchHelpsTheSpinners()
        ' Spinners on a dry pitch bowl the new ball at batsmen with a strike rate of 70: the pitch
        ' and the strike rate both widen the wicket band and the draw, so the extras keep their
        ' places, the no ball last.
        SharedData.CommentaryStatus = False
        SharedData.rnd = New Random(7)
        Dim Pitch As PitchConditionData = SharedData.PitchCondition
        SharedData.PitchCondition = New PitchConditionData("Dry")
        Dim NoBalls As Double = 0
        For Innings As Integer = 1 To 30
            Dim Batting As New Team, Bowling As New Team
            For Number As Integer = 1 To 11
                Dim Spinner As New Player("Spinner " & Number & ",NZL,40,70,8,154,False,2500,5000,40.32,12,5,0,0,300,10,70,3,0,300,60,900,30,30,1800,3,60,5/40,7/90,1,0,20,0,05/11/1980,,01/01/2002,01/01/2010,LH,H")
                Batting.BatStats.Add(Spinner)
                Bowling.BatStats.Add(Spinner)
                If Number <= 4 Then Bowling.Bowlers.Add(New Bowler(Spinner.CrName) With {.Stats = Spinner})
            Next
            Batting.Innings1.LoadScoreCard(Batting, Bowling)
            Batting.BatsmanInit(Batting)
            Dim Bowled As String = BowlInnings(Batting, Bowling, 13).ToString
            Dim Card As ArrayList = Batting.Innings1.BowlingScoreCard
            NoBalls += Total(Card, 8, 6, 4)
            ' A no ball, like a wide, is bowled again, so each over has six balls besides them.
            Assert.Equal(CInt(13 * 6 + Total(Card, 8, 6, 4) + Total(Card, 8, 7, 4)), Text.RegularExpressions.Regex.Matches(Bowled, vbCrLf & "Ball ").Count)
        Next
        SharedData.PitchCondition = Pitch
        Assert.True(NoBalls > 0)
    End Sub

    ''' <summary>
    ''' Stumps comes once the day's overs are bowled, on the second day as on the first.
    ''' </summary>
    <Fact>
    Public Sub EachDayBowlsAllItsOvers()
        SharedData.CommentaryStatus = False
        SharedData.rnd = New Random(3)
        Dim Match As Match = NewMatch(1)
        ' The first day's length is still 0 here, so the first call brings stumps and bowls the
        ' first over of day 2.
        Match.OverCount = 0
        Match.SimOver(SingleOver:=False)
        Dim Overs As Integer = 1, DayLength As Integer
        While Match.DayCount = 2 And Overs <= 96
            DayLength = Match.OverCount
            Match.SimOver(SingleOver:=False)
            If Match.DayCount = 2 Then Overs += 1
        End While
        Assert.Equal(DayLength, Overs)
    End Sub

    ''' <summary>
    ''' Two bowlers take five wickets on different cards, and two batsmen make the same score in
    ''' different innings. The summary picks the bowler who gave fewer runs, or, with a hundred,
    ''' the batsman who faced fewer balls.
    ''' </summary>
    <Theory>
    <InlineData(90)>
    <InlineData(120)>
    Public Sub TiesAcrossScorecardsGoToFewerRunsOrBalls(TopScore As Integer)
        Dim Match As Match = NewMatch(1)
        Dim First As Innings = Match.Team1.Innings1, Second As Innings = Match.Team2.Innings1
        First.BowlingScoreCard(8 + 3) = 80 : First.BowlingScoreCard(8 + 4) = 5
        Second.BowlingScoreCard(8 + 3) = 40 : Second.BowlingScoreCard(8 + 4) = 5
        First.BattingScoreCard(7 + 2) = TopScore : First.BattingScoreCard(7 + 3) = 150
        Second.BattingScoreCard(7 + 2) = TopScore : Second.BattingScoreCard(7 + 3) = 100
        Dim MoM As String = Nothing
        AddHandler Match.SummaryLoaded, Sub(Man, Batting, Bowling) MoM = Man
        Match.LoadSummary()
        Assert.Equal(CStr(If(TopScore < 100, Second.BowlingScoreCard(8), Second.BattingScoreCard(7))), MoM)
    End Sub

    ''' <summary>
    ''' Team 1 led by 350 on first innings. Ended on day 1, the lead has Team 1 bat again, and day 2
    ''' coming during that innings changes nothing; ended on day 2, it enforces the follow-on.
    ''' </summary>
    <Fact>
    Public Sub TheFollowOnIsDecidedAsTheSecondInningsEnds()
        SharedData.CommentaryStatus = False
        SharedData.rnd = New Random(2)
        For Each BattingAgain As Boolean In {True, False}
            Dim Match As Match = NewMatch(1)
            AllOut(Match.Team1.Innings1, 400)
            AllOut(Match.Team2.Innings1, 50)
            Match.Team2.Innings1.InningsFinished = BattingAgain
            Match.TotalWickets = 20
            Match.DayCount = 2
            Match.SimOver(SingleOver:=False)
            Assert.Equal(Not BattingAgain, Match.FollowOn)
            Assert.Equal(If(BattingAgain, 1, 0), Match.Team1.Innings2.InningsOvers)
            Assert.Equal(If(BattingAgain, 0, 1), Match.Team2.Innings2.InningsOvers)
        Next
    End Sub

    ''' <summary>
    ''' The side that followed on bowls the other out short of the target in the last innings, and
    ''' is the only winner reported, by runs.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub ASideThatFollowedOnAndBowledLastWinsByRuns(CoinToss As Integer)
        Dim Match As Match = NewMatch(CoinToss)
        Match.FollowOn = True
        Dim First As Team = If(CoinToss = 1, Match.Team1, Match.Team2)
        Dim Second As Team = If(CoinToss = 1, Match.Team2, Match.Team1)
        AllOut(First.Innings1, 400)
        AllOut(Second.Innings1, 100)
        AllOut(Second.Innings2, 350)
        AllOut(First.Innings2, 40)
        Match.TotalWickets = 40
        Dim Results As New List(Of String)
        AddHandler Match.MatchFinished, Sub(Margin, Winner) Results.Add(Winner & ": " & Margin)
        Match.SimOver(SingleOver:=False)
        Assert.Equal({If(CoinToss = 1, "Team 2", "Team 1") & ": 10 Runs"}, Results)
    End Sub
End Class
