''' <summary>
''' Accumulates one player's batting totals across innings: the constructor records the first
''' innings and each Update call adds another, so runs, fours, sixes, balls and dismissals are
''' running sums while HighScore keeps the largest single-innings score. A score of 100 or more
''' counts only toward Hundreds, and 50 to 99 only toward Fifties, so an innings of 120 adds one
''' hundred and no fifty. OutCount rises only when notOut is False. CompareTo weighs the other
''' object's runs against this one's, so sorting puts the highest run total first; it casts obj
''' directly, so a value of another type throws. Equality is reference identity, = and &lt;&gt; both
''' return False whenever either side is Nothing, and &gt; and &lt; compare Runs.
''' </summary>
Public Class BattingSummaryStats
    Implements IComparable

    Public ReadOnly Property PlayerName As String
    Public ReadOnly Property Runs As Integer
    Public ReadOnly Property HighScore As Integer
    Public ReadOnly Property Fours As Integer
    Public ReadOnly Property Sixes As Integer
    Public ReadOnly Property OutCount As Integer
    Public ReadOnly Property HighScoreOut As Boolean
    Public ReadOnly Property Balls As Integer
    Public ReadOnly Property Fifties As Integer
    Public ReadOnly Property Hundreds As Integer

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim Stats As BattingSummaryStats = obj
        Return Stats.Runs.CompareTo(Me.Runs)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return MyBase.Equals(obj)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

    Public Shared Operator =(stats1 As BattingSummaryStats, stats2 As BattingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, Object.Equals(stats1, stats2))
    End Operator

    Public Shared Operator <>(stats1 As BattingSummaryStats, stats2 As BattingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, Not stats1 = stats2)
    End Operator

    Public Shared Operator >(stats1 As BattingSummaryStats, stats2 As BattingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, stats1.Runs > stats2.Runs)
    End Operator

    Public Shared Operator <(stats1 As BattingSummaryStats, stats2 As BattingSummaryStats) As Boolean
        Return If(stats1 Is Nothing Or stats2 Is Nothing, False, stats1.Runs < stats2.Runs)
    End Operator

    Public Sub New(ByVal name As String, ByVal runs As Integer, ByVal fours As Integer, ByVal sixes As Integer, ByVal notOut As Boolean, ByVal balls As Integer)
        _PlayerName = name
        _Runs = runs
        _HighScore = runs
        _Fours = fours
        _Sixes = sixes
        _Balls = balls
        If Not notOut Then _OutCount += 1
        If runs >= 100 Then
            _Hundreds = 1
        ElseIf runs >= 50 Then
            _Fifties = 1
        End If
    End Sub

    Public Sub Update(ByVal runs As Integer, ByVal fours As Integer, ByVal sixes As Integer, ByVal notOut As Boolean, ByVal balls As Integer)
        _Runs += runs
        If runs > _HighScore Then
            _HighScore = runs
            _HighScoreOut = notOut
        End If
        _Fours += fours
        _Sixes += sixes
        _Balls += balls
        If Not notOut Then _OutCount += 1
        If runs >= 100 Then
            _Hundreds += 1
        ElseIf runs >= 50 Then
            _Fifties += 1
        End If
    End Sub
End Class
