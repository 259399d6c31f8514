' The tests share the program's module state, so they run one at a time.

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the players once, and builds the two sides of an innings the way Match.New sets them up.
''' </summary>
Module Sides
    Public Sub LoadPlayers()
        If LoadUnload.PlayersLoaded = 0 Then LoadUnload.GetInternalPlayers()
    End Sub

    ''' <summary>
    ''' England bat against Australia: each XI has its keeper (most stumpings) and four bowlers
    ''' (most wickets), the two best of them opening. Both sides are set up for both innings, each
    ''' holding the other side's keeper as Match.New does.
    ''' </summary>
    Public Function InningsSides() As Team()
        LoadPlayers()
        Dim Batting As New Team, Bowling As New Team
        Bowling.WicketKeeper = PickEleven(Batting, LoadUnload.CrEN)
        Batting.WicketKeeper = PickEleven(Bowling, LoadUnload.CrAu)
        For Each Side As Team In {Batting, Bowling}
            Dim Opposition As Team = If(Side Is Batting, Bowling, Batting)
            Side.WicketKeeperRating = LoadUnload.CrArray.First(Function(P) P.CrName = Side.WicketKeeper).CrFieldRate
            Side.Innings1.LoadScoreCard(Side, Opposition)
            Side.Innings2.LoadScoreCard(Side, Opposition)
            Side.BatsmanInit(Side)
        Next
        Return {Batting, Bowling}
    End Function

    ''' <summary>
    ''' A match between the sides of InningsSides, England as Team 1, as Match.New leaves it after
    ''' the toss, whose message boxes need WPF.
    ''' </summary>
    Public Function NewMatch(CoinToss As Integer) As Match
        Dim Sides As Team() = InningsSides()
        Dim Match As Match = Runtime.CompilerServices.RuntimeHelpers.GetUninitializedObject(GetType(Match))
        Match.Team1 = Sides(0)
        Match.Team2 = Sides(1)
        Match.CoinToss = CoinToss
        Match.DayCount = 1
        Match.OverCount = 1
        Match.Main = New Text.StringBuilder
        Match.HighLights = New Text.StringBuilder
        GetType(Match).GetField("GroundData", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Match, New Grounds("Lords, London"))
        Return Match
    End Function

    ''' <summary>
    ''' Ends an innings all out for the score, as the match finds it once the next one has begun.
    ''' </summary>
    Public Sub AllOut(Innings As Innings, Score As Integer)
        Innings.Score = Score
        Innings.Wickets = 10
        Innings.InningsFinished = True
    End Sub

    Private Function PickEleven(Side As Team, Country As List(Of Player)) As String
        Dim Keeper As Player = Country.OrderByDescending(Function(P) Val(P.CrStumpings)).First
        Dim Bowlers As List(Of Player) = Country.Where(Function(P) P IsNot Keeper AndAlso P.CrBowling IsNot Nothing).OrderByDescending(Function(P) Val(P.CrWickets)).Take(4).ToList
        Side.BatStats.AddRange(Country.Where(Function(P) Not Bowlers.Contains(P)).Take(7))
        Side.BatStats.AddRange(Bowlers)
        For Each Bowler As Player In Bowlers
            Side.Bowlers.Add(New Bowler(Bowler.CrName))
        Next
        Return Keeper.CrName
    End Function

    ''' <summary>
    ''' Bowls the batting side's first innings as Team1BatFirst does, until ten wickets fall or
    ''' the overs run out, and returns its ball-by-ball text.
    ''' </summary>
    Public Function BowlInnings(Batting As Team, Bowling As Team, Optional Overs As Integer = 500) As Text.StringBuilder
        Dim Main As New Text.StringBuilder, HighLights As New Text.StringBuilder
        Dim TotalWickets, Lead As Integer
        Dim MatchDone As Boolean = False
        For Over As Integer = 1 To Overs
            If Batting.Innings1.Wickets = 10 Then Exit For
            Batting.Innings1.Over(Batting, Bowling, Main, HighLights, TotalWickets, Lead, MatchDone)
        Next
        Return Main
    End Function

    ''' <summary>
    ''' Adds up one column over the player rows of a scorecard, past its title row.
    ''' </summary>
    Public Function Total(Card As ArrayList, Width As Integer, Column As Integer, Rows As Integer) As Double
        Dim Sum As Double = 0
        For Row As Integer = 1 To Rows
            Sum += Val(Card(Row * Width + Column))
        Next
        Return Sum
    End Function
End Module
