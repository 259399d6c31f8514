''' <summary>
''' Holds a side's players and its two innings, and re-raises either innings' CheckEnd as the team's
''' own CheckEnd, so listeners subscribe once.
''' </summary>
Public Class Team

#Region "Player Info"

    Public Property Bowlers As New List(Of Bowler)
    Public Property BatStats As New List(Of Player)
    Public Property WicketKeeper As String
    Public Property WicketKeeperRating As String
    Public Property Captain As String

#End Region

#Region "Innings"

    Public Property Innings1 As New Innings

    Public Property Innings2 As New Innings

    Public Event CheckEnd()
    ''' <summary>
    ''' Handlers attach to the Innings objects present at construction; an Innings later assigned
    ''' through the property setter is not wired.
    ''' </summary>
    Sub New()
        AddHandler Innings1.CheckEnd, AddressOf Check
        AddHandler Innings2.CheckEnd, AddressOf Check
    End Sub
    Sub BatsmanInit(CrTeam As Team)
        _Innings1.Init(CrTeam)
        _Innings2.Init(CrTeam)
    End Sub
#End Region
    Sub Check()
        RaiseEvent CheckEnd()
    End Sub

End Class
