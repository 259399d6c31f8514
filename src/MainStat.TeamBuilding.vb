' Handles the team-building side of the main window: each of two teams has a list of player check
' boxes plus four combo boxes for captain, two opening bowlers and wicket keeper, and every
' routine takes the controls of one team as parameters so a single body serves both. Players get
' into a team by a button or by dragging a name from PlayerBox (TeamAdd), or all at once from a
' .cstt file dropped onto the list (DragAdd) or chosen in a dialog (OpenTeam). SaveTeam writes the
' format both loaders read back: a header line, then one line of 26 comma-separated fields. Each
' name added to a list is also added to that team's four combo boxes, and removal takes it out of
' all five, so the lists and combos hold the same names.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports TaskDialogInterop
Imports System.IO
Imports Microsoft.Win32

Partial Public Class MainStat
    Inherits Elysium.Controls.Window

    ''' <summary>
    ''' Empties a team's player list and its four role combo boxes together, keeping the five
    ''' controls in step.
    ''' </summary>
    Private Sub ClearPlayers(List As ListBox, Captain As ComboBox, WicketKeeper As ComboBox, Opening1 As ComboBox, Opening2 As ComboBox)
        List.Items.Clear()
        Captain.Items.Clear()
        WicketKeeper.Items.Clear()
        Opening1.Items.Clear()
        Opening2.Items.Clear()
    End Sub

    ''' <summary>
    ''' Wired to both team lists: file drops are shown as a copy; for any other data the effect is
    ''' left as WPF set it.
    ''' </summary>
    Private Sub Team1DragEnter(sender As Object, e As DragEventArgs) Handles Team1Box.DragEnter, Team2Box.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effects = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Swaps the selected player with the one at a 1-based position the user types, using
    ''' remove-and-reinsert because ListBox items have no swap.
    ''' </summary>
    Private Sub SwapPlayers(List As ListBox)
        If List.Items.Count <= 1 Then
            MBox("Must Have At Least Two Players. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        Dim Input As String = InputBox("Please Insert A Number To Swap With. ", My.Application.Info.Title, "1")
        ' An empty string is what the box returns on Cancel, so it ends the command quietly.
        If Input = "" Then
            Return
        End If
        If Not IsNumeric(Input) Then
            MBox("Input Was Not Numeric. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        ' The input is 1-based, so the valid range is 1 to the item count.
        If CDbl(Input) > List.Items.Count Or CDbl(Input) <= 0 Then
            MBox("Input Was Not In Range 1 - " & List.Items.Count, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        ' A fractional entry is rounded by CInt to the nearest even number: "2.5" gives CInt(1.5)
        ' = 2, the third item.
        Dim Index As Integer = CInt(CDbl(Input) - 1)
        Dim Current As Integer = List.SelectedIndex
        ' No selection (-1) or picking the selected item's own position leaves the list as it is.
        If Current < 0 Or Current = Index Then
            Return
        End If
        Dim Low As Integer = Math.Min(Index, Current)
        Dim High As Integer = Math.Max(Index, Current)
        Dim LowItem As Object = List.Items.Item(Low)
        Dim HighItem As Object = List.Items.Item(High)
        ' The higher index goes first so removing it does not shift the lower one; for example,
        ' selected 4 and input "2" give Low 1, High 4: both items are read, 4 then 1 are removed,
        ' HighItem goes in at 1 and LowItem back at 4.
        List.Items.RemoveAt(High)
        List.Items.RemoveAt(Low)
        List.Items.Insert(Low, HighItem)
        List.Items.Insert(High, LowItem)
    End Sub

    ''' <summary>
    ''' Moves the selected player to a 1-based position the user types, shifting the others.
    ''' </summary>
    Private Sub MoveTo(List As ListBox)
        If List.SelectedItems.Count = 0 Then
            Return
        End If
        If List.Items.Count = 1 Then
            MBox("Must Have At Least 2 Players. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        Dim Input As String = InputBox("Please Insert The Number You Want To Insert At", My.Application.Info.Title, "1")
        If Input = "" Then
            Return
        End If
        If Not IsNumeric(Input) Then
            MBox("Input Must Be Numeric. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        If CDbl(Input) < 1 Or CDbl(Input) > List.Items.Count Then
            MBox("Number Was Out Of Range(1 - " & List.Items.Count & "). ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        ' The item is held before removal; the cast expects the list to hold CheckBox items, as
        ' TeamAdd and the loaders create.
        Dim Temp As CheckBox = CType(List.SelectedItem, CheckBox)
        List.Items.RemoveAt(List.SelectedIndex)
        ' The target index is taken in the list after removal; with 11 players and input 11 the
        ' list drops to 10 and the insert at index 10 appends at the end.
        List.Items.Insert(CInt(CDbl(Input) - 1), Temp)

    End Sub

    ''' <summary>
    ''' Adds PlayerBox's selected name to a team as a new unticked CheckBox and to that team's four
    ''' role combos, refusing duplicates and a 12th player.
    ''' </summary>
    Private Sub TeamAdd(List As ListBox, PlayerCount As Label)
        ' PlayerCount holds the count last written by this class; if it disagrees with the list,
        ' the list alone is emptied before adding, and the combo boxes are left as they are.
        If PlayerCount.Content <> List.Items.Count Then
            List.Items.Clear()
        End If
        If PlayerBox.SelectedItems.Count = 0 Then
            Return
        End If
        For Each Play As CheckBox In List.Items
            ' Duplicates are detected by comparing each check box's Content with the selected
            ' name.
            If Play.Content = PlayerBox.SelectedItem Then
                MBox("Cannot have duplicate player. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Return
            End If
        Next
        If List.Items.Count = 11 Then
            MBox("Cannot have more than 11 players. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        ' The team is chosen by reference: only Team1Box fills the T1 combos, and any other list
        ' fills the T2 combos.
        If List Is Team1Box Then
            T1Captain.Items.Add(PlayerBox.SelectedItem)
            T1OpeningBowler1.Items.Add(PlayerBox.SelectedItem)
            T1OpeningBowler2.Items.Add(PlayerBox.SelectedItem)
            T1WicketKeeper.Items.Add(PlayerBox.SelectedItem)
        Else
            T2Captain.Items.Add(PlayerBox.SelectedItem)
            T2OpeningBowler1.Items.Add(PlayerBox.SelectedItem)
            T2OpeningBowler2.Items.Add(PlayerBox.SelectedItem)
            T2WicketKeeper.Items.Add(PlayerBox.SelectedItem)
        End If

        Dim TempBox As New CheckBox
        TempBox.Content = PlayerBox.SelectedItem
        List.Items.Add(TempBox)
        ' Keeps the label in step with the list, which the check at the top of this method depends
        ' on.
        PlayerCount.Content = List.Items.Count

    End Sub

    ''' <summary>
    ''' Starts a copy drag of the selected PlayerBox name while the left button is held.
    ''' </summary>
    Private Sub PlayerBox_MouseMove(sender As Object, e As MouseEventArgs) Handles PlayerBox.MouseMove
        If e.LeftButton = MouseButtonState.Released Then
            Return
        End If
        If PlayerBox.SelectedItems.Count = 0 Then
            Return
        End If
        Dim Position As Point = e.GetPosition(PlayerBox)
        ' The drag only starts when the pointer is at most 207 units from PlayerBox's left edge.
        If Position.X > 207 Then
            Return
        End If
        DragDrop.DoDragDrop(CType(sender, DependencyObject), PlayerBox.SelectedItem, DragDropEffects.Copy)

    End Sub

    ''' <summary>
    ''' A dropped file loads a whole team; a dropped string adds one player. TeamAdd reads
    ''' PlayerBox.SelectedItem again rather than the dragged data.
    ''' </summary>
    Private Sub Team1DragDrop(sender As Object, e As DragEventArgs) Handles Team1Box.Drop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            DragAdd(Team1Box, e, T1Captain, T1OpeningBowler1, T1OpeningBowler2, T1WicketKeeper, TPlayer1)
            Return
        End If
        If e.Data.GetDataPresent(DataFormats.StringFormat) Then
            TeamAdd(Team1Box, TPlayer1)
        End If
    End Sub

    Private Sub Team2DragDrop(sender As Object, e As DragEventArgs) Handles Team2Box.Drop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            DragAdd(Team2Box, e, T2Captain, T2OpeningBowler1, T2OpeningBowler2, T2WicketKeeper, TPlayer2)
            Return
        End If
        If e.Data.GetDataPresent(DataFormats.StringFormat) Then
            TeamAdd(Team2Box, TPlayer2)
        End If
    End Sub

    ''' <summary>
    ''' Loads a team from a single dropped .cstt file, then checks the field count and player names
    ''' before touching the controls, so a rejected file leaves the team as it was.
    ''' </summary>
    Private Sub DragAdd(List As ListBox, Args As DragEventArgs, Captain As ComboBox, Opening1 As ComboBox, Opening2 As ComboBox, WicketKeeper As ComboBox, UpdateLabel As Label)
        Dim Files() As String = DirectCast(Args.Data.GetData(DataFormats.FileDrop), String())
        If Not Files.Length = 1 Then
            MBox("You can only drag one file on at a time", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        Dim File As String = Files(0)
        ' Only names ending in exactly ".cstt" (five characters, dot included) are accepted.
        If File.Substring(File.Length - 5) <> ".cstt" Then
            MBox("File Was Not Of Correct Format", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        ' Only the second line is read. The first line is the version header written by SaveTeam.
        ' A file with no second line reads as one empty field.
        Dim Data As String() = If(System.IO.File.ReadAllLines(File).ElementAtOrDefault(1), "").Split(","c)
        ' 26 fields come from SaveTeam's layout: 11 name/flag pairs in fields 0 to 21, then
        ' captain, opening bowler 1, opening bowler 2 and wicket keeper in 22 to 25.
        If Not Data.Length = 26 Then
            MBox("The file is corrupt, insufficient players on team.", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        Dim Exist As Integer = 0
        ' The eleven player fields 0 to 20 are tested, and each must be a name in CrArray.
        For x = 0 To 20 Step 2
            For Each Play As Player In CrArray
                If Play.CrName = Data(x) Then
                    Exist += 1
                End If
            Next
        Next
        ' Every match across CrArray is counted, so the total is the number of name and CrArray
        ' entry pairs that are equal.
        If Exist < 11 Then
            MessageBox.Show("File Corrupt, Incorrect Player Names")
            Return
        End If
        List.Items.Clear()
        Captain.Items.Clear()
        WicketKeeper.Items.Clear()
        Opening1.Items.Clear()
        Opening2.Items.Clear()
        For x = 0 To 20 Step 2
            ' Names are trimmed here and for the four role fields, so surrounding spaces in the
            ' file do not stop the role selections from matching the combo entries.
            Dim PlayName As String = Data(x).Trim
            Dim Temp As New CheckBox
            Temp.Content = PlayName
            ' The odd field holds the IsChecked value that SaveTeam wrote as text, read back by
            ' CBool.
            If CBool(Data(x + 1)) = True Then
                Temp.IsChecked = True
            End If
            List.Items.Add(Temp)
            Captain.Items.Add(PlayName)
            WicketKeeper.Items.Add(PlayName)
            Opening1.Items.Add(PlayName)
            Opening2.Items.Add(PlayName)
        Next
        Captain.SelectedItem = Data(22).Trim
        Opening1.SelectedItem = Data(23).Trim
        Opening2.SelectedItem = Data(24).Trim
        WicketKeeper.SelectedItem = Data(25).Trim
        ' The label is set to the text "11", the count of a full loaded team, for TeamAdd's count
        ' check.
        UpdateLabel.Content = "11"

    End Sub

    ''' <summary>
    ''' Choosing an opening bowler in either team 1 combo ticks the check box of that player in
    ''' Team1Box, stopping at the first name that matches.
    ''' </summary>
    Private Sub T1SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles T1OpeningBowler1.SelectionChanged, T1OpeningBowler2.SelectionChanged
        For Each Records As CheckBox In Team1Box.Items
            ' sender is late-bound here, so SelectedItem is read from whichever combo raised the
            ' event.
            If Records.Content = sender.selecteditem Then
                Records.IsChecked = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as the team 1 handler, for Team2Box and the team 2 opening bowler combos.
    ''' </summary>
    Private Sub T2SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles T2OpeningBowler1.SelectionChanged, T2OpeningBowler2.SelectionChanged
        For Each Records As CheckBox In Team2Box.Items
            If Records.Content = sender.selecteditem Then
                Records.IsChecked = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the tick of the player chosen as team 1 wicket keeper, the reverse of what choosing
    ''' an opening bowler does.
    ''' </summary>
    Private Sub T1WicketKeeperSelectionChanged()
        For Each Records As CheckBox In Team1Box.Items
            If Records.Content = T1WicketKeeper.SelectedItem Then
                Records.IsChecked = False
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the tick of the player chosen as team 2 wicket keeper.
    ''' </summary>
    Private Sub T2WicketKeeperSelectionChanged()
        For Each Records As CheckBox In Team2Box.Items
            If Records.Content = T2WicketKeeper.SelectedItem Then
                Records.IsChecked = False
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes the selected player from the list and the name from all four combos, then refreshes
    ''' the count label.
    ''' </summary>
    Private Sub DeletePlayer(List As ListBox, Captain As ComboBox, WicketKeeper As ComboBox, OpeningBowler1 As ComboBox, OpeningBowler2 As ComboBox, LabelCount As Label)
        Dim Selected As Object = List.SelectedItem
        Dim PlayName As Object = Selected
        ' The combos hold plain names while the list holds check boxes, so a CheckBox is unwrapped
        ' to its Content before removal from the combos.
        If TypeOf Selected Is CheckBox Then
            PlayName = CType(Selected, CheckBox).Content
        End If
        List.Items.Remove(Selected)
        Captain.Items.Remove(PlayName)
        WicketKeeper.Items.Remove(PlayName)
        OpeningBowler1.Items.Remove(PlayName)
        OpeningBowler2.Items.Remove(PlayName)
        LabelCount.Content = List.Items.Count
    End Sub

    ''' <summary>
    ''' These short routines bind the shared methods to one team's controls; the 1 or T1 forms use
    ''' Team1Box and the T1 combos, the 2 or T2 forms the team 2 ones.
    ''' </summary>
    Private Sub MovePlayer1()
        MoveTo(Team1Box)
    End Sub

    Private Sub MovePlayer2()
        MoveTo(Team2Box)
    End Sub

    Private Sub SwapPlayer1()
        SwapPlayers(Team1Box)
    End Sub

    Private Sub SwapPlayer2()
        SwapPlayers(Team2Box)
    End Sub

    Private Sub AddPlayer1()
        TeamAdd(Team1Box, TPlayer1)
    End Sub

    Private Sub AddPlayer2()
        TeamAdd(Team2Box, TPlayer2)
    End Sub

    Private Sub DeletePlayerT1()
        DeletePlayer(Team1Box, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2, TPlayer1)
    End Sub

    Private Sub DeletePlayerT2()
        DeletePlayer(Team2Box, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2, TPlayer2)
    End Sub

    ''' <summary>
    ''' The list item's Content is a name that is also an item in the combo, so setting SelectedItem
    ''' to it selects that entry; with nothing selected the ?. operator yields Nothing.
    ''' </summary>
    Private Sub AddCaptain1()
        T1Captain.SelectedItem = Team1Box.SelectedItem?.Content
    End Sub

    Private Sub AddCaptain2()
        T2Captain.SelectedItem = Team2Box.SelectedItem?.Content
    End Sub

    ''' <summary>
    ''' AddOpening11 and AddOpening12 set opening bowler 1 for teams 1 and 2; AddOpening21 and
    ''' AddOpening22 set opening bowler 2.
    ''' </summary>
    Private Sub AddOpening11()
        T1OpeningBowler1.SelectedItem = Team1Box.SelectedItem?.Content
    End Sub

    Private Sub AddOpening12()
        T2OpeningBowler1.SelectedItem = Team2Box.SelectedItem?.Content
    End Sub

    Private Sub AddOpening21()
        T1OpeningBowler2.SelectedItem = Team1Box.SelectedItem?.Content
    End Sub

    Private Sub AddOpening22()
        T2OpeningBowler2.SelectedItem = Team2Box.SelectedItem?.Content
    End Sub

    Private Sub AddWicketKeeper1()
        T1WicketKeeper.SelectedItem = Team1Box.SelectedItem?.Content
    End Sub

    Private Sub AddWicketKeeper2()
        T2WicketKeeper.SelectedItem = Team2Box.SelectedItem?.Content
    End Sub

    Private Sub Save1()
        SaveTeam(Team1Box, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2)
    End Sub

    Private Sub Save2()
        SaveTeam(Team2Box, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2)
    End Sub

    Private Sub Open1()
        OpenTeam(Team1Box, T1Captain, T1WicketKeeper, T1OpeningBowler1, T1OpeningBowler2, TPlayer1)
    End Sub

    Private Sub Open2()
        OpenTeam(Team2Box, T2Captain, T2WicketKeeper, T2OpeningBowler1, T2OpeningBowler2, TPlayer2)
    End Sub

    ''' <summary>
    ''' Writes a team to a chosen .cstt file after Validate approves it; a False result ends the
    ''' save.
    ''' </summary>
    Private Sub SaveTeam(List As ListBox, Captain As ComboBox, WicketKeeper As ComboBox, OpeningBowler1 As ComboBox, OpeningBowler2 As ComboBox)
        If Validate(List, Captain, WicketKeeper, OpeningBowler1, OpeningBowler2) = False Then
            Return
        End If

        Dim Save As New Microsoft.Win32.SaveFileDialog
        Save.Filter = "CrickStat Team File|*.cstt"
        Save.ShowDialog()

        ' The dialog's result is not read; an empty FileName is taken to mean the user cancelled.
        If Save.FileName = "" Then
            Return
        End If

        ' The header is the first line; both loaders skip it and read only the second line.
        Dim Text As String = "CrickStats File Version 1.0" & Environment.NewLine

        For Each Play As CheckBox In List.Items
            ' Each player adds a name and its True/False tick, each followed by a comma; 11
            ' players give fields 0 to 21.
            Text &= Play.Content & "," & Play.IsChecked & ","

        Next

        ' The four roles are written in the order the loaders read them (22 to 25), with no
        ' trailing line break after them.
        Text &= Captain.SelectedItem & "," & OpeningBowler1.SelectedItem & "," & OpeningBowler2.SelectedItem & "," & WicketKeeper.SelectedItem
        File.WriteAllText(Save.FileName, Text)
        MBox("Team Saved Succesfully.", MessageBoxButton.OK, MessageBoxImage.Information)


    End Sub

    ''' <summary>
    ''' Loads a team from a file chosen in a dialog, running the same checks and fills as DragAdd
    ''' but without trimming names.
    ''' </summary>
    Private Sub OpenTeam(List As ListBox, Captain As ComboBox, WicketKeeper As ComboBox, OpeningBowler1 As ComboBox, OpeningBowler2 As ComboBox, UpdateLabel As Label)
        Dim Open As New OpenFileDialog
        Open.Filter = "CrickStat Team File|*.cstt"
        Open.ShowDialog()

        If Open.FileName = "" Then
            Return
        End If
        ' Only the last four characters are compared, so any name ending in "cstt" passes.
        If Not Open.FileName.Substring(Open.FileName.Length - 4, 4) = "cstt" Then
            MBox("The file is not of the correct format.", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        Dim File As String = System.IO.File.ReadAllText(Open.FileName)
        If File = "" Then
            MBox("File Contains No Data!", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        ' Splitting on carriage returns must give exactly two parts, so the file needs exactly one
        ' line break, as SaveTeam writes it after the header.
        Dim Bits As String() = File.Split(ControlChars.Cr)
        If Not Bits.Length = 2 Then
            MBox("The file is corrupt, not correct data on file", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        ' The file is read again as lines to take the second line, the data line.
        Dim InFile As String = If(System.IO.File.ReadAllLines(Open.FileName).ElementAtOrDefault(1), "")

        Dim All() As String = InFile.Split(","c) 'Split It Up
        If All.Length <> 26 Then
            MBox("The File Is Corrupt - Corrupt Data", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        Dim Exist As Integer = 0

        ' The eleven player fields are tested, and at least 11 must match a name in CrArray.
        For x = 0 To 20 Step 2
            For Each Play As Player In CrArray
                If Play.CrName = All(x) Then
                    Exist += 1
                End If
            Next
        Next

        ' The same pair count as in DragAdd; fewer than 11 rejects the file before any control is
        ' cleared.
        If Not Exist >= 11 Then
            MessageBox.Show("File Corrupt, Incorrect Player Names")
            Return
        End If

        List.Items.Clear()
        Captain.Items.Clear()
        WicketKeeper.Items.Clear()
        OpeningBowler1.Items.Clear()
        OpeningBowler2.Items.Clear()

        ' Even fields are names and the field after each is its tick flag, as SaveTeam wrote them.
        For x = 0 To 20 Step 2
            Dim PlayName As String = All(x)
            Dim Temp As New CheckBox
            Temp.Content = PlayName
            If CBool(All(x + 1)) = True Then
                Temp.IsChecked = True
            End If

            List.Items.Add(Temp)
            Captain.Items.Add(PlayName)
            WicketKeeper.Items.Add(PlayName)
            OpeningBowler1.Items.Add(PlayName)
            OpeningBowler2.Items.Add(PlayName)
        Next
        ' The role fields are used untrimmed, so they select a combo entry only when they equal a
        ' loaded name exactly.
        Captain.SelectedItem = All(22)
        OpeningBowler1.SelectedItem = All(23)
        OpeningBowler2.SelectedItem = All(24)
        WicketKeeper.SelectedItem = All(25)
        UpdateLabel.Content = "11"
    End Sub

End Class
