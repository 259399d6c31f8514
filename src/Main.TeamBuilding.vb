' Builds two cricket teams in a WPF window, each shown as a ListBox of CheckBoxes (Team1Box or
' Team2Box), four role ComboBoxes (captain, two opening bowlers, wicket keeper) and a count label.
' Players arrive from PlayerBox through a button or a drag, or all at once from a .cstt team file
' dropped on a list or picked in a dialog. The player list and the four role lists must stay in
' step, so every routine that adds, removes or loads players updates all five controls and then
' rewrites the count label. Small per-team wrappers pass one team's controls to the shared
' routines. SaveTeam writes a header line and then one comma-separated line, and DragAdd and
' OpenTeam read that second line back.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Win32

Partial Public Class Main
    Inherits System.Windows.Window

#Region "Moving And Adding Players"
    ''' <summary>
    ''' Asks for a 1-based position and moves the selected player's CheckBox there; with nothing
    ''' selected it does nothing, and a list holding a single item is refused.
    ''' </summary>
    Private Sub MoveTo(List As ListBox)
        If List.SelectedItems.Count = 0 Then Exit Sub
        If List.Items.Count = 1 Then
            MBox("Must Have At Least 2 Players. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' InputBox returns an empty string when cancelled or left blank, so the move is quietly
        ' dropped.
        Dim Input As String = InputBox("Please Insert The Number You Want To Insert At", My.Application.Info.Title, "1")
        If Input = "" Then Exit Sub

        If Not IsNumeric(Input) Then
            MBox("Input Must Be Numeric. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' Valid positions are 1 to the count before removal, so with 11 players "0" and "12" are
        ' rejected.
        If (CDbl(Input) < 1) Or (CDbl(Input) > List.Items.Count) Then
            MBox("Number Was Out Of Range(1 - " & List.Items.Count & "). ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' The item is captured first because removing it clears the selection.
        Dim MovedPlayer As CheckBox = CType(List.SelectedItem, CheckBox)
        List.Items.RemoveAt(List.SelectedIndex)
        ' The item is removed before inserting, so the 1-based number Input becomes index Input-1 in
        ' the shorter list. For example, with 11 players, entering 11 appends at index 10. CInt rounds
        ' fractional input, so "2.6" goes to index 2.
        List.Items.Insert(CInt(CDbl(Input) - 1), MovedPlayer)
    End Sub

    ''' <summary>
    ''' Adds PlayerBox's selected player as a new CheckBox to the team list and to the team's four
    ''' role combo boxes, then writes the new count to the label.
    ''' </summary>
    Private Sub TeamAdd(List As ListBox, PlayerCount As Label)
        If PlayerCount.Content <> List.Items.Count Then List.Items.Clear() 'Clears list if the playercount is trying to go over multiple files

        If PlayerBox.SelectedItems.Count = 0 Then Exit Sub 'Nothing selected, nothing to add

        'Duplicate player check. VERY VERY IMPORTANT.
        For Each ExistingPlayer As CheckBox In List.Items
            ' The new CheckBox's Content holds the PlayerBox item itself, so this compares against
            ' the same value that gets stored.
            If ExistingPlayer.Content = PlayerBox.SelectedItem Then
                MBox("Cannot have duplicate player. ", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End If
        Next

        ' The duplicate check runs before the size check, so a repeat player gets the duplicate
        ' message even when the team is full.
        If List.Items.Count = 11 Then MBox("Cannot have more than 11 players. ", MessageBoxButton.OK, MessageBoxImage.Exclamation) : Exit Sub

        ' The team is picked by identity: any list other than Team1Box gets team 2's combo boxes.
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

        ' The CheckBox Content and the combo entries are the same item, which lets DeletePlayer
        ' remove all of them by that value.
        Dim PlayerCheck As New CheckBox
        PlayerCheck.Content = PlayerBox.SelectedItem

        List.Items.Add(PlayerCheck)
        ' Keeping the label equal to the list count stops the check at the top from clearing the
        ' list on the next add.
        PlayerCount.Content = List.Items.Count
    End Sub

#End Region


    ''' <summary>
    ''' Starts a copy drag of PlayerBox's selected item while the left button is held; the drop
    ''' handlers then call TeamAdd, which reads PlayerBox.SelectedItem again rather than the dragged
    ''' data.
    ''' </summary>
    Private Sub PlayerBox_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles PlayerBox.MouseMove
        'This stops us from getting errors if the mouse has been moved outside of the control

        If e.LeftButton = MouseButtonState.Released Then Exit Sub

        If PlayerBox.SelectedItems.Count = 0 Then
            Exit Sub
        ElseIf e.GetPosition(PlayerBox).X > 207 Then 'We don't want to drag if we are on the scrollbar
            Exit Sub
        End If

        ' When the dragged item is text, the drop arrives as StringFormat and is routed to
        ' TeamAdd.
        DragDrop.DoDragDrop(sender, PlayerBox.SelectedItem, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' FileDrop is tested first, so a drop carrying both formats is treated as a team file.
    ''' </summary>
    Private Sub Team1DragDrop(sender As Object, e As System.Windows.DragEventArgs) Handles Team1Box.Drop
        'Decides which sub to use, depending on format.

        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            DragAdd(Team1Box, e, T1Captain, T1OpeningBowler1, T1OpeningBowler2, T1WicketKeeper, TPlayer1)
        ElseIf (e.Data.GetDataPresent(DataFormats.StringFormat)) Then
            TeamAdd(Team1Box, TPlayer1)
        End If

    End Sub

    Private Sub Team2DragDrop(sender As Object, e As System.Windows.DragEventArgs) Handles Team2Box.Drop
        'Decides which sub to use, depending on format.

        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            DragAdd(Team2Box, e, T2Captain, T2OpeningBowler1, T2OpeningBowler2, T2WicketKeeper, TPlayer2)
        ElseIf (e.Data.GetDataPresent(DataFormats.StringFormat)) Then
            TeamAdd(Team2Box, TPlayer2)
        End If

    End Sub

    Private Sub DragAdd(ByVal List As ListBox, Args As DragEventArgs, Captain As ComboBox, Opening1 As ComboBox,
                        Opening2 As ComboBox, WicketKeeper As ComboBox, UpdateLabel As Label)
        'Set the file with the Dragged File
        Dim Files() As String = DirectCast(Args.Data.GetData(DataFormats.FileDrop), String())
        'Proper File Format
        If Not Files.Length = 1 Then
            MBox("You can only drag one file on at a time", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If
        Dim FilePath As String

        FilePath = Files(0)

        ' The last five characters must be exactly ".cstt".
        If Not FilePath.Substring(FilePath.Length - 5) = ".cstt" Then
            MBox("File Was Not Of Correct Format", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        'Read the file, and Split the members into an array. A file with no second line reads as
        'one empty field.
        Dim PlayerString() As String = If(System.IO.File.ReadAllLines(FilePath).ElementAtOrDefault(1), "").Split(",")

        'Array contains pairs of player name and boolean. Must have 11 pairs + Captain + Wicket + 2 Openers = 26
        If PlayerString.Length <> 26 Then
            MBox("The file is corrupt, insufficient players on team.", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        'Validates that players from file are valid
        Dim Valid As Integer = 0
        ' Each of the 11 player names at the even indices 0-20 must match a player.
        For i As Integer = 0 To 20 Step 2
            ' Matching uses the raw field, before the trimming done when the controls are filled;
            ' every match with CrArray adds one, so the total counts matches rather than distinct
            ' names.
            For Each CrPlayer As Player In CrArray
                If CrPlayer.CrName = PlayerString(i) Then Valid += 1
            Next
        Next

        If Valid < 11 Then
            System.Windows.MessageBox.Show("File Corrupt, Incorrect Player Names")
            Exit Sub
        End If

        ' Nothing is cleared until every check has passed, so a rejected file leaves the current
        ' team untouched.
        List.Items.Clear()
        Captain.Items.Clear()
        WicketKeeper.Items.Clear()
        Opening1.Items.Clear()
        Opening2.Items.Clear()

        'Populates system
        For i As Integer = 0 To 20 Step 2
            ' Names are trimmed here and where the roles are selected below, so each selected role
            ' matches an entry added to the combo boxes.
            Dim PlayerName As String = PlayerString(i).Trim
            Dim PlayerCheck As New CheckBox
            PlayerCheck.Content = PlayerName
            ' Flag fields are parsed from the "True"/"False" text SaveTeam writes; text that is
            ' not a Boolean string raises an InvalidCastException.
            If CType(PlayerString(i + 1), Boolean) Then PlayerCheck.IsChecked = True
            List.Items.Add(PlayerCheck)
            Captain.Items.Add(PlayerName)
            WicketKeeper.Items.Add(PlayerName)
            Opening1.Items.Add(PlayerName)
            Opening2.Items.Add(PlayerName)
        Next

        ' Fields 22 to 25 are captain, first opener, second opener and keeper, the order SaveTeam
        ' writes them; for team combo boxes, setting an opener also runs the SelectionChanged
        ' handler below, which checks that player's box.
        Captain.SelectedItem = PlayerString(22).Trim
        Opening1.SelectedItem = PlayerString(23).Trim
        Opening2.SelectedItem = PlayerString(24).Trim
        WicketKeeper.SelectedItem = PlayerString(25).Trim
        ' Set to match the 11 players just added, so TeamAdd's count check does not clear the
        ' list.
        UpdateLabel.Content = "11"

    End Sub

    ''' <summary>
    ''' Handles both team 1 opener combo boxes and checks the CheckBox whose content equals the new
    ''' selection; a previously chosen opener stays checked, and sender.selecteditem is late-bound.
    ''' </summary>
    Private Sub T1SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles T1OpeningBowler1.SelectionChanged, T1OpeningBowler2.SelectionChanged
        For Each PlayerCheck As CheckBox In Team1Box.Items
            If PlayerCheck.Content = sender.selecteditem Then
                PlayerCheck.IsChecked = True
                Exit For
            End If
        Next
    End Sub

    Private Sub T2SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles T2OpeningBowler1.SelectionChanged, T2OpeningBowler2.SelectionChanged
        For Each PlayerCheck As CheckBox In Team2Box.Items
            If PlayerCheck.Content = sender.selecteditem Then
                PlayerCheck.IsChecked = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unchecks the CheckBox matching team 1's selected wicket keeper; it takes no arguments and
    ''' handles no event here.
    ''' </summary>
    Private Sub T1WicketKeeperSelectionChanged()
        For Each PlayerCheck As CheckBox In Team1Box.Items
            If PlayerCheck.Content = T1WicketKeeper.SelectedItem Then
                PlayerCheck.IsChecked = False
                Exit For
            End If
        Next
    End Sub

    Private Sub T2WicketKeeperSelectionChanged()
        For Each PlayerCheck As CheckBox In Team2Box.Items
            If PlayerCheck.Content = T2WicketKeeper.SelectedItem Then
                PlayerCheck.IsChecked = False
                Exit For
            End If
        Next
    End Sub

#Region "Player Input"
    ''' <summary>
    ''' Removes the selected player from the list and, by name, from all four role combo boxes; a
    ''' CheckBox is matched through its Content, and any other item is removed by its own value.
    ''' </summary>
    Private Sub DeletePlayer(List As ListBox, Captain As ComboBox, WicketKeeper As ComboBox, OpeningBowler1 As ComboBox, OpeningBowler2 As ComboBox, LabelCount As Label)
        Dim Selected As CheckBox = TryCast(List.SelectedItem, CheckBox)
        Dim Item As Object = If(Selected Is Nothing, List.SelectedItem, Selected.Content)
        List.Items.Remove(List.SelectedItem)
        Captain.Items.Remove(Item)
        WicketKeeper.Items.Remove(Item)
        OpeningBowler1.Items.Remove(Item)
        OpeningBowler2.Items.Remove(Item)
        ' Rewritten so the label keeps matching the list for TeamAdd's check.
        LabelCount.Content = List.Items.Count
    End Sub

    ''' <summary>
    ''' Each of the wrappers that follow runs a shared routine against one team's controls.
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
    ''' With nothing selected, ?. yields Nothing, which clears the captain selection; the role
    ''' setters below work the same way.
    ''' </summary>
    Private Sub AddCaptain1()
        T1Captain.SelectedItem = Team1Box.SelectedItem?.Content
    End Sub

    Private Sub AddCaptain2()
        T2Captain.SelectedItem = Team2Box.SelectedItem?.Content
    End Sub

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
    ''' Writes a team to a .cstt file once Validate returns True; cancelling the dialog leaves
    ''' FileName empty, so nothing is written.
    ''' </summary>
    Private Sub SaveTeam(List As ListBox, Captain As ComboBox, WicketKeeper As ComboBox, OpeningBowler1 As ComboBox, OpeningBowler2 As ComboBox)
        If Validate(List, Captain, WicketKeeper, OpeningBowler1, OpeningBowler2) = False Then Exit Sub

        Dim SaveDialog As New SaveFileDialog
        SaveDialog.Filter = "CrickStat Team File|*.cstt"
        SaveDialog.ShowDialog()
        If SaveDialog.FileName = "" Then Exit Sub

        ' Readers skip this first line and take only the second line, and OpenTeam expects exactly
        ' one carriage return, which this newline supplies.
        Dim TeamString As String = "CrickStats File Version 1.0" & Environment.NewLine
        For Each PlayerCheck As CheckBox In List.Items
            ' Each pair ends with a comma, so 11 players give 22 fields before the four role
            ' names: 26 in all, the count both loaders require.
            TeamString &= PlayerCheck.Content & "," & PlayerCheck.IsChecked & ","
        Next
        ' The file order is captain, first opener, second opener, keeper, which differs from this
        ' method's parameter order; the loaders read fields 22 to 25 in the file order.
        TeamString &= Captain.SelectedItem & "," & OpeningBowler1.SelectedItem & "," & OpeningBowler2.SelectedItem & "," & WicketKeeper.SelectedItem

        System.IO.File.WriteAllText(SaveDialog.FileName, TeamString)
        MBox("Team Saved Succesfully.", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' Loads a team from a file picked in a dialog, running the same checks and filling the same
    ''' controls as DragAdd, but without trimming names.
    ''' </summary>
    Private Sub OpenTeam(List As ListBox, Captain As ComboBox, WicketKeeper As ComboBox, OpeningBowler1 As ComboBox, OpeningBowler2 As ComboBox, UpdateLabel As Label)
        Dim OpenDialog As New OpenFileDialog
        OpenDialog.Filter = "CrickStat Team File|*.cstt"
        OpenDialog.ShowDialog()

        ' A cancelled dialog leaves FileName empty and falls through with no message.
        If OpenDialog.FileName = "" Then
        ElseIf OpenDialog.FileName.Substring(OpenDialog.FileName.Length - 4, 4) <> "cstt" Then
            'Checks to see if File is of .cstt or not
            MBox("The file is not of the correct format.", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Else
            'Checks to see if file can be read
            Dim FileString As String = IO.File.ReadAllText(OpenDialog.FileName)

            ' Splitting on carriage return must give two parts, so the file needs exactly one line
            ' break; one extra trailing newline makes three parts and the file is rejected.
            If FileString = "" Then
                MBox("File Contains No Data!", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                'Checks for Corrupt or Odd File
            ElseIf FileString.Split(Chr(13)).Length <> 2 Then
                MBox("The file is corrupt, not correct data on file", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                'Checks for Bad Data
            Else
                'Creates Array of words
                Dim PlayerString() As String = If(IO.File.ReadAllLines(OpenDialog.FileName).ElementAtOrDefault(1), "").Split(",")
                'Sees if there are enough players
                If PlayerString.Length <> 26 Then
                    MBox("The File Is Corrupt - Corrupt Data", MessageBoxButton.OK, MessageBoxImage.Information)
                Else
                    'See if players are valid
                    Dim Valid As Integer = 0 'Should be 11 once finished
                    ' Even indices 0-20 are the 11 players. Every match with CrArray counts, and at
                    ' least 11 are needed.
                    For i As Integer = 0 To 20 Step 2
                        For Each CrPlayer As Player In CrArray
                            If CrPlayer.CrName = PlayerString(i) Then Valid = Valid + 1
                        Next
                    Next

                    'Checks to see if Correct Players are there
                    If Valid < 11 Then
                        System.Windows.MessageBox.Show("File Corrupt, Incorrect Player Names")
                        Exit Sub
                    End If

                    ' As in DragAdd, nothing is cleared until every check has passed.
                    List.Items.Clear()
                    Captain.Items.Clear()
                    WicketKeeper.Items.Clear()
                    OpeningBowler1.Items.Clear()
                    OpeningBowler2.Items.Clear()

                    'Populates system
                    For i As Integer = 0 To 20 Step 2
                        Dim PlayerName As String = PlayerString(i)
                        Dim PlayerCheck As New CheckBox
                        PlayerCheck.Content = PlayerName
                        ' This parses the same "True"/"False" flags as DragAdd and raises the same
                        ' exception for any other text.
                        If CType(PlayerString(i + 1), Boolean) Then PlayerCheck.IsChecked = True
                        List.Items.Add(PlayerCheck)
                        Captain.Items.Add(PlayerName)
                        WicketKeeper.Items.Add(PlayerName)
                        OpeningBowler1.Items.Add(PlayerName)
                        OpeningBowler2.Items.Add(PlayerName)
                    Next

                    ' Names are untrimmed here and when the combo boxes are filled, so each
                    ' selection matches its entry exactly.
                    Captain.SelectedItem = PlayerString(22)
                    OpeningBowler1.SelectedItem = PlayerString(23)
                    OpeningBowler2.SelectedItem = PlayerString(24)
                    WicketKeeper.SelectedItem = PlayerString(25)
                    UpdateLabel.Content = "11"

                End If

            End If
        End If
    End Sub

#End Region

End Class
