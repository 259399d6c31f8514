' Checks a team selection before play, fills ScoreGrid with one innings' batting or bowling card,
' and prints or saves the match result. Validate reads a ListBox of player CheckBoxes and four
' ComboBoxes, ticks the opening bowlers' boxes, and stops at the first problem with a message box.
' The eight ScoreCard methods read the shared CrMatch and use its CoinToss and FollowOn to pick
' which team's innings fills a given innings slot. They pass that innings' flat card list and
' fall-of-wicket list to ChangeScoreCard. Printing and saving run from a button method or from
' Ctrl+P and Ctrl+S, but the keys work only while btnPrint or btnSaveResult is enabled.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls

Partial Public Class Main
    Inherits System.Windows.Window

#Region "Score Card"
    ''' <summary>
    ''' Returns False after the first failed check and True when every check passes; with no As
    ''' clause the result is an Object. It changes the list as it runs, because the opening bowlers'
    ''' boxes are ticked before the count is checked, and they stay ticked even when the count check
    ''' then fails.
    ''' </summary>
    Private Function Validate(ByVal List As ListBox, ByVal Captain As ComboBox, ByVal WicketKeeper As ComboBox, ByVal OpeningBowler1 As ComboBox, ByVal OpeningBowler2 As ComboBox)
        'Checks For Errors
        If List.Items.Count <> 11 Then
            MBox("Team Must Contain Eleven Players", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        ' A ComboBox with nothing selected gives Nothing, which VB compares equal to an empty
        ' string, so an unselected box also fails these checks.
        If Captain.SelectedItem = "" Then
            MBox("Please Select A Captain On Team 1", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        If OpeningBowler1.SelectedItem = "" Then
            MBox("Please Select A Opening Bowler 1 On Team 1", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        If OpeningBowler2.SelectedItem = "" Then
            MBox("Please Select A Opening Bowler 2 On Team 1", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        If WicketKeeper.SelectedItem = "" Then
            MBox("Please Select A Wicket Keeper On Team 1", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        ' The keeper's CheckBox is found by name. This check sees only the bowlers the user
        ' ticked, because the openers are not ticked until the loop below.
        Dim KeeperTicked As Boolean = False
        For Each ctrl As CheckBox In List.Items
            If ctrl.Content = WicketKeeper.SelectedItem And ctrl.IsChecked = True Then KeeperTicked = True
        Next
        If WicketKeeper.SelectedItem = OpeningBowler1.SelectedItem _
            Or WicketKeeper.SelectedItem = OpeningBowler2.SelectedItem _
            Or KeeperTicked Then
            MBox("Wicket Keeper Cannot Bowl", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        If OpeningBowler1.SelectedItem = OpeningBowler2.SelectedItem Then
            MBox("Player Cannot Open Bowling Twice", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        'Counts The Number Of Bowlers
        Dim NumofBowler As Short = 0

        ' Ticking and counting happen in the same pass, so an opener the user left unticked still
        ' counts: two unticked openers plus two other ticked players gives 4 and passes, while
        ' nine ticked players gives 9 and fails the upper limit of 7.
        For Each ctrl As CheckBox In List.Items
            'Checks OpeningBowler1
            If ctrl.Content = OpeningBowler1.SelectedItem Then
                ctrl.IsChecked = True
            End If
            'Checks OpeningBowler2
            If ctrl.Content = OpeningBowler2.SelectedItem Then
                ctrl.IsChecked = True
            End If
            If ctrl.IsChecked = True Then NumofBowler += 1
        Next

        If NumofBowler < 4 Then
            MBox("Must Have At Least 4 Bowlers", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        ElseIf NumofBowler > 7 Then
            MBox("Cannot Have More Then 7 Bowlers", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Return False
        End If

        'No More Problems
        Return True
    End Function

    ''' <summary>
    ''' Fills ScoreGrid from a flat list holding seven values per batsman or eight per bowler,
    ''' the bowlers followed by a four-cell Byes and Leg Byes row.
    ''' </summary>
    Private Sub ChangeScoreCard(ByVal Batting As Boolean, ByVal CrInnings As System.Collections.ArrayList, ByVal FallOfWicket As Generic.List(Of String))
        ' Every call clears the grid first, so each call replaces the whole card rather than
        ' adding to it.
        ScoreGrid.Items.Clear()

        lblFoW.Text = "FoW:"
        For Each wicket In FallOfWicket
            lblFoW.Text &= wicket & ","
        Next
        ' Removes the trailing comma: wickets "1-10" and "2-25" give "FoW:1-10,2-25". With no
        ' wickets, this removes the colon instead and leaves "FoW".
        lblFoW.Text = lblFoW.Text.Substring(0, lblFoW.Text.Length - 1)

        If Batting Then
            Dim Row As Short = 1

            ' Each batsman takes seven entries starting at a. Entries a to a+5 go straight into
            ' columns 0 to 5, and column 6 is computed below, so the list length must be a
            ' multiple of seven or CrInnings(a + i) runs past the end.
            For a = 0 To CrInnings.Count - 1 Step 7
                For i = 0 To 5
                    Dim CrBowlingTxt = New ListBoxItem
                    CrBowlingTxt.Content = CrInnings(a + i)
                    Grid.SetRow(CrBowlingTxt, Row)
                    Grid.SetColumn(CrBowlingTxt, i)

                    ScoreGrid.Items.Add(CrBowlingTxt)
                Next

                Dim CrBowlingTxt2 = New ListBoxItem

                ' Column 6 shows entry a+2 divided by entry a+3, times 100, rounded to two places;
                ' 45 and 60 give 75. When a+3 is zero or not numeric, Val gives 0 and the seventh
                ' entry is shown unchanged, which avoids dividing by zero.
                If Val(CrInnings(a + 3)) > 0 Then
                    CrBowlingTxt2.Content = Math.Round((CrInnings(a + 2) / CrInnings(a + 3)) * 100, 2)
                Else
                    CrBowlingTxt2.Content = CrInnings(a + 6)
                End If
                Grid.SetRow(CrBowlingTxt2, Row)
                Grid.SetColumn(CrBowlingTxt2, 6)

                ScoreGrid.Items.Add(CrBowlingTxt2)

                Row += 1
            Next
        Else
            Dim Row As Short = 1

            ' The last four cells are the Byes and Leg Byes row, which is left out.
            For a = 0 To CrInnings.Count - 5 Step 8
                ' A bowler whose second entry is "0" is skipped. Row is not advanced for that
                ' bowler, so the rows that follow leave no gap.
                If CrInnings(a + 1).ToString = "0" Then Continue For
                For i = 0 To 7
                    Dim CrBowlingTxt = New ListBoxItem
                    CrBowlingTxt.Content = CrInnings(a + i)
                    Grid.SetRow(CrBowlingTxt, Row)
                    Grid.SetColumn(CrBowlingTxt, i)

                    ScoreGrid.Items.Add(CrBowlingTxt)
                Next

                Row += 1
            Next
        End If
    End Sub

    Private Sub ScoreCard1Batting()
        If CrMatch Is Nothing Then Exit Sub

        ' CoinToss 1 or 4 puts Team1 in the first innings slot, and 2 or 3 puts Team2 there.
        ' ScoreCard2 uses the reverse mapping, so slots 1 and 2 always show different teams.
        If CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4 Then
            ChangeScoreCard(True, CrMatch.Team1.Innings1.BattingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings1.BattingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If
    End Sub
    Private Sub ScoreCard2Batting()
        If CrMatch Is Nothing Then Exit Sub

        If CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3 Then
            ChangeScoreCard(True, CrMatch.Team1.Innings1.BattingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings1.BattingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If
    End Sub
    Private Sub ScoreCard3Batting()
        If CrMatch Is Nothing Then Exit Sub

        ' Slot 3 holds the second innings of whichever team did not bat second. Follow-on swaps
        ' it: with CoinToss 1 and FollowOn True, slot 1 is Team1, slot 2 is Team2, slot 3 is Team2
        ' again, and slot 4 is Team1. ScoreCard4 uses the exact complement of this test.
        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And CrMatch.FollowOn) OrElse ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And Not CrMatch.FollowOn) Then
            ChangeScoreCard(True, CrMatch.Team1.Innings2.BattingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings2.BattingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If
    End Sub
    Private Sub ScoreCard4Batting()
        If CrMatch Is Nothing Then Exit Sub

        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And Not CrMatch.FollowOn) OrElse ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And CrMatch.FollowOn) Then
            ChangeScoreCard(True, CrMatch.Team1.Innings2.BattingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(True, CrMatch.Team2.Innings2.BattingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If
    End Sub
    ''' <summary>
    ''' The bowling methods pick the same team's innings object as the matching batting methods, so
    ''' the FoW label shown with a bowling card comes from that same innings.
    ''' </summary>
    Private Sub ScoreCard1Bowling()
        If CrMatch Is Nothing Then Exit Sub

        If CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4 Then
            ChangeScoreCard(False, CrMatch.Team1.Innings1.BowlingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings1.BowlingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If
    End Sub
    Private Sub ScoreCard2Bowling()
        If CrMatch Is Nothing Then Exit Sub

        If CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3 Then
            ChangeScoreCard(False, CrMatch.Team1.Innings1.BowlingScoreCard, CrMatch.Team1.Innings1.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings1.BowlingScoreCard, CrMatch.Team2.Innings1.FallOfWickett)
        End If
    End Sub
    Private Sub ScoreCard3Bowling()
        If CrMatch Is Nothing Then Exit Sub

        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And CrMatch.FollowOn) OrElse ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And Not CrMatch.FollowOn) Then
            ChangeScoreCard(False, CrMatch.Team1.Innings2.BowlingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings2.BowlingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If
    End Sub
    Private Sub ScoreCard4Bowling()
        If CrMatch Is Nothing Then Exit Sub

        If ((CrMatch.CoinToss = 2 Or CrMatch.CoinToss = 3) And Not CrMatch.FollowOn) OrElse ((CrMatch.CoinToss = 1 Or CrMatch.CoinToss = 4) And CrMatch.FollowOn) Then
            ChangeScoreCard(False, CrMatch.Team1.Innings2.BowlingScoreCard, CrMatch.Team1.Innings2.FallOfWickett)
        Else
            ChangeScoreCard(False, CrMatch.Team2.Innings2.BowlingScoreCard, CrMatch.Team2.Innings2.FallOfWickett)
        End If
    End Sub
#End Region

#Region "Print Scorecard & Match Result"

    Private Sub PrintClick()
        CrMatch.Print(lblMargin.Content, lblWinningTeam.Content, lblMoM.Content, BattingData.Text, BowlingData.Text)
    End Sub
    ''' <summary>
    ''' Main_KeyDown also handles Me.KeyDown, so both handlers run on every key press, and each one
    ''' acts only on its own letter.
    ''' </summary>
    Private Sub Main_PrintKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If Not btnPrint.IsEnabled Then Exit Sub

        ' This reads the live keyboard state instead of e.Key, so P with either Ctrl key held
        ' triggers the print no matter which key raised the event.
        If Keyboard.IsKeyDown(Key.P) And Keyboard.IsKeyDown(Key.RightCtrl) Then
            CrMatch.Print(lblMargin.Content, lblWinningTeam.Content, lblMoM.Content, BattingData.Text, BowlingData.Text)
        ElseIf Keyboard.IsKeyDown(Key.P) And Keyboard.IsKeyDown(Key.LeftCtrl) Then
            CrMatch.Print(lblMargin.Content, lblWinningTeam.Content, lblMoM.Content, BattingData.Text, BowlingData.Text)
        End If
    End Sub

    Private Sub btnSaveResult_Click()
        ' SaveResult takes the winning team before the margin, while Print takes the margin first;
        ' keep each call's order matched to its method.
        CrMatch.SaveResult(lblWinningTeam.Content, lblMargin.Content, lblMoM.Content)
    End Sub
    Private Sub Main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If Not btnSaveResult.IsEnabled Then Exit Sub

        If Keyboard.IsKeyDown(Key.S) And Keyboard.IsKeyDown(Key.RightCtrl) Then
            CrMatch.SaveResult(lblWinningTeam.Content, lblMargin.Content, lblMoM.Content)
        ElseIf Keyboard.IsKeyDown(Key.S) And Keyboard.IsKeyDown(Key.LeftCtrl) Then
            CrMatch.SaveResult(lblWinningTeam.Content, lblMargin.Content, lblMoM.Content)
        End If
    End Sub
#End Region

End Class
