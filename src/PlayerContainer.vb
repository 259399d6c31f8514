' Loads every player from an embedded text resource on construction and indexes them by name, as a
' list of all names, and by country; later queries only read these indexes.
Imports CrickStats.My.Resources

Public Class PlayerContainer
    Private Players As New Dictionary(Of String, Player)
    Private _PlayerCountries As New Dictionary(Of String, ObjectModel.Collection(Of String))
    Private ReadOnly Property _PlayerNames As New ObjectModel.Collection(Of String)

    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA1801:ReviewUnusedParameters", MessageId:="playerFile")>
    Public Sub New(ByVal playerFile As String)
        ' The playerFile argument is not read; each line-feed-separated resource line becomes one
        ' Player, and a repeated name makes Dictionary.Add throw.
        For Each line As String In Resources.Players.Split(Convert.ToChar(10))
            Dim player As New Player(line)
            Players.Add(player.CrName, player)
            _PlayerNames.Add(player.CrName)
            If Not _PlayerCountries.ContainsKey(player.CrCountry) Then
                _PlayerCountries(player.CrCountry) = New ObjectModel.Collection(Of String)
            End If
            _PlayerCountries(player.CrCountry).Add(player.CrName)
        Next
    End Sub

    ''' <summary>
    ''' Throws KeyNotFoundException for an unknown name; call PlayerExists first.
    ''' </summary>
    Public Function ReturnPlayer(ByVal playerName As String) As Player
        Return Players.Item(playerName)
    End Function

    Public Function PlayerExists(ByVal playerName As String) As Boolean
        If Players.ContainsKey(playerName) Then
            Return True
        End If
        Return False
    End Function

    Public Function GetPlayersWithBirthday(ByVal day As Integer, ByVal month As Integer) As ObjectModel.Collection(Of String)
        Dim names As New ObjectModel.Collection(Of String)
        For Each player As Player In Players.Values
            If player.CrBirth.Contains("/") Then
                ' The first two slash-separated parts are read as day then month; CInt throws if
                ' either is not numeric.
                Dim splitBirth As String() = player.CrBirth.Split("/")
                If CInt(splitBirth(0)) = day And CInt(splitBirth(1)) = month Then
                    names.Add(player.CrName)
                End If
            End If
        Next
        Return names
    End Function

    Public Function GetPlayersForCountry(ByVal countryName As String) As ObjectModel.Collection(Of String)
        ' Returns the stored collection itself, not a copy; an unknown country throws
        ' KeyNotFoundException.
        Return If(countryName = "All Countries", _PlayerNames, _PlayerCountries(countryName))
    End Function
End Class
