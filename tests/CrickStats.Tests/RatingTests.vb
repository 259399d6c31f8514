Public Class RatingTests
    <Fact>
    Public Sub RatingsFollowTheirFormulasAndStopAt100()
        ' Average 49 gives 56, strike rate 57 adds 8, a high score of 110 adds 6, 10 hundreds in
        ' 50 Tests add 8 and 15 fifties add 4.27.
        Assert.Equal(82.27D, CDec(BatRatingCalc("49", "57", "110*", "15", "10", "50")))
        ' Average 25 gives 47.5, economy 3 adds 9.5, strike rate 50 adds 18.75, five-wicket hauls
        ' in half the Tests add 7.5 and one ten-wicket match in 50 adds 0.2.
        Assert.Equal(83.45D, CDec(BowlRatingCalc("50", "25", "3", "50", "25", "1")))
        ' 1.7 catches and 0.15 stumpings a Test are worth 25 each.
        Assert.Equal(50D, CDec(WKRatingCalc(170, 15, 100)))
        Assert.Equal(100, BatRatingCalc("99", "80", "400", "20", "30", "10"))
        Assert.Equal(100, BowlRatingCalc("10", "10", "2", "30", "10", "5"))
        Assert.Equal(100, WKRatingCalc(400, 50, 100))
    End Sub

    <Fact>
    Public Sub ABatsmanWithNoBowlingFiguresHasNoBowlingRating()
        Dim Batsman As New Player("Only A Batsman,AUS,50,90,10,150,True,4000,7000,50,20,10,0,0,400,20,57.1,5,0,-,-,-,-,-,-,-,-,-,-,-,-,30,0,01/01/1970,,01/01/1990,01/01/2000,RH,")
        Assert.Equal("0", Batsman.CrBowlRate)
    End Sub
End Class
