''' <summary>
''' Chooses a random dismissal when a wicket falls and records three strings: a dismissal code, a
''' commentary text, and a scorecard shorthand naming the bowler and any fielder. The constructor
''' draws a number and maps its ranges to dismissal kinds. With commentary on, it picks a random
''' line from the resource text for that kind and puts real names in place of the placeholders.
''' Otherwise it stores only "Wicket!". All three values are written through SetProperties.
''' </summary>
Public Class WicketType
    Public Property Commentary As String

    Private _WicketType As String

    Public Property Dismissal As String
        Get
            Return _WicketType
        End Get
        Set(ByVal value As String)
            _WicketType = value
        End Set
    End Property

    Public Property Shorthand As String

    Public Sub New(ByVal WicketKeeper As String, ByVal opposition As List(Of Player), ByVal bowler As String, ByVal BowlerType As String)
        ' Next(1, 17) yields 1 to 16. In the commentary branch the weights are bowled 4/16, lbw
        ' 5/16, fielder catch 3/16, and one each for keeper catch, caught-and-bowled,
        ' stumped-or-bowled and run out.
        Dim Draw = SharedData.rnd.Next(1, 17)
        ' Each commentary text is "Wicket!", a line break, and one randomly chosen trimmed line
        ' from the matching resource.
        If CommentaryStatus Then
            Select Case Draw
                Case 1, 2, 3, 4
                    Dim str() As String
                    ' Any bowler type other than "Fast" draws from the spin line pool.
                    If BowlerType = "Fast" Then
                        str = My.Resources.BowledCommentary.Split(vbCrLf)
                    Else
                        str = My.Resources.BowledSpin.Split(vbCrLf)
                    End If
                    SetProperties("bowled", "Wicket!" & vbCrLf & str(rnd.Next(0, str.Length)).Trim, " b. " & bowler.Trim)
                Case 5, 6, 7, 8, 9
                    Dim str() As String
                    If BowlerType = "Fast" Then
                        str = My.Resources.LBWCommentary.Split(vbCrLf)
                    Else
                        str = My.Resources.LBWSpinCommentary.Split(vbCrLf)
                    End If
                    SetProperties("lbw", "Wicket!" & vbCrLf & str(rnd.Next(0, str.Length)).Trim, " lbw. " & bowler.Trim)
                Case 10, 11, 12
                    ' The fielder is drawn from opposition indexes 0 to 10, so the list needs at
                    ' least 11 players. The draw repeats until the name differs from both the
                    ' bowler and the wicketkeeper.
                    Dim fielder As String = opposition(rnd.Next(0, 11)).CrName
                    Do While fielder = bowler Or fielder = WicketKeeper
                        fielder = opposition(rnd.Next(0, 11)).CrName
                    Loop
                    Dim str() As String = My.Resources.CatchFieldCommentary.Split(vbCrLf)
                    Dim strCommentary As String = str(rnd.Next(0, str.Length)).Replace("FIELDER", fielder).Trim
                    ' Example: fielder F and bowler B give the shorthand " c. F, b. B". The
                    ' bowled, lbw and fielder-catch forms start with a space; the other forms do
                    ' not.
                    SetProperties("caughtfield", "Wicket!" & vbCrLf & strCommentary, " c. " & fielder & ", b. " & bowler.Trim)
                Case 13
                    Dim str() As String = My.Resources.WicketKepperCatchCommentary.Split(vbCrLf)
                    Dim strCommentary As String = str(rnd.Next(0, str.Length)).Replace("WICKETKEEPER", WicketKeeper).Trim
                    SetProperties("caughtwk", "Wicket!" & vbCrLf & strCommentary, " c. " & WicketKeeper & ", b. " & bowler.Trim)
                Case 14
                    Dim str() As String = My.Resources.C_BCommentary.Split(vbCrLf)
                    Dim strCommentary As String = str(rnd.Next(0, str.Length)).Replace("BOWLER", bowler).Trim
                    SetProperties("caughtbowler", "Wicket!" & vbCrLf & strCommentary, "c & b " & bowler.Trim)
                Case 15
                    ' A stumping needs BowlerType "Spin"; for any other type draw 15 becomes
                    ' bowled, using the fast-bowler line pool.
                    If BowlerType = "Spin" Then
                        Dim str() As String = My.Resources.StumpedCommentary.Split(vbCrLf)
                        Dim strCommentary As String = str(rnd.Next(0, str.Length)).Replace("WICKETKEEPER", WicketKeeper).Trim
                        SetProperties("stumped", "Wicket!" & vbCrLf & strCommentary, "st. " & WicketKeeper & ", b. " & bowler.Trim)
                    Else
                        Dim str() As String = My.Resources.BowledCommentary.Split(vbCrLf)
                        SetProperties("bowled", "Wicket!" & vbCrLf & str(rnd.Next(0, str.Length)).Trim, " b. " & bowler.Trim)
                    End If
                Case 16
                    Dim str() As String = My.Resources.RunOutCommentary.Split(vbCrLf)
                    ' The run-out credit goes to any of the first 11 opposition players, bowler
                    ' and keeper included, because no redraw happens here.
                    SetProperties("runout", "Wicket!" & vbCrLf & str(rnd.Next(0, str.Length)).Trim, "Run Out by " & opposition(rnd.Next(0, 11)).CrName)
            End Select
        Else
            ' Without commentary, each draw maps straight to a dismissal code, the plain text
            ' "Wicket!" and the shorthand, with no resource lookups. Here draw 15 is always
            ' stumped, whatever the bowler type.
            Select Case Draw
                Case 1, 2, 3, 4
                    SetProperties("bowled", "Wicket!", " b. " & bowler)
                Case 5, 6, 7, 8, 9
                    SetProperties("lbw", "Wicket!", " lbw. " & bowler)
                Case 10, 11, 12
                    Dim fielder As String = opposition(rnd.Next(0, 11)).CrName
                    Do While fielder = bowler Or fielder = WicketKeeper
                        fielder = opposition(rnd.Next(0, 11)).CrName
                    Loop
                    SetProperties("caughtfield", "Wicket!", " c. " & fielder & ", b. " & bowler)
                Case 13
                    SetProperties("caughtwk", "Wicket!", " c. " & WicketKeeper & ", b. " & bowler)
                Case 14
                    SetProperties("caughtbowler", "Wicket!", "c & b " & bowler)
                Case 15
                    SetProperties("stumped", "Wicket!", "st. " & WicketKeeper & ", b. " & bowler)
                Case 16
                    SetProperties("runout", "Wicket!", "Run Out by " & opposition(rnd.Next(0, 11)).CrName)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes the backing fields of Commentary, Dismissal and Shorthand in one step. Because it is
    ''' public, any caller can also replace all three values after construction.
    ''' </summary>
    Public Sub SetProperties(ByVal Dismissal As String, ByVal Commentary As String, ByVal Shorthand As String)
        Me._Commentary = Commentary
        Me._WicketType = Dismissal
        Me._Shorthand = Shorthand
    End Sub
End Class
