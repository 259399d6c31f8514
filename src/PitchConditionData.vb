''' <summary>
''' Turns a pitch condition name into bowling adjustments for pace, spin and medium pace, and keeps
''' the name in Type.
''' </summary>
Public Class PitchConditionData
    Public Property PaceFactor() As Integer

    Public Property SpinFactor() As Integer

    Public Property MediumPaceFactor() As Integer

    Public Property Type() As String

    Public Sub New(ByVal Condition As String)
        PaceFactor = 0
        SpinFactor = 0
        MediumPaceFactor = 0
        ' A name that matches no case leaves all three factors at zero. Example: "Dry" gives spin
        ' +2, medium pace +1 and pace 0.
        Select Case Condition
            Case "Bouncy"
                PaceFactor = 2
            Case "Dry"
                SpinFactor = 2
                MediumPaceFactor = 1
            ' Fair is the neutral pitch, so its factors stay at zero.
            Case "Fair"

            ' Flat is the only condition that penalises every bowling style.
            Case "Flat"
                PaceFactor = -2
                SpinFactor = -2
                MediumPaceFactor = -2
            Case "Green"
                MediumPaceFactor = 2
        End Select
        Me.Type = Condition
    End Sub
End Class
