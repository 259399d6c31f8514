' Builds the match screen's team validation and scorecard display for a cricket match held in
' CrMatch. Validate checks a team sheet of eleven player checkboxes plus captain, wicket keeper
' and two opening bowler selections, stopping at the first failure with a message. The eight
' ScoreCardNBatting and ScoreCardNBowling methods use CrMatch.CoinToss and CrMatch.FollowOn to
' pick which team's innings fills the card, then pass its flat score list and fall-of-wicket
' strings to ChangeScoreCard. ChangeScoreCard lays that list out as rows in ScoreGrid. Print and
' save-result actions hand the result labels to CrMatch, and Ctrl+P and Ctrl+S act only while
' their buttons are enabled.
Imports System.Resources
Imports System.Timers
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class MainStat
    Inherits Elysium.Controls.Window

    ''' <summary>
    ''' Returns True only when every rule passes; each failure shows one message and returns False,
    ''' so later rules are not checked.
    ''' </summary>
    Private Function Validate(ByVal List As ListBox, ByVal Captain As ComboBox, ByVal WicketKeeper As ComboBox, ByVal OpeningBowler1 As ComboBox, ByVal OpeningBowler2 As ComboBox)

        ' The list must hold exactly eleven entries, and each is later treated as a CheckBox whose
        ' Content is the player name and whose tick means the player may bowl.
        If List.Items.Count <> 11 Then
            MBox("Team Must Contain Eleven Players", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        ' A blank selection in any of the four combo boxes fails here, before any player
        ' comparisons.
        If Captain.SelectedItem = "" Then
            MBox("Please Select A Captain On Team 1", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        If OpeningBowler1.SelectedItem = "" Then
            MBox("Please Select A Opening Bowler 1 On Team 1", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        If OpeningBowler2.SelectedItem = "" Then
            MBox("Please Select A Opening Bowler 2 On Team 1", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        If WicketKeeper.SelectedItem = "" Then
            MBox("Please Select A Wicket Keeper On Team 1", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        ' The keeper is rejected both as an opener and, in the loop below, as any ticked bowler.
        If WicketKeeper.SelectedItem = OpeningBowler1.SelectedItem Or WicketKeeper.SelectedItem = OpeningBowler2.SelectedItem Then
            MBox("Wicket Keeper Cannot Bowl", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        For Each bx As CheckBox In List.Items
            If bx.Content = WicketKeeper.SelectedItem Then
                If bx.IsChecked = True Then
                    MBox("Wicket Keeper Cannot Bowl", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                    Return False
                End If
            End If
        Next

        ' Openers must be two different players.
        If OpeningBowler1.SelectedItem = OpeningBowler2.SelectedItem Then
            MBox("Player Cannot Open Bowling Twice", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If


        ' Ticking both openers' boxes before counting means they always count toward the limit,
        ' and the ticks stay set on the form even if the count check then fails.
        Dim BowlingOptions As Int16 = 0

        For Each ctrl As CheckBox In List.Items
            If ctrl.Content = OpeningBowler1.SelectedItem Then
                ctrl.IsChecked = True
            End If
            If ctrl.Content = OpeningBowler2.SelectedItem Then
                ctrl.IsChecked = True
            End If

            If ctrl.IsChecked = True Then
                BowlingOptions += 1
            End If
        Next

        ' The ticked count, openers included, must fall between 4 and 7; with two openers and one
        ' other ticked player the count is 3 and the team is rejected.
        If BowlingOptions < 4 Then
            MBox("Must Have At Least 4 Bowlers", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        If BowlingOptions > 7 Then
            MBox("Cannot Have More Then 7 Bowlers", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Batting lists hold seven entries per batsman; bowling lists hold eight per bowler followed
    ''' by a four-entry trailer of extras.
    ''' </summary>
    Private Sub ChangeScoreCard(ByVal Batting As Boolean, ByVal CrInnings As ArrayList, ByVal FallOfWicket As List(Of String))


        ' Old rows are removed first so switching between cards never mixes entries.
        ScoreGrid.Items.Clear()

        lblFoW.Text = "FoW:"

        For Each fall As String In FallOfWicket
            lblFoW.Text += fall & ","
        Next
        ' Drops the trailing comma; with no falls of wicket it drops the colon instead, leaving
        ' "FoW".
        lblFoW.Text = lblFoW.Text.Substring(0, lblFoW.Text.Length - 1)

        If Batting = True Then


            ' Rows start at 1 and each record's cells are placed with Grid attached row and column
            ' values.
            Dim table As Int16 = 1
            ' Entries 0 to 5 of each seven-entry record fill columns 0 to 5; column 6 is computed
            ' below, so entry 6 is shown only as a fallback.
            For i As Integer = 0 To CrInnings.Count - 1 Step 7

                For j As Integer = 0 To 5
                    Dim item As New ListBoxItem
                    item.Content = CrInnings(i + j)

                    Grid.SetRow(item, table)
                    Grid.SetColumn(item, j)

                    ScoreGrid.Items.Add(item)
                Next

                Dim item2 As New ListBoxItem
                ' Val turns the balls-faced entry into a number, so a non-numeric value gives 0
                ' and falls to the stored entry.
                If Microsoft.VisualBasic.Val(CrInnings(i + 3)) > 0 Then
                    ' Strike rate is runs per 100 balls rounded to two places, for example 45 runs
                    ' from 60 balls gives 75.
                    item2.Content = Math.Round(CrInnings(i + 2) / CrInnings(i + 3) * 100, 2)
                Else
                    item2.Content = CrInnings(i + 6)
                End If

                Grid.SetRow(item2, table)
                Grid.SetColumn(item2, 6)
                ScoreGrid.Items.Add(item2)
                table += 1

            Next
        Else


            Dim table As Int16 = 1
            ' Stopping at Count - 5 leaves the last four entries for extras; with 28 entries the
            ' loop visits 0, 8 and 16.
            For i As Integer = 0 To CrInnings.Count - 5 Step 8

                ' A bowler whose second entry is "0" gets no row and does not advance the row
                ' counter.
                If CrInnings(i + 1).ToString = "0" Then

                Else

                    For j As Integer = 0 To 7
                        Dim item As New ListBoxItem
                        item.Content = CrInnings(i + j)

                        Grid.SetRow(item, table)
                        Grid.SetColumn(item, j)
                        ScoreGrid.Items.Add(item)
                    Next

                    table += 1
                End If

            Next

            ' count2 indexes the trailer: byes sit at count2 + 1 and leg byes at count2 + 3, for
            ' example 25 and 27 in a 28-entry list.
            Dim count2 As Integer = CrInnings.Count - 4

            Dim itemOne As New ListBoxItem
            Dim itemBy As New ListBoxItem

            ' The byes label and value are added only when positive; the value goes in column 1
            ' and the label in the default column.
            If CrInnings(count2 + 1) > 0 Then
                itemOne.Content = "Byes"
                itemBy.Content = CrInnings(count2 + 1)

                Grid.SetRow(itemOne, table)
                Grid.SetRow(itemBy, table)
                Grid.SetColumn(itemBy, 1)

                ScoreGrid.Items.Add(itemOne)
                ScoreGrid.Items.Add(itemBy)
            End If
            ' The row advances whether or not byes were shown, so leg byes always sit two rows
            ' after the last bowler.
            table += 1
            Dim itemLegOne As New ListBoxItem
            Dim itemLegBy As New ListBoxItem


            If CrInnings(count2 + 3) > 0 Then
                itemLegOne.Content = "Leg Byes"
                itemLegBy.Content = CrInnings(count2 + 3)

                Grid.SetRow(itemLegOne, table)
                Grid.SetRow(itemLegBy, table)
                Grid.SetColumn(itemLegBy, 1)

                ScoreGrid.Items.Add(itemLegOne)
                ScoreGrid.Items.Add(itemLegBy)

            End If



        End If


    End Sub

    Private Sub ScoreCard1Batting()

        If CrMatch Is Nothing Then Exit Sub

        ' CoinToss 1 or 4 puts Team1's first innings on card 1, and any other value puts Team2's
        ' there; card 2 uses the opposite test.
        If (CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) Then
            ChangeScoreCard(True, CrMatch.Team1.Innings1.BattingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings1.BattingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If
    End Sub

    Private Sub ScoreCard2Batting()
        If CrMatch Is Nothing Then Exit Sub

        If (CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) Then
            ChangeScoreCard(True, CrMatch.Team1.Innings1.BattingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings1.BattingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If

    End Sub

    Private Sub ScoreCard3Batting()
        If CrMatch Is Nothing Then Exit Sub

        ' Card 3 shows Team1's second innings when Team1 batted first without a follow-on, or when
        ' Team2 batted first and FollowOn is True; otherwise it shows Team2's.
        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And CrMatch.FollowOn = True) OrElse _
            ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And CrMatch.FollowOn = False) Then
            ChangeScoreCard(True, CrMatch.Team1.Innings2.BattingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings2.BattingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If
    End Sub

    Private Sub ScoreCard4Batting()
        If CrMatch Is Nothing Then Exit Sub

        ' Card 4 mirrors card 3, so for any CoinToss and FollowOn pair the two cards show
        ' different teams.
        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And CrMatch.FollowOn = False) OrElse _
            ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And CrMatch.FollowOn = True) Then
            ChangeScoreCard(True, CrMatch.Team1.Innings2.BattingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings2.BattingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If

    End Sub


    Private Sub ScoreCard1Bowling()
        If CrMatch Is Nothing Then Exit Sub

        ' Bowling cards pick the same team's innings as the matching batting card but read its
        ' BowlingScoreCard, with that innings' fall of wicket.
        If (CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) Then
            ChangeScoreCard(False, CrMatch.Team1.Innings1.BowlingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings1.BowlingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If
    End Sub

    Private Sub ScoreCard2Bowling()

        If CrMatch Is Nothing Then Exit Sub

        If (CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) Then
            ChangeScoreCard(False, CrMatch.Team1.Innings1.BowlingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings1.BowlingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If

    End Sub

    Private Sub ScoreCard3Bowling()

        If CrMatch Is Nothing Then Exit Sub

        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And CrMatch.FollowOn = True) OrElse _
            ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And CrMatch.FollowOn = False) Then
            ChangeScoreCard(False, CrMatch.Team1.Innings2.BowlingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings2.BowlingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If
    End Sub

    Private Sub ScoreCard4Bowling()

        If CrMatch Is Nothing Then Exit Sub

        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And CrMatch.FollowOn = False) OrElse _
            ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And CrMatch.FollowOn = True) Then
            ChangeScoreCard(False, CrMatch.Team1.Innings2.BowlingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings2.BowlingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If

    End Sub

    ''' <summary>
    ''' Passes the margin, winner, man of the match and the batting and bowling text to
    ''' CrMatch.Print; CrMatch is not checked for Nothing here.
    ''' </summary>
    Private Sub PrintClick()
        CrMatch.Print(lblMargin.Content, lblWinningTeam.Content, lblMoM.Content, BattingData.Text, BowlingData.Text)
    End Sub

    ''' <summary>
    ''' Both KeyDown handlers run on every key press; this one acts only while btnPrint is enabled.
    ''' </summary>
    Private Sub Main_PrintKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If btnPrint.IsEnabled = True Then
            ' P with either Ctrl key gives the same print call as the button.
            If Keyboard.IsKeyDown(Key.P) And Keyboard.IsKeyDown(Key.RightCtrl) Then
                CrMatch.Print(lblMargin.Content, lblWinningTeam.Content, lblMoM.Content, BattingData.Text, BowlingData.Text)
            ElseIf Keyboard.IsKeyDown(Key.P) And Keyboard.IsKeyDown(Key.LeftCtrl) Then
                CrMatch.Print(lblMargin.Content, lblWinningTeam.Content, lblMoM.Content, BattingData.Text, BowlingData.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The result is saved in winner, margin, man-of-match order, unlike the print call's order.
    ''' </summary>
    Private Sub btnSaveResult_Click()
        CrMatch.SaveResult(lblWinningTeam.Content, lblMargin.Content, lblMoM.Content)
    End Sub

    ''' <summary>
    ''' Ctrl+S saves only while btnSaveResult is enabled, matching the button's availability.
    ''' </summary>
    Private Sub Main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If btnSaveResult.IsEnabled = True Then
            If Keyboard.IsKeyDown(Key.S) And Keyboard.IsKeyDown(Key.RightCtrl) Then
                CrMatch.SaveResult(lblWinningTeam.Content, lblMargin.Content, lblMoM.Content)
            ElseIf Keyboard.IsKeyDown(Key.S) And Keyboard.IsKeyDown(Key.LeftCtrl) Then
                CrMatch.SaveResult(lblWinningTeam.Content, lblMargin.Content, lblMoM.Content)
            End If
        End If
    End Sub

End Class
