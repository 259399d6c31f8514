''' <summary>
''' Holds one player's record as strings, built from a single comma-separated line whose fields are
''' read by fixed position. The constructor copies fields into properties, passes the country,
''' batting and bowling fields through lookup functions, and marks the high score from a flag field.
''' It then derives three rating properties from values it has just stored. Every property is
''' declared as a string, so any numeric handling is left to the rating functions and callers.
''' </summary>
Public Class Player

    Public Property CrName As String
    Public Property CrCountry As String
    Public Property CrTestMatch As String
    Public Property CrBirth As String
    Public Property CrDeath As String
    Public Property CrFirstTest As String
    Public Property CrLastTest As String
    Public Property CrBatting As String
    Public Property CrBowling As String

    Public Property CrInnings As String
    Public Property CrNotOut As String
    Public Property CrHighScore As String
    Public Property CrBatRuns As String
    Public Property CrBallsFaced As String
    Public Property CrBatAve As String
    Public Property CrFifty As String
    Public Property CrHundred As String
    Public Property CrTwoHundred As String
    Public Property CrThreeHundred As String
    Public Property CrFours As String
    Public Property CrSixes As String
    Public Property CrBatStrikeRate As String
    Public Property CrDucks As String
    Public Property CrPairs As String

    Public Property CrOvers As String
    Public Property CrMaidens As String
    Public Property CrRuns As String
    Public Property CrWickets As String
    Public Property CrAverage As String
    Public Property CrBallsBowled As String
    Public Property CrEconomy As String
    Public Property CrBowlStrikeRate As String
    Public Property CrBBI As String
    Public Property CrBBM As String
    Public Property CrFiveWickets As String
    Public Property CrTenWickets As String

    Public Property CrCatches As String
    Public Property CrStumpings As String

    Public Property CrBatRate As String
    Public Property CrBowlRate As String
    Public Property CrFieldRate As String

    Public Sub New(Data As String)

        ' Fields are positional: the line needs at least 39 values (indices 0 to 38) or indexing
        ' throws, and a comma inside any value would shift every later index.
        Dim Splitter = Data.Split(","c)

        CrName = Splitter(0)
        CrCountry = ReturnCountryCode(Splitter(1))
        CrTestMatch = Splitter(2)
        ' Birth, death and first and last test come from the tail of the line (33 to 36), after
        ' the statistics block, so the column order differs from the property order.
        CrBirth = Splitter(33)
        CrDeath = Splitter(34)
        CrFirstTest = Splitter(35)
        CrLastTest = Splitter(36)
        CrBatting = ReturnBattingCode(Splitter(37))
        ' Only index 38 is trimmed before lookup, so surrounding whitespace, such as a trailing
        ' line break on the last field, does not reach ReturnBowlingCode.
        CrBowling = ReturnBowlingCode(Splitter(38).Trim)

        CrInnings = Splitter(3)
        CrNotOut = Splitter(4)
        CrHighScore = Splitter(5)
        ' CBool must parse index 6 (for example "True", "False" or a number) or it throws; when it
        ' gives False, a high score of "120" becomes "120*".
        If Not CBool(Splitter(6)) Then CrHighScore += "*"
        CrBatRuns = Splitter(7)
        CrBallsFaced = Splitter(8)
        CrBatAve = Splitter(9)
        CrFifty = Splitter(10)
        CrHundred = Splitter(11)
        CrTwoHundred = Splitter(12)
        CrThreeHundred = Splitter(13)
        CrFours = Splitter(14)
        CrSixes = Splitter(15)
        CrBatStrikeRate = Splitter(16)
        CrDucks = Splitter(17)
        CrPairs = Splitter(18)

        CrOvers = Splitter(19)
        CrMaidens = Splitter(20)
        CrRuns = Splitter(21)
        CrWickets = Splitter(22)
        CrAverage = Splitter(23)
        CrBallsBowled = Splitter(24)
        CrEconomy = Splitter(25)
        CrBowlStrikeRate = Splitter(26)
        CrBBI = Splitter(27)
        CrBBM = Splitter(28)
        CrFiveWickets = Splitter(29)
        CrTenWickets = Splitter(30)

        CrCatches = Splitter(31)
        CrStumpings = Splitter(32)

        ' Ratings run last because they read properties assigned above; the batting rating
        ' receives the high score including any appended asterisk.
        CrBowlRate = BowlRatingCalc(CrTestMatch, CrAverage, CrEconomy, CrBowlStrikeRate, CrFiveWickets, CrTenWickets)
        CrBatRate = BatRatingCalc(CrBatAve, CrBatStrikeRate, CrHighScore, CrFifty, CrHundred, CrTestMatch)
        CrFieldRate = WKRatingCalc(CrCatches, CrStumpings, CrTestMatch)

    End Sub

End Class
