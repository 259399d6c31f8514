Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Xps.Packaging
Imports System.Windows.Markup
Imports System.IO
Imports System.IO.Packaging
Imports System.Windows.Documents
Imports System.Windows.Xps
Imports Microsoft.Win32
Imports System.Printing
Imports System.Windows.Threading

Partial Public Class MainStat
    Inherits Elysium.Controls.Window

    ''' <summary>
    ''' Every player is scanned without stopping, so if names repeat, the last match in CrArray is
    ''' what stays on screen. If there is no match, all labels keep their previous values.
    ''' </summary>
    Public Sub GetInternalPlayersInfo(ByVal PlayerName As String)
        For Each Donor In LoadUnload.CrArray
            If Donor.CrName = PlayerName Then
                StName.Content = PlayerName
                StCountry.Content = Donor.CrCountry
                StBatting.Content = Donor.CrBatting
                StBowling.Content = Donor.CrBowling
                StTestMatch.Content = Donor.CrTestMatch
                StBirthdate.Content = Donor.CrBirth
                StDeath.Content = Donor.CrDeath
                StFirstTest.Content = Donor.CrFirstTest
                StLastTest.Content = Donor.CrLastTest
                StInnings.Content = Donor.CrInnings
                StNotOuts.Content = Donor.CrNotOut
                StHighScore.Content = Donor.CrHighScore
                StBatRuns.Content = Donor.CrBatRuns
                StBallsFaced.Content = Donor.CrBallsFaced
                StBatAve.Content = Donor.CrBatAve
                StFifty.Content = Donor.CrFifty
                StHundred.Content = Donor.CrHundred
                StTwoHundred.Content = Donor.CrTwoHundred
                StThreeHundred.Content = Donor.CrThreeHundred
                StFours.Content = Donor.CrFours
                StSixes.Content = Donor.CrSixes
                StBatStrikeRate.Content = Donor.CrBatStrikeRate
                StDucks.Content = Donor.CrDucks
                StPairs.Content = Donor.CrPairs
                StOvers.Content = Donor.CrOvers
                StMaidens.Content = Donor.CrMaidens
                StRuns.Content = Donor.CrRuns
                StWicket.Content = Donor.CrWickets
                StAverage.Content = Donor.CrAverage
                StBallsBowled.Content = Donor.CrBallsBowled
                StEconomy.Content = Donor.CrEconomy
                StBStrikeRate.Content = Donor.CrBowlStrikeRate
                StBBI.Content = Donor.CrBBI
                StBBM.Content = Donor.CrBBM
                StFiveWicket.Content = Donor.CrFiveWickets
                StTenWicket.Content = Donor.CrTenWickets
                StCatches.Content = Donor.CrCatches
                StStumpings.Content = Donor.CrStumpings
                StBowlRate.Content = Donor.CrBowlRate
                StBatRate.Content = Donor.CrBatRate
                StWicketRating.Content = Donor.CrFieldRate
                currentbirthday.Content = "The Current Player's Birthday is: " & Donor.CrBirth
            End If
        Next
    End Sub

    Private Sub LoadPlayerSelection(ByVal CountryArr As List(Of Player), ByVal SBoxText As String)
        '   Loads the player selection with a list of players sorted depending on the search box search
        PlayerBox.Items.Clear()
        ' Matching is a case-insensitive substring test, so "AR" lists every name containing "ar".
        ' Empty search text lists every player in the country.
        If SBoxText <> "" Then
            For Each Donor In CountryArr
                If Donor.CrName.ToLower.Contains(SBoxText.ToLower) Then
                    PlayerBox.Items.Add(Donor.CrName)
                End If
            Next
        Else
            For Each Donor In CountryArr
                PlayerBox.Items.Add(Donor.CrName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs for both a country change and a search text change. A country not listed below leaves
    ''' the player list unchanged.
    ''' </summary>
    Private Sub CList(sender As Object, e As System.EventArgs) Handles CountryList.SelectionChanged, SBox.TextChanged
        '   Handles the change in search box and country selection chage
        Select Case CountryList.SelectedItem
            Case ""
                LoadPlayerSelection(LoadUnload.CrArray, SBox.Text)
            Case "All Countries"
                LoadPlayerSelection(LoadUnload.CrArray, SBox.Text)
            Case "Australia"
                LoadPlayerSelection(LoadUnload.CrAu, SBox.Text)
            Case "India"
                LoadPlayerSelection(LoadUnload.CrIn, SBox.Text)
            Case "England"
                LoadPlayerSelection(LoadUnload.CrEN, SBox.Text)
            Case "West Indies"
                LoadPlayerSelection(LoadUnload.CrWI, SBox.Text)
            Case "South Africa"
                LoadPlayerSelection(LoadUnload.CrSA, SBox.Text)
            Case "Pakistan"
                LoadPlayerSelection(LoadUnload.CrPK, SBox.Text)
            Case "New Zealand"
                LoadPlayerSelection(LoadUnload.CrNZ, SBox.Text)
            Case "Bangladesh"
                LoadPlayerSelection(LoadUnload.CrBG, SBox.Text)
            Case "Sri Lanka"
                LoadPlayerSelection(LoadUnload.CrSL, SBox.Text)
            Case "Zimbabwe"
                LoadPlayerSelection(LoadUnload.CrZW, SBox.Text)
        End Select
    End Sub

    Private Sub PlayerBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles PlayerBox.SelectionChanged
        ' Clearing PlayerBox.Items in LoadPlayerSelection raises this event with no selected item,
        ' so the null check is required.
        If Not PlayerBox.SelectedItem Is Nothing Then GetInternalPlayersInfo(PlayerBox.SelectedItem)
    End Sub

    Private Sub btnbdaysubmit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnbdaysubmit.Click
        '   This allows the program to see who's bday is the bday inputted
        Birthday.Items.Clear()
        ' Val gives 0 for blank or non-numeric text, so such input fails the range check. The day
        ' and month are not checked against each other, so 31/2 is accepted and simply finds no
        ' one.
        If Val(daybox.Text) > 0 And Val(daybox.Text) < 32 Then
            If Val(monthbox.Text) > 0 And Val(monthbox.Text) < 13 Then
                For Each Donor In LoadUnload.CrArray
                    ' Birth dates without "/" are skipped. In the rest, the first field is the day
                    ' and the second the month, so "15/4/..." matches day 15 and month 4.
                    If Donor.CrBirth.Contains("/") = True Then
                        Dim SplitDOB() As String = Donor.CrBirth.Split("/")
                        If Val(SplitDOB(0)) = Val(daybox.Text) And Val(SplitDOB(1)) = Val(monthbox.Text) Then
                            Birthday.Items.Add(Donor.CrName)
                        End If
                    End If
                Next
            Else
                LoadUnload.MBox("Date: Month is not in range 1-12.", , MessageBoxImage.Error)
            End If
        Else
            LoadUnload.MBox("Date: Day is not in range 1-31.", , MessageBoxImage.Error)
        End If
    End Sub


    Private Sub ChangeInt()
        '   This then changes the style of the interface
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", "2")
        ' Main is shown before this window closes. Under WPF's default shutdown mode, closing the
        ' last open window would end the application.
        Dim nextform as New Main
        nextform.Show()
        Me.Close()
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnReset.Click
        '   Resets and dletes the registry keys after verifying the action
        Dim result As MessageBoxResult = MessageBox.Show("Delete registry keys and reset program?", My.Application.Info.Title, MessageBoxButton.YesNo,
    MessageBoxImage.Question,
    MessageBoxResult.Yes,
    MessageBoxOptions.None)
        If result = MessageBoxResult.Yes Then
            '   Deletes the SAVED and Remember me section
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\CrickStats", "Tac", Nothing) = Nothing Then
                '   Do nothing, 
            Else
                '   Then delete them
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\CrickStats")
            End If

            '   Deletes the cstt association
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\CrickStats\shell\open\command", "", Nothing) = Nothing Then
                '   Do nothing, 
            Else
                '   Then delete them
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\CrickStats")
            End If

            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\.cstt", "", Nothing) = Nothing Then
                '   Do nothing, 
            Else
                '   Then delete them
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.cstt")
            End If
            chkassociation.IsChecked = False
        End If
    End Sub
    Private Sub ChgAssociation()
        '   Set as default
        If chkassociation.IsChecked = True Then
            ' Wrapping the program's path and %1 in quotes keeps paths with spaces whole. These
            ' keys sit under the current user's Classes, so the association affects only this
            ' user.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\shell\open\command", "", Chr(34) & ProgramName & Chr(34) & " " & Chr(34) + "%1" + Chr(34), RegistryValueKind.String)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\DefaultIcon", "", ProgramName, RegistryValueKind.String)
            ' The .cstt extension points at the CrickStats class whose open command and icon are
            ' set above.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\.cstt", "", "CrickStats", RegistryValueKind.String)
        Else
            '   Deletes the cstt association
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\CrickStats\shell\open\command", "", Nothing) = Nothing Then
                '   Do nothing, 
            Else
                '   Then delete them
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\CrickStats")
            End If

            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\.cstt", "", Nothing) = Nothing Then
                '   Do nothing, 
            Else
                '   Then delete them
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.cstt")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on MatchEnded, RefreshUI and
    ''' CrMatch_SummaryLoaded follow whichever Match is assigned. Assigning a new Match in Calculate
    ''' moves those handlers from the old match to the new one.
    ''' </summary>
    Dim WithEvents CrMatch As Match

    Private Sub Calculate()
        '   Calculates the conditions after the program is satisfied
        If Validate(Team1Box, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2) = False Then
            Exit Sub
        End If

        If Validate(Team2Box, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2) = False Then
            Exit Sub
        End If

        '   Allow loads to be displayed
        btnSimulate.IsEnabled = True
        TeamTab.SelectedIndex = 1
        ' Print and save stay off until CrMatch_SummaryLoaded turns them back on for the new
        ' match.
        btnPrint.IsEnabled = False
        btnSaveResult.IsEnabled = False
        btnCal.Content = "Re-Calculate / Reset"
        BowlingData.Text = Nothing
        BattingData.Text = Nothing
        ' Summary data from the previous match is cleared before the new match starts.
        lblMoM.Content = ""
        '   Then you can load an instance of match
        CrMatch = New Match(chkCommentary.IsChecked, Team1Box, Team2Box, T1OpeningBowler1, T1OpeningBowler2, T1WicketKeeper, T2OpeningBowler1, T2OpeningBowler2, T2WicketKeeper, cmbGround.SelectedItem.Content)
        CrMatch.Team1.Captain = T1Captain.SelectedItem
        CrMatch.Team2.Captain = T2Captain.SelectedItem
        '   And refresh the UI
        RefreshUI()
        LengthCombo.Text = "Over"
    End Sub

    Private Sub MatchEnded(ByVal Margin As String, ByVal Team As String) Handles CrMatch.MatchFinished
        '   what happens when a match has ended, UI/text is set to the values and the total of match is loaded.
        If Margin = "Draw" Then
            LoadUnload.MBox("Draw")
            MainText.Text &= "Draw"
        Else
            LoadUnload.MBox(Team & " won by " & Margin)
            MainText.Text &= Team & " won by " & Margin
        End If
        lblMargin.Content = Margin
        lblWinningTeam.Content = Team
        btnSimulate.IsEnabled = False
        '   loads the match summary
        CrMatch.LoadSummary()
    End Sub



    ''' <summary>
    ''' The header is reset because MainText is overwritten with the main text here. That keeps the
    ''' header and the shown text in step for ShowHighlights.
    ''' </summary>
    Private Sub RefreshUI() Handles CrMatch.RefreshUI
        '   Refreshes the user interface in the scoreboard after every sim
        mnuHighlights.Header = "Highlights"
        lblDay.Content = CrMatch.DayCount
        lblOver.Content = CrMatch.OverCount
        lblLead.Content = CrMatch.Lead
        lblT1I1.Content = CrMatch.Team1.Innings1.ReturnScore
        lblT2I1.Content = CrMatch.Team2.Innings1.ReturnScore
        lblT1I2.Content = CrMatch.Team1.Innings2.ReturnScore
        lblT2I2.Content = CrMatch.Team2.Innings2.ReturnScore
        MainText.Text = CrMatch.Main.ToString
        MainText.ScrollToEnd()
    End Sub

    Private Sub SimulateClick()
        '   Allows simulation to take place / simulation function of the entire match
        Select Case LengthCombo.SelectedItem.Content
            Case "Over"
                CrMatch.SimOver(True)
            Case "Innings"
                CrMatch.SimInnings()
            Case "Day"
                CrMatch.SimDay()
            Case "Match"
                CrMatch.SimMatch()
            Case "To A Wicket"
                CrMatch.SimWicket()
            Case "Custom Overs"
                CrMatch.SimCustomOvers()
            Case "Custom Wickets"
                CrMatch.SimCustomWickets()
            Case "Declare"
                LengthCombo.SelectedIndex = 0
                CrMatch.SimDeclare()
        End Select
    End Sub


    Private Sub ShowHighlights()
        '   This allows the user to show the highlights/maintext of the game at anypoint in the using.
        If mnuHighlights.Header = "Highlights" Then
            MainText.Text = CrMatch.HighLights.ToString
            mnuHighlights.Header = "Main Text"
        Else
            MainText.Text = CrMatch.Main.ToString
            mnuHighlights.Header = "Highlights"
        End If
    End Sub

    Private Sub CrMatch_SummaryLoaded(ByVal MoM As String, ByVal BattingHighlights As String, ByVal BowlingHighLights As String) Handles CrMatch.SummaryLoaded
        '    When the summary is loaded, the highlights get filled and the tab moves to the summary tab
        lblMoM.Content = MoM
        BattingData.Text = BattingHighlights
        BowlingData.Text = BowlingHighLights
        ' Print and save are only enabled once a summary exists.
        TeamTab.SelectedIndex = 3
        btnPrint.IsEnabled = True
        btnSaveResult.IsEnabled = True
    End Sub
    ''This section deals wiht command line loading.
    ''' <summary>
    ''' Stopping the timer first keeps a later tick from starting this again while a message box or
    ''' task dialog is open. CommandArgs is cleared at the end so the same arguments are not handled
    ''' twice.
    ''' </summary>
    Sub LoadTeam()
        '   Check if there is an add in file
        If LoadUnload.CommandArgs Is Nothing Then Exit Sub
        commandtmr.Stop()
        Me.WindowState = WindowState.Normal
        Me.Activate()
        For Each item As String In LoadUnload.CommandArgs
            If item = "-i" Or item = "/i" Then
                ' Argument 0 is the running executable's own path, so this is its size in bytes.
                Dim length As Integer = File.ReadAllBytes(Environment.GetCommandLineArgs(0)).Length
                ' Sizes are divided by 1024 twice to give megabytes, e.g. 2097152 bytes shows as 2
                ' MB.
                LoadUnload.MBox(My.Application.Info.Title & " - Made by Jordan and Casey" & vbNewLine & "Version: " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString & Environment.NewLine & "Working Set RAM: " & (My.Application.Info.WorkingSet / 1024 / 1024).ToString & Environment.NewLine & "Program Size: " & (length / 1024 / 1024).ToString & " MB")
                LoadUnload.ArgStop = 1
            ElseIf item = "-a" Or item = "/a" Then
                Dim NewAdminWindow As New Admin
                NewAdminWindow.Show()
                LoadUnload.ArgStop = 1
            ElseIf item.Contains("cstt") Then
                '   Load from extension. "Please Select A Team To Load Into...Team 1,2, or Cancel"
                Dim nextoptions As TaskDialogInterop.TaskDialogOptions = New TaskDialogInterop.TaskDialogOptions
                With nextoptions
                    .Title = "CrickStats"
                    .MainInstruction = "Load " & Path.GetFileName(item) & " Into?"
                    .Content = "Select A Team To Load Into, From The Command Arguments"
                    .ExpandedByDefault = False
                    .CommandButtons = {"Team 1", "Team 2"}
                    .CustomButtons = {"Cancel"}
                    .MainIcon = TaskDialogInterop.VistaTaskDialogIcon.Information
                End With
                '   Load the command line option result
                Dim Result As TaskDialogInterop.TaskDialogResult = TaskDialogInterop.TaskDialog.Show(nextoptions)

                ' Cancel is a custom button, not a command button, so choosing it or closing the
                ' dialog leaves CommandButtonResult empty, and this file is skipped.
                If Not Result.CommandButtonResult.HasValue Then
                    Continue For
                End If
                ' Results 0 and 1 are positions in CommandButtons, so reordering "Team 1" and
                ' "Team 2" there swaps which team gets loaded.
                Select Case Result.CommandButtonResult
                    Case 0
                        LoadTeamThroughArgs(item, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2, Team1Box, TPlayer1)
                    Case 1
                        LoadTeamThroughArgs(item, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2, Team2Box, TPlayer2)
                End Select
            Else
                LoadUnload.MBox("Command Line Argument Invalid. ", , MessageBoxImage.Error)

                ' An unknown argument ends the process with exit code 1, and any arguments after
                ' it are not handled.
                Environment.Exit(1)
            End If
        Next
        LoadUnload.CommandArgs = Nothing
        commandtmr.Start()
    End Sub

    Private Sub LoadTeamThroughArgs(ByVal Args As String, ByVal Captain As ComboBox, ByVal WK As ComboBox, ByVal OB1 As ComboBox, ByVal OB2 As ComboBox, ByVal lstTeam As ListBox, ByVal Count As Label)
        ' The comparison is case-sensitive, so only names ending in lowercase ".cstt" pass.
        If Not Args.Substring(Args.Length - 5, 5) = ".cstt" Then
            LoadUnload.MBox("File Was Not Of Correct Format. ", , MessageBoxImage.Warning)
            Exit Sub
        End If

        ' Only the second line of the file is read. It holds 26 comma-separated fields: 11
        ' name/flag pairs in fields 0 to 21, then the captain, opening bowler 1, opening bowler 2
        ' and wicket keeper in fields 22 to 25. A file with no second line reads as one empty field.
        Dim MainSplit As String() = If(File.ReadAllLines(Args).ElementAtOrDefault(1), "").Split(",")

        If Not MainSplit.Length = 26 Then
            '   The file is corrupt
            LoadUnload.MBox("The file is corrupt, insufficient players on team.", , MessageBoxImage.Warning)
            Exit Sub
        End If
        Dim NamesCorrect As Integer = 0
        ' The 11 player fields 0 to 20 are checked, and each must exactly match a known player
        ' name.
        For i = 0 To 20 Step 2
            For Each Donor In LoadUnload.CrArray
                If Donor.CrName = MainSplit(i) Then
                    NamesCorrect += 1
                End If
            Next
        Next

        If NamesCorrect < 11 Then
            MessageBox.Show("File Corrupt, Incorrect Player Names")
            Exit Sub
        End If

        ' The old team is only cleared after both file checks pass, so a rejected file leaves the
        ' current selection as it was.
        TeamTab.SelectedIndex = 0
        MainTab.SelectedIndex = 1
        lstTeam.Items.Clear()
        Captain.Items.Clear()
        WK.Items.Clear()
        OB1.Items.Clear()
        OB2.Items.Clear()

        '   Sets the arguments to the value
        '   This loop adds each of the players (names)
        For i = 0 To 20 Step 2
            Dim player As String = MainSplit(i).Trim
            Dim chk As CheckBox = New CheckBox
            chk.Content = player
            ' The flag field must be text that CBool accepts, such as True or False. Any other
            ' text throws here, after the lists have already been partly refilled.
            If CBool(MainSplit(i + 1)) = True Then
                chk.IsChecked = True
            End If
            lstTeam.Items.Add(chk)
            Captain.Items.Add(player)
            WK.Items.Add(player)
            OB1.Items.Add(player)
            OB2.Items.Add(player)
        Next

        '   Set the specific selected items to the right players (specified in the file.)
        Captain.SelectedItem = MainSplit(22).Trim
        OB1.SelectedItem = MainSplit(23).Trim
        OB2.SelectedItem = MainSplit(24).Trim
        WK.SelectedItem = MainSplit(25).Trim
        ' A file that loads always supplies exactly 11 players.
        Count.Content = "11"
    End Sub

    Private Sub ClearPlayers1()
        ClearPlayers(Team1Box, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2)
        TPlayer1.Content = "0"
    End Sub

    Private Sub ClearPlayers2()
        ClearPlayers(Team2Box, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2)
        TPlayer2.Content = "0"
    End Sub

End Class
