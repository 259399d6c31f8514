''' <summary>
''' Accumulates one over's totals for the named bowler: runs, wickets, and each kind of extra
''' (no-balls, wides, byes, leg byes), all zeroed at construction.
''' </summary>
Public Class OverStats

    Public Property BowlName() As String

    Public Property Runs() As Integer

    Public Property Wickets() As Integer


    Public Property NoBalls() As Integer

    Public Property Wides() As Integer

    Public Property Byes() As Integer


    Public Property LegByes() As Integer


    Public Sub New(ByVal Bowler As String)
        Me.Runs = 0
        Me.Wickets = 0
        Me.NoBalls = 0
        Me.Wides = 0
        Me.Byes = 0
        Me.LegByes = 0
        Me.BowlName = Bowler
    End Sub

End Class
