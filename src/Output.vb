''' <summary>
''' Sets up a match venue and scores players. Constructing Grounds replaces
''' SharedData.PitchCondition with a pitch type and stores the venue's rain chance. IsOverCast is
''' then called between innings to re-roll the weather; while overcast, PaceFactor and
''' MediumPaceFactor on that shared pitch stay one above base. PlayerRatings does not use venue
''' state: each function scales per-match and average figures into a rating capped at 100.
''' </summary>
Class Grounds
    'Conatins Informaion relating to the specific venue being played at.
    Property Chance As Integer 'Chance of Rain
    ''' <summary>
    ''' Holds a Boolean, written by the constructor and IsOverCast, that records whether the +1 pace
    ''' boost is on the shared pitch.
    ''' </summary>
    Property OverCast As Object 'Decides if it is overcast or not.
    Function IsOverCast() As Boolean
        ' The last boost is undone first, so a run of overcast innings keeps the factors one above
        ' base instead of raising them each innings.
        If OverCast = True Then 'Resets overcast.
            SharedData.PitchCondition.PaceFactor -= 1
            SharedData.PitchCondition.MediumPaceFactor -= 1
        End If
        ' Next(0, 101) yields 0 to 100, so Chance of the 101 values pass: Chance 80 is about 79%,
        ' Chance 10 about 10%, and Chance 0 never passes.
        If SharedData.rnd.Next(0, 101) < Chance Then 'Chance is defined in each ground case
            OverCast = True 'Chance of changing weather conditons inbetween innings
            SharedData.PitchCondition.PaceFactor += 1 'Chraging pitch conditons according to overcase weather
            SharedData.PitchCondition.MediumPaceFactor += 1
            Return True
        End If
        OverCast = False
        Return False
    End Function
    ''' <summary>
    ''' Ground must match a venue string exactly; an unmatched name leaves SharedData.PitchCondition
    ''' unchanged and Chance at 0, so IsOverCast returns False unless Chance is set later.
    ''' </summary>
    Sub New(ByVal Ground As Object)


        'Sets varables to their default values before a new venue is choosen
        OverCast = False

        'This sets the pitch conditions based on whcih ground was chosen
        Select Case Ground
            Case "Random Values" 'As VENUE is a string, we can use a select case to dermin hich ground we are playing on by its name
                Chance = 50
                ' Next(0, 6) returns 0 to 5; 0 falls to Case Else, so Fair comes up 2 times in 6
                ' and each other type 1 in 6.
                Dim PitchChoice As Integer = SharedData.rnd.Next(0, 6)


                Select Case PitchChoice

                    Case 1
                        SharedData.PitchCondition = New PitchConditionData("Bouncy")
                    Case 2
                        SharedData.PitchCondition = New PitchConditionData("Dry")
                    Case 3
                        SharedData.PitchCondition = New PitchConditionData("Fair")
                    Case 4
                        SharedData.PitchCondition = New PitchConditionData("Flat")
                    Case 5
                        SharedData.PitchCondition = New PitchConditionData("Green")
                    Case Else 'Fair used as default pitch
                        SharedData.PitchCondition = New PitchConditionData("Fair")
                End Select
            ' Each named venue pairs one fixed pitch type with a fixed rain chance, replacing the
            ' shared pitch object rather than adjusting it.
            Case "MCG, Melbourne"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 20 'Set the cahnce of rain for the venue
            Case "SCG, Sydney"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 20
            Case "The Oval, London"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 80
            Case "Old Trafford, Manchester"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 80
            Case "Lords, London"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 80
            Case "Adelaide Oval, Adelaide"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 20
            Case "St George's Park, Port Elizabeth"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "Newlands, Cape Town"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "Trent Bridge, Nottingham"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 80
            Case "Headingley, Leeds"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 80
            Case "Edgbaston, Birmingham"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 80
            Case "Kingsmead, Durban"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "The Mecca, Barbados"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "The Basin, Wellington"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 40
            Case "Queen's Park Oval, West Indies"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "Eden Park, Auckland"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 40
            Case "Bina, Jamaica"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "The Gabba, Brisbane"
                SharedData.PitchCondition = New PitchConditionData("Bouncy")
                Chance = 20
            Case "Eden Gardens, Kolkata"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 15
            Case "Chepauk, Chennai"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 15
            Case "Kolta, New Delhi"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 15
            Case "Wanderers, Johannesburg"
                SharedData.PitchCondition = New PitchConditionData("Bouncy")
                Chance = 10
            Case "The WACA, Perth"
                SharedData.PitchCondition = New PitchConditionData("Bouncy")
                Chance = 20
            Case "Chinnaswamy Stadium, Bangalore"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 15
            Case "Wankhede Stadium, Mumbai"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 15
            Case "Antigua Recreation Ground, Antigua and Barbuda"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "SSC, Colombo"
                SharedData.PitchCondition = New PitchConditionData("Flat")
                Chance = 10
            Case "Bellerive Oval, Tasmania"
                SharedData.PitchCondition = New PitchConditionData("Flat")
                Chance = 45
            Case "Seddon Park, Hamilton, New Zealand"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 40
            Case "Premadasa Stadium, Colombo"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 80
            Case "Harare Sports Club, Harare"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 5
            Case "Mohali Stadium, Chandigarh"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 15
            Case "SuperSport Park, Centurion"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "Arnos Vale Stadium, St. Vincent"
                SharedData.PitchCondition = New PitchConditionData("Fair")
                Chance = 10
            Case "Galle International Stadium, Galle"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 10
            Case "Chester-le-Street, Durham"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 80
            Case "Zohur Ahmed Chowdhury Stadium, Chittagong"
                SharedData.PitchCondition = New PitchConditionData("Flat")
                Chance = 5
            Case "Mirpur Stadium, Dhaka"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 5
            Case "University Oval, Otago"
                SharedData.PitchCondition = New PitchConditionData("Green")
                Chance = 40
            Case "Rajiv Gandhi International Cricket Stadium, Hyderabad"
                SharedData.PitchCondition = New PitchConditionData("Dry")
                Chance = 15
            Case "Dubai International Cricket Stadium, Dubai"
                SharedData.PitchCondition = New PitchConditionData("Flat")
                Chance = 10
        End Select

    End Sub

End Class

''' <summary>
''' No function declares a return type, so each returns Object: the whole number 100 when capped,
''' otherwise a Decimal rounded to two places.
''' </summary>
Module PlayerRatings
    'Calculates wicket keeper ratings from catches and stumpings per match
    Function WKRatingCalc(ByVal Catches As Integer, ByVal Stumpings As Integer, ByVal Matches As Integer)
        Dim KeeperRating As Decimal = 0
        ' Matches must be above zero: dividing by 0 gives infinity or NaN, and the conversion to
        ' Decimal throws an OverflowException.
        Dim CatchesPerMatch As Decimal = Catches / Matches 'Catches Modifier
        Dim StumpingsPerMatch As Decimal 'Stumpings Modifier
        'Catch length is 3.4 - Catch average is above 0.7.
        KeeperRating = CatchesPerMatch / 3.4 * 50 'Catches modifier will go up to a maximum of 50
        StumpingsPerMatch = Stumpings / Matches
        ' 0.3 stumpings per match earns the same 50 points as 3.4 catches per match; for example
        ' 1.7 catches and 0.15 stumpings per match give 25 + 25 = 50.
        KeeperRating = KeeperRating + StumpingsPerMatch / 0.3 * 50
        ' Neither term has its own ceiling, so the sum is capped here and returned unrounded.
        If KeeperRating > 100 Then Return 100
        Return Math.Round(KeeperRating, 2)
    End Function
    'Calculates Bowler ratings
    Function BowlRatingCalc(ByVal Matches As String, ByVal BowlAve As String, ByVal Economy As String, ByVal StrikeRate As String, ByVal FiveInnings As String, ByVal TenMatch As String)

        'Bowling Rating
        Dim CalculatedBowlRating As Decimal = 0 '/100
        'https://www.desmos.com/calculator/lanmygoum7
        If Val(BowlAve) > 0 And Val(BowlAve) < 54 Then CalculatedBowlRating = -0.02 * Val(BowlAve) ^ 2 + 60
        'https://www.desmos.com/calculator/xyli8xe2ao
        If Val(Economy) > 0 And Val(Economy) < 5.7 Then CalculatedBowlRating = CalculatedBowlRating + (-3.5 * Val(Economy) + 20)
        'https://www.desmos.com/calculator/pno3w5jrsv
        If Val(StrikeRate) > 0 And Val(StrikeRate) < 70 Then CalculatedBowlRating = CalculatedBowlRating + (-0.000001 * (Val(StrikeRate)) ^ 4 + 25)
        'Calculates how many 5th innigs(and above) they are; 15 Extra rating can be gained from a rating of 1 with 100% ability
        Dim BestFigModifier As Decimal = CDec(Val(FiveInnings) / Val(Matches))
        ' Earlier terms score the average (near 60 as it nears 0, nothing from 54), economy (near
        ' 20, nothing from 5.7) and strike rate (near 25, nothing from 70), each skipped at 0.
        ' Inputs go through Val, so text with no leading number counts as 0.
        CalculatedBowlRating = CalculatedBowlRating + 15 * BestFigModifier
        'Applies a extra 10 ratings to any player that has taken 10 wickets in a match
        Dim TenMatchModifier As Decimal = CDec(Val(TenMatch) / Val(Matches))
        CalculatedBowlRating = CalculatedBowlRating + TenMatchModifier * 10

        ' Example: average 25 gives 47.5, economy 3 gives 9.5, strike rate 50 gives 18.75, 10
        ' five-wicket innings and 2 ten-wicket matches in 40 matches add 3.75 and 0.5, for 80.
        If CalculatedBowlRating < 100 Then Return Math.Round(CalculatedBowlRating, 2) Else Return 100

    End Function
    'Calculates bat rating
    Function BatRatingCalc(ByVal BatAve As String, ByVal StrikeRate As String, ByVal HighScore As String, ByVal Fifties As String, ByVal Centuries As String, ByVal Matches As String)

        'Batting Rating
        Dim CalculatedBatRating As Decimal = 0 '/100
        'https://www.desmos.com/calculator/uxyp4jayhw
        CalculatedBatRating = CDec(8 * Math.Sqrt(Val(BatAve)))
        'Calculates how much rating is gained from strike rate.
        'https://www.desmos.com/calculator/w5k46aflbc
        CalculatedBatRating = CalculatedBatRating + (8 / 57) * Val(StrikeRate)
        'Calculates modifier if strike rate is 0
        If Val(StrikeRate) = 0 Then CalculatedBatRating = CalculatedBatRating / 6 * 6.8
        If HighScore.Contains("*") Then HighScore = HighScore.Replace("*", "")

        ' Earlier terms give 8 times the square root of the average plus 8/57 of the strike rate,
        ' scaled by 6.8/6 when strike rate is 0. The high score adds 3 points per 55 runs, so 110
        ' adds 6.
        CalculatedBatRating = CalculatedBatRating + 3 / 55 * Val(HighScore)
        'Calculates how many Centuries they have scored.
        Dim CenturyModifier As Decimal = CDec(Val(Centuries) / Val(Matches))
        ' Each century per match is worth 40 points (1000/25); 10 centuries in 50 matches add 8.
        ' Matches of 0 makes CDec throw.
        CalculatedBatRating = CalculatedBatRating + (CenturyModifier * 1000) / 25
        'Calculates how many fifties they have scored.
        Dim FiftyModifier As Decimal = CDec(Val(Fifties) / Val(Matches))
        ' Each fifty per match is worth about 14.22 points (640/45); 20 fifties in 50 matches add
        ' about 5.69.
        CalculatedBatRating = CalculatedBatRating + (FiftyModifier * 640) / 45

        ' Example: average 49 (56), strike rate 57 (8), high score 110 (6), plus 8 and 5.69 from
        ' the example centuries and fifties give 83.69.
        If CalculatedBatRating > 100 Then Return 100 Else Return Math.Round(CalculatedBatRating, 2)

    End Function

End Module
