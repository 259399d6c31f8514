' Code-behind for the main window: it filters the player list by country and search text, finds
' players born on a given day and month, writes or removes the registry keys for the interface
' style and the .cstt file association, drives a match simulation, loads teams from command-line
' files and rearranges team lists. Calculate validates both teams and builds CrMatch. The handlers
' for its RefreshUI, MatchFinished and SummaryLoaded events then update the labels, the text and
' the tabs as the simulation runs. LoadTeam handles LoadUnload.CommandArgs once, then clears them,
' with commandtmr stopped while it runs.
Imports System
Imports System.Windows.Threading
Imports System.Windows
Imports System.Windows.Documents
Imports Microsoft.Win32
Imports System.Windows.Controls
Imports System.IO

Partial Public Class Main
    Inherits Window

#Region "Player Selection, Statistics And Birthdays"
    'Loads filtered array into the PlayerBox
    Private Sub LoadPlayerSelection(ByVal CountryArr As List(Of Player), ByVal SBoxText As String)
        ' Clearing first means each call rebuilds the box from scratch rather than appending to
        ' the previous results.
        PlayerBox.Items.Clear() 'Clears player selection box
        If SBoxText <> "" Then 'Checks to see if anything has been typed in search box
            For Each crPlayer As Player In CountryArr
                ' Both sides are lowered, so the match is a case-insensitive substring test; "ten"
                ' matches any name containing "Ten" anywhere.
                If crPlayer.CrName.ToLower.Contains(SBoxText.ToLower) = True Then 'If the array contains the text
                    PlayerBox.Items.Add(crPlayer.CrName) 'Add it to the playerbox
                End If
            Next
        Else 'If the search box IS empty show all in array
            For Each crPlayer As Player In CountryArr
                PlayerBox.Items.Add(crPlayer.CrName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both the country list and the search box, so changing either one
    ''' refilters with the current value of the other.
    ''' </summary>
    Private Sub CList(ByVal sender As Object, ByVal e As EventArgs) Handles CountryList.SelectionChanged, SBox.TextChanged
        ' With no selection, SelectedItem is Nothing, which compares equal to "" and falls into
        ' the first case. An item not named below matches no case and leaves PlayerBox as it was.
        Select Case CountryList.SelectedItem
            Case "" 'Nothing selected from CountryList
                LoadPlayerSelection(LoadUnload.CrArray, SBox.Text)
            Case "All Countries" 'All countries selected from CountryList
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

    Private Sub PlayerBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PlayerBox.SelectionChanged
        ' Clearing PlayerBox during a refilter also raises SelectionChanged with no item selected,
        ' so this check keeps a lookup from running without a player.
        If PlayerBox.SelectedItem <> Nothing Then
            GetInternalPlayersInfo(PlayerBox.SelectedItem)
        End If
    End Sub

    'Birthday Submit
    Private Sub btnbdaysubmit_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnbdaysubmit.Click
        ' The list is cleared before validation, so an invalid date leaves it empty as well as
        ' showing the error.
        Birthday.Items.Clear()
        ' Val returns 0 for text that isn't numeric, so a day such as "abc" fails the lower bound.
        ' The day is not checked against the month, so a date like 31/2 is accepted and finds
        ' nobody.
        If (Val(daybox.Text) > 0 And Val(daybox.Text) < 32) Then
            If Val(monthbox.Text) > 0 And Val(monthbox.Text) < 13 Then
                For Each item In LoadUnload.CrText
                    ' Each CrText line is comma-separated, with the player's name in field 0 and
                    ' the date of birth in field 33, written day first and then month, separated
                    ' by "/".
                    Dim SplitItem() As String = item.Split(",")
                    Dim PlayerName As String = SplitItem(0)
                    ' Lines whose field 33 has no "/" are skipped, so they can't be split into day
                    ' and month.
                    If SplitItem(33).Contains("/") Then
                        Dim SplitDOB() As String = SplitItem(33).Split("/")
                        ' Comparing with Val makes the test numeric, so a stored "05/03" matches
                        ' day 5 and month 3 as well as "5" and "3" typed in the boxes.
                        If Val(SplitDOB(0)) = Val(daybox.Text) And _
                            Val(SplitDOB(1)) = Val(monthbox.Text) Then
                            Birthday.Items.Add(PlayerName)
                        End If
                    End If
                Next
            Else
                MBox("Date: Month is not in range 1-12.", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
        Else
            MBox("Date: Day is not in range 1-31.", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
    End Sub
#End Region

#Region "Interface, Reset And File Association"
    'Registry
    Private Sub ChangeInt()
        ' InterfaceStyle is stored as "1" before the other window opens, and only then is this
        ' window closed.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", "1")
        Dim XpWindow As New MainStat
        XpWindow.Show()
        Close()
    End Sub

    'Resets the program
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnReset.Click
        ' Yes is passed as the default result, so Enter confirms the reset.
        Dim result As MessageBoxResult = MessageBox.Show("Delete registry keys and reset program?", My.Application.Info.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes, MessageBoxOptions.None)
        If result = MessageBoxResult.Yes Then
            ' The CrickStats tree is removed only when its Tac value can be read. DeleteSubKeyTree
            ' throws when the key is missing, and these checks keep each delete from running on an
            ' absent key.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\CrickStats", "Tac", Nothing) = Nothing Then
            Else
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\CrickStats")
            End If

            ' The class key is removed only when its open command exists.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\CrickStats\shell\open\command", "", Nothing) = Nothing Then
            Else
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\CrickStats")
            End If

            ' The .cstt extension key is removed only when its default value exists.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\.cstt", "", Nothing) = Nothing Then
            Else
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.cstt")
            End If

            ' The checkbox is unticked because the association keys no longer exist after the
            ' reset.
            chkassociation.IsChecked = False
        End If
    End Sub

    'Changes File Association
    Private Sub ChgAssociation()
        ' When checked, three keys are written: the open command, the icon and the extension
        ' mapping. Together they let the shell open .cstt files with this program.
        If chkassociation.IsChecked = True Then
            ' The program's path and %1 are quoted so that paths with spaces stay whole.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\shell\open\command", "", Chr(34) & ProgramName & Chr(34) & " " & Chr(34) & "%1" & Chr(34), RegistryValueKind.String)
            ' The program file itself is used as the source of the icon for .cstt files.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\CrickStats\DefaultIcon", "", ProgramName, RegistryValueKind.String)
            ' The default value of .cstt names the CrickStats class, which links the extension to
            ' the command written above.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\.cstt", "", "CrickStats", RegistryValueKind.String)
        Else
            ' When unchecked, the same two trees that btnReset_Click removes are deleted, each
            ' only if it exists.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\CrickStats\shell\open\command", "", Nothing) = Nothing Then
            Else
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\CrickStats")
            End If

            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\.cstt", "", Nothing) = Nothing Then
            Else
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.cstt")
            End If
        End If
    End Sub
#End Region

#Region "Simulate Tab"
    ''' <summary>
    ''' WithEvents lets the Handles clauses below follow whichever Match is assigned. Assigning a
    ''' new one in Calculate moves the handlers over to it.
    ''' </summary>
    Private WithEvents CrMatch As Match

    ''' <summary>
    ''' Neither team is built into a match unless both pass Validate. The first team that fails
    ''' stops the method before any tab or button changes.
    ''' </summary>
    Private Sub Calculate()
        'Validate teams (if ok, load simulate tab)
        If Validate(Team1Box, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2) = False Then Exit Sub
        If Validate(Team2Box, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2) = False Then Exit Sub
        'Enable 'Simulate' tab
        btnSimulate.IsEnabled = True
        ' Index 1 of TeamTab is the simulate tab.
        TeamTab.SelectedIndex = 1
        'Disable print and save buttons
        btnPrint.IsEnabled = False
        ' Print and save stay disabled until SummaryLoaded enables them for a finished match.
        btnSaveResult.IsEnabled = False

        ' After the first calculation the same button acts as a reset, since each click builds a
        ' new match.
        btnCal.Content = "Re-Calculate / Reset"
        'Reset boxes
        BowlingData.Text = Nothing
        BattingData.Text = Nothing
        lblMoM.Content = ""
        'Initialise match
        CrMatch = New Match(chkCommentary.IsChecked, Team1Box, Team2Box, T1OpeningBowler1, T1OpeningBowler2, T1WicketKeeper, T2OpeningBowler1, T2OpeningBowler2, T2WicketKeeper, "")
        ' The captains are set after construction, from the combo boxes that Validate has already
        ' checked.
        CrMatch.Team1.Captain = T1Captain.SelectedItem
        CrMatch.Team2.Captain = T2Captain.SelectedItem
        ' RefreshUI is called directly so the labels show the new match before any simulation
        ' event is raised.
        RefreshUI()
        LengthCombo.Text = "Over"
    End Sub

    'Handles MatchFinished event
    Private Sub MatchEnded(ByVal Margin As String, ByVal Team As String) Handles CrMatch.MatchFinished
        ' A drawn match comes with "Draw" as its margin, and both are still shown below.
        If Margin = "Draw" Then
            MBox("Draw", MessageBoxButton.OK, MessageBoxImage.Information)
            MainText.Text += "Draw"
        Else
            MBox(Team & " won by " & Margin, MessageBoxButton.OK, MessageBoxImage.Information)
            MainText.Text += Team & " won by " & Margin
        End If

        ' Both labels are set for a draw as well, in which case lblMargin shows "Draw".
        lblMargin.Content = Margin
        lblWinningTeam.Content = Team
        'Disable simulate button
        btnSimulate.IsEnabled = False
        ' The summary tab is filled by the SummaryLoaded handler, not here.
        CrMatch.LoadSummary()
    End Sub

    Private Sub RefreshUI() Handles CrMatch.RefreshUI
        ' The header is reset because MainText is about to show the main text again, and
        ' ShowHighlights reads this header to decide what to show next.
        mnuHighlights.Header = "Highlights"
        lblDay.Content = CrMatch.DayCount
        lblOver.Content = CrMatch.OverCount
        lblLead.Content = CrMatch.Lead
        lblT1I1.Content = CrMatch.Team1.Innings1.ReturnScore
        lblT2I1.Content = CrMatch.Team2.Innings1.ReturnScore
        lblT1I2.Content = CrMatch.Team1.Innings2.ReturnScore
        lblT2I2.Content = CrMatch.Team2.Innings2.ReturnScore
        ' The whole main text is written again on every refresh rather than appended, then
        ' scrolled to its end.
        MainText.Text = CrMatch.Main.ToString
        MainText.ScrollToEnd()
    End Sub

    Private Sub SimulateClick()
        ' The chosen item's Content text selects how far the simulation runs on one click.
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
                ' Before declaring, the combo is set back to its first item, so the next click
                ' doesn't declare again.
                LengthCombo.SelectedIndex = 0
                CrMatch.SimDeclare()
        End Select
    End Sub

    Private Sub ShowHighlights()
        ' The menu header doubles as the toggle state: "Highlights" means the main text is
        ' currently shown.
        If mnuHighlights.Header = "Highlights" Then
            MainText.Text = CrMatch.HighLights.ToString
            mnuHighlights.Header = "Main Text"
        Else
            MainText.Text = CrMatch.Main.ToString
            mnuHighlights.Header = "Highlights"
        End If
    End Sub


#End Region

#Region "Match Summary Tab"
    ''' <summary>
    ''' The summary arrives through this event, after MatchEnded has called LoadSummary.
    ''' </summary>
    Private Sub CrMatch_SummaryLoaded(ByVal MoM As String, ByVal BattingHighlights As String, ByVal BowlingHighLights As String) Handles CrMatch.SummaryLoaded
        lblMoM.Content = MoM
        BattingData.Text = BattingHighlights
        BowlingData.Text = BowlingHighLights
        'Select summary tab
        TeamTab.SelectedIndex = 3
        'Enable print and save buttons
        btnPrint.IsEnabled = True
        ' Print and save are enabled only here, once a summary exists.
        btnSaveResult.IsEnabled = True
    End Sub

#End Region

#Region "Command Line"

    Public Sub LoadTeam()
        ' Nothing happens unless command arguments are waiting.
        If LoadUnload.CommandArgs Is Nothing Then Exit Sub
        ' The timer is stopped while the arguments are handled and started again only after they
        ' are cleared, so the same arguments are not handled twice.
        commandtmr.Stop()
        WindowState = WindowState.Normal
        Activate()
        For Each item As String In LoadUnload.CommandArgs
            If item = "-i" Or item = "/i" Then
                ' Argument 0 of the command line is the program's own path, so its byte length
                ' gives the program size.
                Dim FileSize As Integer = File.ReadAllBytes(Environment.GetCommandLineArgs(0)).Length
                ' Both figures are divided by 1024 twice to give megabytes; for example, a
                ' 2,097,152-byte file shows as 2.
                MBox(My.Application.Info.Title & " - Made by Belvodex and Norberel" & vbNewLine & _
                    "Version: " & My.Application.Info.Version.Major.ToString & "." & _
                    My.Application.Info.Version.Minor.ToString & "." & _
                    My.Application.Info.Version.Build.ToString & "." & _
                    My.Application.Info.Version.Revision.ToString & Environment.NewLine & _
                    "Working Set RAM: " & (My.Application.Info.WorkingSet / 1024 / 1024).ToString & Environment.NewLine & _
                    "Program Size: " & (FileSize / 1024 / 1024).ToString & " MB", MessageBoxButton.OK, MessageBoxImage.Information)
                LoadUnload.ArgStop = 1
            ElseIf item = "-a" Or item = "/a" Then
                Dim NewAdminWindow As New Admin
                NewAdminWindow.Show()
                LoadUnload.ArgStop = 1
            ElseIf item.Contains("cstt") Then
                Dim Result As TaskDialogInterop.TaskDialogResult = _
                TaskDialogInterop.TaskDialog.Show(New TaskDialogInterop.TaskDialogOptions() With
                                                     {
                                                         .Title = "CrickStats",
                                                         .MainInstruction = "Load " & Path.GetFileName(item) & " Into?",
                                                         .Content = "Select A Team To Load Into, From The Command Arguments",
                                                         .ExpandedByDefault = False,
                                                         .CommandButtons = {"Team 1", "Team 2"},
                                                         .CustomButtons = {"Cancel"},
                                                         .MainIcon = TaskDialogInterop.VistaTaskDialogIcon.Information
                                                     })
                If Not Result.CommandButtonResult.HasValue Then 'No command button when "Cancel" is clicked, so this file is skipped
                    Continue For
                End If
                ' The command button result is zero-based: 0 is Team 1 and 1 is Team 2.
                Select Case Result.CommandButtonResult 'Get the index of the button that was selected
                    Case 0
                        LoadTeamThroughArgs(item, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2, Team1Box, TPlayer1)
                    Case 1
                        LoadTeamThroughArgs(item, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2, Team2Box, TPlayer2)
                End Select
            Else
                MBox("Command Line Argument Invalid. ", MessageBoxButton.OK, MessageBoxImage.Error)
                ' An unrecognised argument ends the process with exit code 1, so any later
                ' arguments are never handled.
                Environment.Exit(1)
            End If
        Next
        LoadUnload.CommandArgs = Nothing
        commandtmr.Start()
    End Sub

    Private Sub LoadTeamThroughArgs(ByVal Args As String, ByVal Captain As ComboBox, ByVal WK As ComboBox, ByVal OB1 As ComboBox, ByVal OB2 As ComboBox, ByVal lstTeam As ListBox, ByVal Count As Label)
        ' The comparison is case-sensitive, so only names ending exactly in ".cstt" are accepted.
        If Args.Substring(Args.Length - 5, 5) <> ".cstt" Then
            MBox("File Was Not Of Correct Format. ", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        ' Only the second line of the file is read, as 26 comma-separated fields: 11 name/checked
        ' pairs in 0-21, then captain (22), opening bowler 1 (23), opening bowler 2 (24) and
        ' wicketkeeper (25). A file with no second line reads as one empty field.
        Dim ReadFileArr() As String = If(IO.File.ReadAllLines(Args).ElementAtOrDefault(1), "").Split(",")
        If ReadFileArr.Length <> 26 Then
            MBox("The file is corrupt, insufficient players on team.", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        'Checks the player names in the file are correct
        Dim NamesCorrect As Integer = 0
        ' Steps over the 11 player fields 0-20, and each must exactly match a known player name.
        For i = 0 To 20 Step 2
            For Each crPlayer As Player In LoadUnload.CrArray
                ' Each player name in CrArray that equals the field adds one. Names are compared
                ' untrimmed, so extra spaces make a field fail.
                If crPlayer.CrName = ReadFileArr(i) Then NamesCorrect += 1
            Next
        Next
        ' Fewer than 11 matches rejects the file before any control is changed.
        If NamesCorrect < 11 Then
            MessageBox.Show("File Corrupt, Incorrect Player Names")
            Exit Sub
        End If

        ' The tabs switch to the team view so the loaded team is visible.
        TeamTab.SelectedIndex = 0
        MainTab.SelectedIndex = 1
        ' All five controls are cleared so the file replaces the whole team rather than adding to
        ' it.
        lstTeam.Items.Clear()
        Captain.Items.Clear()
        WK.Items.Clear()
        OB1.Items.Clear()
        OB2.Items.Clear()
        For i = 0 To 20 Step 2
            ' The name is trimmed here, and the same trimmed names are used when the selections
            ' are set below.
            Dim CrName As String = ReadFileArr(i).Trim
            Dim CrChk As New CheckBox
            CrChk.Content = CrName
            ' The paired field is converted to Boolean, so "True" ticks the player's box and
            ' "False" leaves it unticked.
            If ReadFileArr(i + 1) = True Then CrChk.IsChecked = True
            lstTeam.Items.Add(CrChk)
            Captain.Items.Add(CrName)
            WK.Items.Add(CrName)
            OB1.Items.Add(CrName)
            OB2.Items.Add(CrName)
        Next i
        ' The selections work because the same trimmed names were just added to each combo.
        Captain.SelectedItem = ReadFileArr(22).Trim
        OB1.SelectedItem = ReadFileArr(23).Trim
        OB2.SelectedItem = ReadFileArr(24).Trim
        WK.SelectedItem = ReadFileArr(25).Trim
        ' The count is set to 11 because the file has passed the 11-name check.
        Count.Content = "11"
    End Sub

#End Region

#Region "Building Teams"
    ''' <summary>
    ''' Clears team 1's list and its four role combos, then sets the player count to zero.
    ''' </summary>
    Private Sub ClearPlayers1()
        ClearPlayers(Team1Box, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2)
        TPlayer1.Content = "0"
    End Sub

    ''' <summary>
    ''' The same as ClearPlayers1, for team 2's controls and count.
    ''' </summary>
    Private Sub ClearPlayers2()
        ClearPlayers(Team2Box, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2)
        TPlayer2.Content = "0"
    End Sub
    Private Sub ClearPlayers(ByVal List As ListBox, ByVal Captain As ComboBox, ByVal WicketKeeper As ComboBox, _
                             ByVal Opening1 As ComboBox, ByVal Opening2 As ComboBox)
        List.Items.Clear()
        Captain.Items.Clear()
        WicketKeeper.Items.Clear()
        Opening1.Items.Clear()
        Opening2.Items.Clear()
    End Sub

    Private Sub Team1DragEnter(ByVal sender As System.Object, _
                            ByVal e As System.Windows.DragEventArgs) Handles Team1Box.DragEnter, Team2Box.DragEnter
        ' Only file drops get the copy effect; any other dragged data is left with the default
        ' effect.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effects = DragDropEffects.Copy
        End If
    End Sub

    'This procedure swaps two players so that the user can better customise the team
    Private Sub SwapPlayers(ByVal List As ListBox)
        ' A swap needs a second row, so lists with one or no players are refused.
        If List.Items.Count <= 1 Then
            MBox("Must Have At Least Two Players. ", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        ' InputBox returns "" when cancelled, and the next line treats that as doing nothing.
        Dim SwapRow As String = InputBox("Please Insert A Number To Swap With. ", My.Application.Info.Title, "1")
        If SwapRow = "" Then Exit Sub
        If Not IsNumeric(SwapRow) Then
            MBox("Input Was Not Numeric. ", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        ' The number is one-based, matching what the user sees.
        If SwapRow > List.Items.Count Or SwapRow <= 0 Then
            MBox("Input Was Not In Range 1 - " & List.Items.Count, MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        ' This converts the one-based row to the list's zero-based index.
        Dim SwapIndex As Integer = SwapRow - 1
        Dim SelectedRow As Integer = List.SelectedIndex
        'Nothing happens when no player is selected or the player would swap with itself
        If SelectedRow < 0 Or SelectedRow = SwapIndex Then Exit Sub
        ' For example, in [a,b,c,d,e] with b selected and 4 typed: Low is 1 and High is 3.
        ' Removing 3 then 1 gives [a,c,e]. Inserting d at 1 and b at 3 gives [a,d,c,b,e].
        Dim LowRow As Integer = Math.Min(SwapIndex, SelectedRow)
        Dim HighRow As Integer = Math.Max(SwapIndex, SelectedRow)
        Dim LowItem As Object = List.Items.Item(LowRow)
        Dim HighItem As Object = List.Items.Item(HighRow)
        'A player can't stand in two rows at once, so both are taken out, the higher row first so the lower keeps its index,
        'and put back with the lower row first so the higher one lands in its own slot.
        List.Items.RemoveAt(HighRow)
        List.Items.RemoveAt(LowRow)
        List.Items.Insert(LowRow, HighItem)
        List.Items.Insert(HighRow, LowItem)
    End Sub


#End Region

End Class
