''' <summary>
''' Tracks one batsman's innings: name, batting position, and tallies of runs, balls faced, fours
''' and sixes, each starting at zero.
''' </summary>
Public Class Batsman

    Public Property CrName() As String

    Public Property BattingNum() As Integer

    Public Property Score() As Integer

    Public Property Balls() As Integer

    Public Property Fours() As Integer


    Public Property Sixes() As Integer

    Public Sub New(ByVal BatNum As Integer, ByVal PlayerName As String)
        Me.BattingNum = 0
        Me.Score = 0
        Me.Balls = 0
        Me.Fours = 0
        Me.Sixes = 0
        Me.CrName = PlayerName
        Me.BattingNum = BatNum
    End Sub
End Class
