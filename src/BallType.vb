''' <summary>
''' Holds one delivery's result and optional commentary text, both set by the constructor.
''' </summary>
Public Class BallType
    Public Property Result As String

    Public Property Commentary As String

    Public Sub New(ByVal Score, Optional ByVal Text = "")
        _Result = Score
        _Commentary = Text
    End Sub
End Class
