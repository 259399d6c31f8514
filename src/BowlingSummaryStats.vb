''' <summary>
''' Accumulates one player's bowling totals across innings, starting from the constructor's first
''' innings and adding each later one through Update. MaxWickets and MaxRuns hold best figures: more
''' wickets replace them outright, and an equal wicket count keeps the lower runs, so 3 for 40
''' followed by 3 for 25 leaves 3 for 25. FiveWickets counts innings with five or more wickets.
''' Overs use cricket notation where the fraction counts balls out of six, so after each Update a
''' fraction of .6 or above gains 0.4 to carry into the next over: 3.4 plus 2.3 gives 5.7, which
''' becomes 6.1. CompareTo puts the higher wicket total first, equality is reference identity, and
''' the comparison operators return False when either side is Nothing.
''' </summary>
Public Class BowlingSummaryStats
    Implements IComparable

    Public Property PlayerName As String
    Public Property Wickets As Integer
    Public Property Maidens As Integer
    Public Property Overs As Decimal
    Public Property Runs As Integer
    Public Property MaxRuns As Integer
    Public Property MaxWickets As Integer
    Public Property FiveWickets As Integer = 0

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim Stats As BowlingSummaryStats = obj
        Return Stats.Wickets.CompareTo(Me.Wickets)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return MyBase.Equals(obj)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

    Public Shared Operator =(stats1 As BowlingSummaryStats, stats2 As BowlingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, Object.Equals(stats1, stats2))
    End Operator

    Public Shared Operator <>(stats1 As BowlingSummaryStats, stats2 As BowlingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, Not stats1 = stats2)
    End Operator

    Public Shared Operator >(stats1 As BowlingSummaryStats, stats2 As BowlingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, stats1.Wickets > stats2.Wickets)
    End Operator

    Public Shared Operator <(stats1 As BowlingSummaryStats, stats2 As BowlingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, stats1.Wickets < stats2.Wickets)
    End Operator

    Public Sub New(ByVal name As String, ByVal wickets As Integer, ByVal maidens As Integer, ByVal overs As Decimal, ByVal runs As Integer)
        PlayerName = name
        Me.Wickets = wickets
        Me.Maidens = maidens
        Me.Overs = overs
        Me.Runs = runs
        MaxRuns = runs
        MaxWickets = wickets
        If Me.Wickets >= 5 Then FiveWickets = 1
    End Sub

    Public Sub Update(ByVal wickets As Integer, ByVal maidens As Integer, ByVal overs As Decimal, ByVal runs As Integer)
        Me.Wickets += wickets
        Me.Maidens += maidens
        Me.Overs += overs
        Me.Runs += runs
        If wickets > MaxWickets Then
            MaxWickets = wickets
            MaxRuns = runs
        ElseIf wickets = MaxWickets Then
            If MaxRuns > runs Then
                MaxRuns = runs
            End If
        End If
        If wickets >= 5 Then FiveWickets += 1
        Me.Overs = RoundOvers(Me.Overs)
    End Sub

    Private Shared Function RoundOvers(ByVal over As Decimal) As Decimal
        If over Mod 1 >= 0.6 Then
            Return over + 0.4D
        Else
            Return over
        End If
    End Function

End Class
