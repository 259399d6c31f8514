' Shared program-wide state: team names, two rating tallies, a brush list, and the player
' container built from a resource, plus helpers to fill the brushes and pick the top-rated name.
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Media

Module Load
    Public Team1Name, Team2Name As String
    Public SeriesTeam1Rating As New Dictionary(Of String, Integer)
    Public SeriesTeam2Rating As New Dictionary(Of String, Integer)

    Public CrColours As New List(Of SolidColorBrush)

    Public Players As New PlayerContainer(My.Resources.Players)

    Public Sub LoadColours()
        'PROPER WAY TO GET COLORS USING REFLECTION:
        Dim pInfoList As PropertyInfo() = GetType(Brushes).GetProperties(BindingFlags.Public Or BindingFlags.Static)
        For Each pInfo As PropertyInfo In pInfoList
            ' Each call appends every public static brush again, so calling it twice leaves
            ' duplicates.
            CrColours.Add(DirectCast(pInfo.GetValue(Nothing, Nothing), SolidColorBrush))
        Next pInfo
    End Sub

    Public Function Max(ByVal Dict As Dictionary(Of String, Integer)) As String
        Dim crMax As Integer = 0
        Dim crName As String = ""
        For Each kvp As KeyValuePair(Of String, Integer) In Dict
            ' Strict greater-than keeps the first key enumerated on ties; an empty dictionary, or
            ' one whose values are all zero or negative, returns an empty name.
            If kvp.Value > crMax Then
                crMax = kvp.Value
                crName = kvp.Key
            End If
        Next
        Return crName
    End Function
End Module
