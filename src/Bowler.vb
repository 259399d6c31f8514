''' <summary>
''' Links a bowler, by name, to a matching Player record and watches recent deliveries for
''' hat-tricks. Each value assigned to LastBall, where "X" counts as a wicket, is checked against
''' the previous two values, may raise one of three hat-trick flags, and then shifts the two-ball
''' history. Each flag reads True once and then clears itself, so a caller should read each flag
''' once per delivery. Commentary returns a random celebration line at exactly five wickets when
''' commentary is on.
''' </summary>
Public Class Bowler

    Public Property Stats As Player

    Public Property BowlName As String

    Public Function Commentary(ByVal Wickets) As String
        If Not CommentaryStatus Then
            Return ""
        Else
            If Wickets = 5 Then
                ' Picks a random line from the BowlingCelebration resource, puts the bowler's name
                ' in place of BOWLER, and trims whitespace left by the split; Next's upper bound
                ' is exclusive, so every line can be chosen.
                Return My.Resources.BowlingCelebration.Split(vbCrLf)(rnd.Next(0, My.Resources.BowlingCelebration.Split(vbCrLf).Length)).Replace("BOWLER",
                                                                                                                   BowlName).Trim
            Else
                Return ""
            End If
        End If
    End Function

    Public Sub New(ByVal BowlerName As String)
        ' Scans LoadUnload.CrArray by name; if nothing matches, Stats stays Nothing, and if
        ' several match, the last one wins.
        For Each CrPlayer As Player In LoadUnload.CrArray
            If CrPlayer.CrName = BowlerName Then
                Stats = CrPlayer
            End If
        Next
        Me.BowlName = BowlerName

    End Sub

    Private _LastBall As String = ""

    Public Property LastBall() As String
        Get
            Return _LastBall
        End Get
        Set(ByVal value As String)
            ' Example: after "X","X", HatTrickBall is set; a third "X" sets HatTrickSuccesfull,
            ' and anything else sets HatTrickunsuccesfull. SecondLastball starts as Nothing, which
            ' VB compares as an empty string, so wickets on the first two balls still count.
            If SecondLastball <> "X" And _LastBall = "X" And value = "X" Then
                _HatTrickBall = True
            ElseIf SecondLastball = "X" And _LastBall = "X" And value = "X" Then
                _HatTrickSuccesfull = True
            ElseIf SecondLastball = "X" And _LastBall = "X" And value <> "X" Then
                _HatTrickunsuccesfull = True
            ElseIf value <> "X" Then
                ' A non-wicket outside a two-wicket streak clears all three flags, dropping any
                ' result that was not read.
                _HatTrickBall = False
                _HatTrickSuccesfull = False
                _HatTrickunsuccesfull = False
            End If
            ' The history shifts only after the checks, because they need the old last and
            ' second-last values.
            Me.SecondLastball = _LastBall
            Me._LastBall = value
        End Set
    End Property

    Private _HatTrickBall As Boolean = False

    Public ReadOnly Property HatTrickBall() As Boolean
        Get
            If _HatTrickBall Then
                _HatTrickBall = False
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private SecondLastball As String

    Private _HatTrickSuccesfull = False

    Public ReadOnly Property HatTrickSuccesfull() As Boolean
        Get
            If _HatTrickSuccesfull = True Then
                _HatTrickSuccesfull = False
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private _HatTrickunsuccesfull = False

    Public ReadOnly Property HatTrickunsuccesfull() As Boolean
        Get
            If _HatTrickunsuccesfull = True Then
                _HatTrickunsuccesfull = False
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property HatTrickBatsman
End Class
