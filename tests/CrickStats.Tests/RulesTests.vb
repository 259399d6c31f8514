''' <summary>
''' Exercises the rules objects: the dismissal that WicketType draws and its scorecard shorthand,
''' the hat-trick flags that Bowler derives from successive LastBall values, the factors of each
''' pitch type, and how Grounds sets the shared pitch and overcast state. It also checks how
''' Innings.UpdateBowlingScoreCard records full and part overs. The tests set the shared SharedData
''' fields (rnd, CommentaryStatus, PitchCondition) before building objects, because those objects
''' read that state.
''' </summary>
Public Class RulesTests
    <Fact>
    Public Sub EachDismissalHasItsScorecardNotation()
        LoadPlayers()
        ' The fixed seed makes the 400 draws repeatable, so the count of dismissal kinds is
        ' stable.
        SharedData.rnd = New Random(3)
        Dim Fielders As List(Of Player) = LoadUnload.CrAu.Take(11).ToList
        ' The keeper and the bowler are both in the fielder list, so the fielded-catch case must
        ' show that neither of them is picked.
        Dim Keeper As String = Fielders(0).CrName, Bowler As String = Fielders(10).CrName
        For Each Commentary As Boolean In {False, True}
            SharedData.CommentaryStatus = Commentary
            ' With commentary on, only a spinner has a batsman stumped; a fast bowler bowls him.
            Dim BowlerType As String = If(Commentary, "Fast", "Spin")
            ' Collects the distinct dismissal names seen across all draws.
            Dim Kinds As New HashSet(Of String)
            For Draw As Integer = 1 To 400
                Dim Wicket As New WicketType(Keeper, Fielders, Bowler, BowlerType)
                Kinds.Add(Wicket.Dismissal)
                Select Case Wicket.Dismissal
                    Case "bowled"
                        Assert.Equal(" b. " & Bowler, Wicket.Shorthand)
                    Case "lbw"
                        Assert.Equal(" lbw. " & Bowler, Wicket.Shorthand)
                    Case "caughtfield"
                        ' The fielder's name sits between the four-character " c. " prefix and the
                        ' first comma, so " c. A, b. B" yields "A".
                        Dim Fielder As String = Wicket.Shorthand.Substring(4, Wicket.Shorthand.IndexOf(","c) - 4)
                        Assert.Equal(" c. " & Fielder & ", b. " & Bowler, Wicket.Shorthand)
                        Assert.Contains(Fielders, Function(P) P.CrName = Fielder)
                        Assert.NotEqual(Bowler, Fielder)
                        Assert.NotEqual(Keeper, Fielder)
                    Case "caughtwk"
                        Assert.Equal(" c. " & Keeper & ", b. " & Bowler, Wicket.Shorthand)
                    Case "caughtbowler"
                        ' Caught-and-bowled and stumped notations have no leading space, unlike
                        ' the others.
                        Assert.Equal("c & b " & Bowler, Wicket.Shorthand)
                    Case "stumped"
                        Assert.Equal("st. " & Keeper & ", b. " & Bowler, Wicket.Shorthand)
                    Case "runout"
                        Assert.Contains(Fielders, Function(P) Wicket.Shorthand = "Run Out by " & P.CrName)
                End Select
            Next
            ' Seven kinds appear with a spinner and six with a fast bowler, and the missing one is
            ' stumped.
            Assert.Equal(If(Commentary, 6, 7), Kinds.Count)
            Assert.Equal(Not Commentary, Kinds.Contains("stumped"))
        Next
    End Sub

    <Fact>
    Public Sub HatTrickFlagsFollowARunOfBalls()
        Dim Taker As New Bowler("Taker")
        Taker.LastBall = "X"
        ' One "X" is not yet a hat-trick chance.
        Assert.False(Taker.HatTrickBall)
        Taker.LastBall = "X"
        ' HatTrickBall reads true right after a second consecutive "X", and false on the next
        ' check with no ball in between.
        Assert.True(Taker.HatTrickBall)
        Assert.False(Taker.HatTrickBall)
        Taker.LastBall = "X"
        ' A third consecutive "X" completes the hat-trick.
        Assert.True(Taker.HatTrickSuccesfull)
        Assert.False(Taker.HatTrickunsuccesfull)

        Dim Misser As New Bowler("Misser")
        Misser.LastBall = "X"
        Misser.LastBall = "X"
        Misser.LastBall = "4"
        ' A non-"X" ball after two wickets marks the hat-trick as missed.
        Assert.True(Misser.HatTrickunsuccesfull)
        Assert.False(Misser.HatTrickSuccesfull)
        Misser.LastBall = "0"
        ' A further ball clears both the chance and the missed flag.
        Assert.False(Misser.HatTrickBall)
        Assert.False(Misser.HatTrickunsuccesfull)
    End Sub

    <Fact>
    Public Sub PitchesAndGroundsSetTheBowlingFactors()
        ' Each tuple holds a pitch name with its expected pace, spin and medium-pace factors.
        For Each Expected In {("Bouncy", 2, 0, 0), ("Dry", 0, 2, 1), ("Fair", 0, 0, 0), ("Flat", -2, -2, -2), ("Green", 0, 0, 2), ("Sticky", 0, 0, 0)}
            Dim Condition As New PitchConditionData(Expected.Item1)
            Assert.Equal(Expected.Item1, Condition.Type)
            Assert.Equal((Expected.Item2, Expected.Item3, Expected.Item4), (Condition.PaceFactor, Condition.SpinFactor, Condition.MediumPaceFactor))
        Next

        ' Building a known ground replaces SharedData.PitchCondition; the Gabba sets a Bouncy
        ' pitch with a chance of 20.
        Dim Gabba As New Grounds("The Gabba, Brisbane")
        Assert.Equal("Bouncy", SharedData.PitchCondition.Type)
        Assert.Equal(20, Gabba.Chance)
        Dim Pitch As PitchConditionData = SharedData.PitchCondition
        Dim Unknown As New Grounds("Nowhere")
        ' An unknown ground leaves the existing pitch instance in place, with a chance of 0 and no
        ' overcast skies.
        Assert.Same(Pitch, SharedData.PitchCondition)
        Assert.Equal(0, Unknown.Chance)
        Assert.False(Unknown.IsOverCast)
        ' Overcast skies add one to pace and medium pace however often they are rolled, and
        ' clearing skies take it off again.
        Gabba.Chance = 101
        Assert.True(Gabba.IsOverCast)
        Assert.True(Gabba.IsOverCast)
        ' The Bouncy factors of pace 2 and medium pace 0 become 3 and 1, raised once despite two
        ' overcast readings.
        Assert.Equal((3, 1), (Pitch.PaceFactor, Pitch.MediumPaceFactor))
        Gabba.Chance = 0
        Assert.False(Gabba.IsOverCast)
        Assert.Equal((2, 0), (Pitch.PaceFactor, Pitch.MediumPaceFactor))
    End Sub

    <Fact>
    Public Sub TheBowlingCardCountsFullAndPartOvers()
        Dim Innings As New Innings
        ' The header row is eight columns wide; the one bowler row occupies indices 8 to 15,
        ' followed by Byes and Leg Byes with their values at 17 and 19.
        Innings.BowlingScoreCard.AddRange({"Name", "Over(s)", "Maiden(s)", "Run(s)", "Wicket(s)", "Economy", "No Balls(s)", "Wide(s)", "Bowler", 0, 0, 0, 0, 0, 0, 0, "Byes", "0", "Leg Byes", "0"})
        Innings.UpdateBowlingScoreCard(New OverStats("Bowler") With {.Runs = 6, .Wides = 1, .NoBalls = 1, .Byes = 2, .LegByes = 1})
        Innings.UpdateBowlingScoreCard(New OverStats("Bowler") With {.Wickets = 1}, 3)
        Dim Card As ArrayList = Innings.BowlingScoreCard
        ' A full over plus a part over of 3 balls is written 1.3.
        Assert.Equal(1.3, CDbl(Card(9)), 5)
        Assert.Equal({1, 6, 1}, {CInt(Card(10)), CInt(Card(11)), CInt(Card(12))})
        ' Economy divides the runs by that figure: 6 / 1.3 rounds to 4.62.
        Assert.Equal(Math.Round(6 / 1.3, 2), CDbl(Card(13)))
        ' Wides and no balls go to the bowler's columns 14 and 15, while byes and leg byes go to
        ' the innings totals at 17 and 19.
        Assert.Equal({1, 1, 2, 1}, {CInt(Card(14)), CInt(Card(15)), CInt(Card(17)), CInt(Card(19))})
        Assert.Equal(1, CInt(Innings.ReturnWicketCount("Bowler")))
    End Sub
End Class
