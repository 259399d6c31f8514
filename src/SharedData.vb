''' <summary>
''' Shared globals: one Random, current pitch (Fair by default), commentary flag, team name.
''' </summary>
Module SharedData
    Public rnd As New Random()
    Public PitchCondition As New PitchConditionData("Fair")
    Public CommentaryStatus As Boolean
    Public TeamName As String
End Module
