' Routes each user action on the MainStat window to a parameterless routine of the same partial
' class. The two team panels have mirrored controls (suffix 1 or 2, or prefix T1 or T2), and each
' control calls its own team's routine. The scorecard buttons choose batting or bowling for
' innings one to four, and a timer tick reloads the team. No handler passes sender or event data
' on, so each routine must read what it needs from the window's own controls and fields. The
' Handles clauses bind to the controls' WithEvents fields generated from the window's markup, so
' renaming a control there means renaming it here too.
Imports TaskDialogInterop
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports Elysium

Partial Public Class MainStat
    Inherits Elysium.Controls.Window

#Region "Event Handlers"
    ''' <summary>
    ''' Runs again at every interval while commandtmr is enabled, so LoadTeam is called repeatedly
    ''' rather than once.
    ''' </summary>
    Private Sub commandtmr_Tick(sender As Object, e As EventArgs) Handles commandtmr.Tick
        LoadTeam()
    End Sub

    ''' <summary>
    ''' Calculate is the only work this click does, and it reads its inputs from the window's
    ''' controls.
    ''' </summary>
    Private Sub btnCal_Click(sender As Object, e As RoutedEventArgs) Handles btnCal.Click
        Calculate()
    End Sub

    ''' <summary>
    ''' Open and Save exist once per team, and the suffix picks the team panel the routine works on.
    ''' </summary>
    Private Sub btnOpen1_Click(sender As Object, e As RoutedEventArgs) Handles btnOpen1.Click
        Open1()
    End Sub

    Private Sub btnSave1_Click(sender As Object, e As RoutedEventArgs) Handles btnSave1.Click
        Save1()
    End Sub

    Private Sub btnOpen2_Click(sender As Object, e As RoutedEventArgs) Handles btnOpen2.Click
        Open2()
    End Sub

    Private Sub btnSave2_Click(sender As Object, e As RoutedEventArgs) Handles btnSave2.Click
        Save2()
    End Sub

    ''' <summary>
    ''' SelectionChanged also fires when code changes the selection, not only on user clicks, so
    ''' T1WicketKeeperSelectionChanged also runs after any programmatic update of this list.
    ''' </summary>
    Private Sub T1WicketKeeper_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles T1WicketKeeper.SelectionChanged
        T1WicketKeeperSelectionChanged()
    End Sub

    ''' <summary>
    ''' From here to Clear1 the buttons are team 1's roster actions, and the block from
    ''' T2WicketKeeper to Clear2 repeats them for team 2.
    ''' </summary>
    Private Sub Delete1_Click(sender As Object, e As RoutedEventArgs) Handles Delete1.Click
        DeletePlayerT1()
    End Sub

    Private Sub Captain1_Click(sender As Object, e As RoutedEventArgs) Handles Captain1.Click
        AddCaptain1()
    End Sub

    Private Sub WicketKeeper1_Click(sender As Object, e As RoutedEventArgs) Handles WicketKeeper1.Click
        AddWicketKeeper1()
    End Sub

    Private Sub Opening1Bowler1_Click(sender As Object, e As RoutedEventArgs) Handles Opening1Bowler1.Click
        AddOpening11()
    End Sub

    Private Sub Opening2Bowler1_Click(sender As Object, e As RoutedEventArgs) Handles Opening2Bowler1.Click
        AddOpening21()
    End Sub

    Private Sub Move1_Click(sender As Object, e As RoutedEventArgs) Handles Move1.Click
        MovePlayer1()
    End Sub

    Private Sub Swap1_Click(sender As Object, e As RoutedEventArgs) Handles Swap1.Click
        SwapPlayer1()
    End Sub

    Private Sub Clear1_Click(sender As Object, e As RoutedEventArgs) Handles Clear1.Click
        ClearPlayers1()
    End Sub

    ''' <summary>
    ''' Same rule as the team 1 list: programmatic selection changes also land here.
    ''' </summary>
    Private Sub T2WicketKeeper_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles T2WicketKeeper.SelectionChanged
        T2WicketKeeperSelectionChanged()
    End Sub

    Private Sub Delete2_Click(sender As Object, e As RoutedEventArgs) Handles Delete2.Click
        DeletePlayerT2()
    End Sub

    Private Sub Captain2_Click(sender As Object, e As RoutedEventArgs) Handles Captain2.Click
        AddCaptain2()
    End Sub

    Private Sub WicketKeeper2_Click(sender As Object, e As RoutedEventArgs) Handles WicketKeeper2.Click
        AddWicketKeeper2()
    End Sub

    Private Sub Opening1Bowler2_Click(sender As Object, e As RoutedEventArgs) Handles Opening1Bowler2.Click
        AddOpening12()
    End Sub

    Private Sub Opening2Bowler2_Click(sender As Object, e As RoutedEventArgs) Handles Opening2Bowler2.Click
        AddOpening22()
    End Sub

    Private Sub Move2_Click(sender As Object, e As RoutedEventArgs) Handles Move2.Click
        MovePlayer2()
    End Sub

    Private Sub Swap2_Click(sender As Object, e As RoutedEventArgs) Handles Swap2.Click
        SwapPlayer2()
    End Sub

    Private Sub Clear2_Click(sender As Object, e As RoutedEventArgs) Handles Clear2.Click
        ClearPlayers2()
    End Sub

    ''' <summary>
    ''' SimulateClick is called with no arguments, so any match settings it uses must already be in
    ''' the window's controls.
    ''' </summary>
    Private Sub btnSimulate_Click(sender As Object, e As RoutedEventArgs) Handles btnSimulate.Click
        SimulateClick()
    End Sub

    Private Sub mnuHighlights_Click(sender As Object, e As RoutedEventArgs) Handles mnuHighlights.Click
        ShowHighlights()
    End Sub

    ''' <summary>
    ''' The eight scorecard buttons pair an innings number (1 to 4) with batting or bowling, and
    ''' each calls its own routine rather than a shared one with parameters.
    ''' </summary>
    Private Sub btnI1Batting_Click(sender As Object, e As RoutedEventArgs) Handles btnI1Batting.Click
        ScoreCard1Batting()
    End Sub

    Private Sub btnI1Bowling_Click(sender As Object, e As RoutedEventArgs) Handles btnI1Bowling.Click
        ScoreCard1Bowling()
    End Sub

    Private Sub btnI2Batting_Click(sender As Object, e As RoutedEventArgs) Handles btnI2Batting.Click
        ScoreCard2Batting()
    End Sub

    Private Sub btnI2Bowling_Click(sender As Object, e As RoutedEventArgs) Handles btnI2Bowling.Click
        ScoreCard2Bowling()
    End Sub

    Private Sub btnI3Batting_Click(sender As Object, e As RoutedEventArgs) Handles btnI3Batting.Click
        ScoreCard3Batting()
    End Sub

    Private Sub btnI3Bowling_Click(sender As Object, e As RoutedEventArgs) Handles btnI3Bowling.Click
        ScoreCard3Bowling()
    End Sub

    Private Sub btnI4Batting_Click(sender As Object, e As RoutedEventArgs) Handles btnI4Batting.Click
        ScoreCard4Batting()
    End Sub

    Private Sub btnI4Bowling_Click(sender As Object, e As RoutedEventArgs) Handles btnI4Bowling.Click
        ScoreCard4Bowling()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As RoutedEventArgs) Handles btnPrint.Click
        PrintClick()
    End Sub

    ''' <summary>
    ''' The handler's name differs from the button's, and it forwards to the parameterless routine
    ''' btnSaveResult_Click. If either is renamed, the Handles clause and this call must be kept in
    ''' step.
    ''' </summary>
    Private Sub SaveResultButton_Click(sender As Object, e As RoutedEventArgs) Handles btnSaveResult.Click
        btnSaveResult_Click()
    End Sub

    Private Sub btnChangeInt_Click(sender As Object, e As RoutedEventArgs) Handles btnChangeInt.Click
        ChangeInt()
    End Sub

    ''' <summary>
    ''' Both Checked and Unchecked call the same ChgAssociation, so that routine must read the
    ''' checkbox's IsChecked itself to know which way it changed.
    ''' </summary>
    Private Sub chkassociation_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkassociation.Unchecked
        ChgAssociation()
    End Sub

    Private Sub chkassociation_Checked(sender As Object, e As RoutedEventArgs) Handles chkassociation.Checked
        ChgAssociation()
    End Sub

    ''' <summary>
    ''' Add1 and Add2 end in the same AddPlayer routines as the two subs below, so adding a player
    ''' behaves the same by either path.
    ''' </summary>
    Private Sub Add1_Click(sender As Object, e As RoutedEventArgs) Handles Add1.Click
        AddPlayer1()
    End Sub

    Private Sub Add2_Click(sender As Object, e As RoutedEventArgs) Handles Add2.Click
        AddPlayer2()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when a control's event is attached to it, for
    ''' instance through a Click attribute in markup.
    ''' </summary>
    Private Sub AddPlayer1_Click(sender As Object, e As RoutedEventArgs)
        AddPlayer1()
    End Sub

    ''' <summary>
    ''' Same as AddPlayer1_Click, for team 2.
    ''' </summary>
    Private Sub AddPlayer2_Click(sender As Object, e As RoutedEventArgs)
        AddPlayer2()
    End Sub
#End Region

End Class
