''' <summary>
''' Holds two team name strings and a Series reference as properties.
''' </summary>
Public Class GameMode

    Property Team1 As String

    Property Team2 As String

    Property Series As [Series]

    Sub Clear()


    End Sub


End Class
