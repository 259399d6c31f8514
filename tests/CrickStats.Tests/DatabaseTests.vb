''' <summary>
''' Checks that the embedded resources load into the shapes the rest of the program relies on. The
''' first test loads the players, then compares the raw resource lines, the full player list, the
''' ten per-country lists, the birthday list and each rating; it finishes by parsing one
''' hand-written line. The second test walks every other resource and checks that it splits on
''' carriage returns into non-blank pieces.
''' </summary>
Public Class DatabaseTests
    <Fact>
    Public Sub TheDatabaseLoadsAPlayerForEveryLine()
        LoadPlayers()
        ' The Players resource is split on line feeds, and each line must yield exactly one entry
        ' in CrArray.
        Dim Lines As String() = CrickStats.My.Resources.Resources.Players.Split(Chr(10))
        Assert.Equal(Lines, LoadUnload.CrText)
        Assert.Equal(Lines.Length, LoadUnload.CrArray.Count)
        Dim Countries = {LoadUnload.CrAu, LoadUnload.CrEN, LoadUnload.CrIn, LoadUnload.CrWI, LoadUnload.CrSA, LoadUnload.CrPK, LoadUnload.CrNZ, LoadUnload.CrBG, LoadUnload.CrSL, LoadUnload.CrZW}
        ' The ten country lists must together hold as many players as CrArray, and each list must
        ' be non-empty and hold a single country.
        Assert.Equal(LoadUnload.CrArray.Count, Countries.Sum(Function(Country) Country.Count))
        For Each Country In Countries
            Assert.NotEmpty(Country)
            Assert.All(Country, Sub(P) Assert.Equal(Country(0).CrCountry, P.CrCountry))
        Next
        ' A birth of 05/11/1980 counts when today is day 5 of month 11; birth fields without a
        ' slash are skipped.
        Dim Today = LoadUnload.CrArray.Where(Function(P) P.CrBirth.Contains("/") AndAlso P.CrBirth.Split("/"c)(0) = Now.Day And P.CrBirth.Split("/"c)(1) = Now.Month)
        Assert.Equal(Today.ToList, LoadUnload.CrBr)
        For Each P As Player In LoadUnload.CrArray
            For Each Rating As String In {P.CrBatRate, P.CrBowlRate, P.CrFieldRate}
                ' Each rating is a string that must convert to a number from 0 to 100 inclusive.
                Assert.InRange(CDbl(Rating), 0, 100)
            Next
        Next

        ' Coded fields are expanded into display text: the country code, the batting hand and the
        ' bowling code, and the high score gains an asterisk.
        Dim Line As New Player("A Left Hander,NZL,40,70,8,154,False,2500,5000,40.32,12,5,0,0,300,10,50,3,0,300,60,900,30,30,1800,3,60,5/40,7/90,1,0,20,0,05/11/1980,,01/01/2002,01/01/2010,LH,H ")
        Assert.Equal("New Zealand", Line.CrCountry)
        Assert.Equal("Left Handed", Line.CrBatting)
        Assert.Equal("Left Arm Orthodox", Line.CrBowling)
        Assert.Equal("154*", Line.CrHighScore)
    End Sub

    <Fact>
    Public Sub EveryCommentarySplitsOnCarriageReturnsIntoItsLines()
        ' The resource set is read for the invariant culture, so every entry is enumerated.
        Dim Resources = CrickStats.My.Resources.Resources.ResourceManager.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, True)
        Dim Names As New List(Of String)
        For Each Entry As DictionaryEntry In Resources
            ' Players is the player table rather than commentary, so it is left out of both the
            ' checks and the count.
            If Entry.Key = "Players" Then Continue For
            Names.Add(Entry.Key)
            ' Every piece after the first must start with a line feed, so the entries are
            ' separated by CR LF pairs.
            Dim Lines As String() = CStr(Entry.Value).Split(Chr(13))
            Assert.True(Lines.Length > 1, Entry.Key)
            Assert.All(Lines.Skip(1), Sub(Piece) Assert.StartsWith(vbLf, Piece))
            Assert.All(Lines, Sub(Piece) Assert.NotEqual("", Piece.Trim))
            If Entry.Key = "CelebrationCommentary" Then Assert.Equal(48, Lines.Length)
        Next
        ' There are 29 commentary resources besides Players.
        Assert.Equal(29, Names.Count)
    End Sub
End Class
