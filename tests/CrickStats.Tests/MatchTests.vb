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
End Class
