' The tests share the program's module state, so they run one at a time.

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the players once, and builds the two sides of an innings the way Match.New sets them up.
''' </summary>
Module Sides
    Public Sub LoadPlayers()
        If LoadUnload.conint = 0 Then LoadUnload.GetInternalPlayers()
    End Sub

    ''' <summary>
    ''' England bat against Australia: each XI has its keeper (most stumpings) and four bowlers
    ''' (most wickets), the two best of them opening.
    ''' </summary>
    Public Function InningsSides() As Team()
        LoadPlayers()
        Dim Batting As New Team, Bowling As New Team
        PickEleven(Batting, LoadUnload.CrEN)
        Dim Keeper As String = PickEleven(Bowling, LoadUnload.CrAu)
        With Batting.Innings1
            .BattingScoreCard.AddRange({"Name", "How Out", "Runs", "Balls", "Four(s)", "Six(es)", "Strike Rate"})
            For Each Batsman As Player In Batting.BatStats
                .BattingScoreCard.AddRange({Batsman.CrName, "N/A", 0, 0, 0, 0, 0})
            Next
            .BowlingScoreCard.AddRange({"Name", "Over(s)", "Maiden(s)", "Run(s)", "Wicket(s)", "Economy", "No Balls(s)", "Wide(s)"})
            For Each Bowler As Bowler In Bowling.Bowlers
                .BowlingScoreCard.AddRange({Bowler.BowlName, 0, 0, 0, 0, 0, 0, 0})
            Next
            .BowlingScoreCard.AddRange({"Byes", "0", "Leg Byes", "0"})
        End With
        Batting.WicketKeeper = Keeper
        Batting.WicketKeeperRating = LoadUnload.CrArray.First(Function(P) P.CrName = Keeper).CrFieldRate
        Batting.BatsmanInit(Batting)
        Return {Batting, Bowling}
    End Function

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
    ''' the overs run out.
    ''' </summary>
    Public Sub BowlInnings(Batting As Team, Bowling As Team, Optional Overs As Integer = 500)
        Dim Main As New Text.StringBuilder, HighLights As New Text.StringBuilder
        Dim TotalWickets, Lead As Integer
        Dim MatchDone As Boolean = False
        For Over As Integer = 1 To Overs
            If Batting.Innings1.Wickets = 10 Then Exit For
            Batting.Innings1.Over(Batting, Bowling, Main, HighLights, TotalWickets, Lead, MatchDone)
        Next
    End Sub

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
