' Holds the program's shared state and helpers. GetInternalPlayers parses the embedded Players
' resource into Player objects and fills a master list, ten per-country lists and a list of
' players whose birthday is today. The lists are never cleared, so loading should happen once. The
' Return* functions turn short codes into display text. InterfaceSelectorReg stores the interface
' choice in the registry, and init hooks a message box onto unhandled exceptions.
Imports System.Windows

Module LoadUnload
    ''' <summary>
    ''' Every parsed player, in resource order; the country and birthday lists below hold these same
    ''' Player instances as subsets.
    ''' </summary>
    Public CrArray As New List(Of Player)
    Public CrAu As New List(Of Player)
    Public CrEN As New List(Of Player)
    Public CrIn As New List(Of Player)
    Public CrWI As New List(Of Player)
    Public CrSA As New List(Of Player)
    Public CrPK As New List(Of Player)
    Public CrNZ As New List(Of Player)
    Public CrBG As New List(Of Player)
    Public CrSL As New List(Of Player)
    Public CrZW As New List(Of Player)
    ''' <summary>
    ''' Players whose day and month of birth equal today's, as judged at load time.
    ''' </summary>
    Public CrBr As New List(Of Player)
    Public TeamInt As New List(Of String)
    Public CommandArgs = Nothing
    Public PlayersLoaded As Integer
    Public ArgStop As Integer = 0
    Public CrText() As String
    Public playercount As Integer = 0
    Public args As String
    ''' <summary>
    ''' Call once at startup; each call adds another handler, and so another message box per
    ''' exception.
    ''' </summary>
    Public Sub init()

        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf appexception
    End Sub
    ''' <summary>
    ''' Uses the application title as caption, with an OK button and information icon unless the
    ''' caller overrides them.
    ''' </summary>
    Public Sub MBox(MText As String, Optional MBtn As MessageBoxButton = MessageBoxButton.OK, Optional MIcon As MessageBoxImage = MessageBoxImage.Information)
        MessageBox.Show(MText, My.Application.Info.Title, MBtn, MIcon)
    End Sub

    ''' <summary>
    ''' Only reports the error; handling this event does not keep the process from terminating.
    ''' </summary>
    Public Sub appexception(sender As Object, e As UnhandledExceptionEventArgs)
        MessageBox.Show(e.ExceptionObject.Message, My.Application.Info.Title, MessageBoxButton.OK, MessageBoxImage.Error)

    End Sub

    ''' <summary>
    ''' Splits on line feed only, so each line of a CR-LF resource keeps its trailing carriage
    ''' return, and a trailing newline yields an empty last line that is still turned into a Player.
    ''' </summary>
    Public Sub GetInternalPlayers()
        CrText = My.Resources.Players.Split(Chr(10))
        For Each PlayerLine In CrText
            Dim tempplayer As New Player(PlayerLine)
            CrArray.Add(tempplayer)
            Dim SplitDOB() As String
            ' Only the first two parts are compared through Val, so "05/03/1980" gives 5 and 3 and
            ' matches on 5 March; a date without "/" is skipped.
            If tempplayer.CrBirth.Contains("/") Then
                SplitDOB = tempplayer.CrBirth.Split("/")
                If Val(SplitDOB(0)) = Val(Format(Now, "dd")) And Val(SplitDOB(1)) = Val(Format(Now, "MM")) Then
                    CrBr.Add(tempplayer)
                End If
            End If
            'Add internal players
            Select Case tempplayer.CrCountry
                Case "Australia"
                    CrAu.Add(tempplayer)
                Case "England"
                    CrEN.Add(tempplayer)
                Case "India"
                    CrIn.Add(tempplayer)
                Case "West Indies"
                    CrWI.Add(tempplayer)
                Case "South Africa"
                    CrSA.Add(tempplayer)
                Case "Pakistan"
                    CrPK.Add(tempplayer)
                Case "New Zealand"
                    CrNZ.Add(tempplayer)
                Case "Bangladesh"
                    CrBG.Add(tempplayer)
                Case "Sri Lanka"
                    CrSL.Add(tempplayer)
                Case "Zimbabwe"
                    CrZW.Add(tempplayer)
            End Select

        Next
        ' Acts as a loaded flag; it is set only after the loop finishes.
        PlayersLoaded = 1
    End Sub

    ''' <summary>
    ''' Returns an Object, since no type is declared. String.Equals is ordinal, so "aus" gives "".
    ''' An unknown code also gives "", and a Nothing code throws when .Equals is called.
    ''' </summary>
    Public Function ReturnCountryCode(CCode As String)
        With CCode
            If .Equals("AUS") Then
                Return "Australia"
            ElseIf .Equals("ENG") Then
                Return "England"
            ElseIf .Equals("IND") Then
                Return "India"
            ElseIf .Equals("WIN") Then
                Return "West Indies"
            ElseIf .Equals("SAF") Then
                Return "South Africa"
            ElseIf .Equals("PAK") Then
                Return "Pakistan"
            ElseIf .Equals("NZL") Then
                Return "New Zealand"
            ElseIf .Equals("BAN") Then
                Return "Bangladesh"
            ElseIf .Equals("SRL") Then
                Return "Sri Lanka"
            ElseIf .Equals("ZIM") Then
                Return "Zimbabwe"
            End If
            Return ""
        End With

    End Function

    ''' <summary>
    ''' Only "RH" and "LH" map exactly; anything else returns "".
    ''' </summary>
    Public Function ReturnBattingCode(Code As String)
        With Code
            If .Equals("RH") Then
                Return "Right Handed"
            ElseIf .Equals("LH") Then
                Return "Left Handed"
            End If
            Return ""
        End With

    End Function


    ''' <summary>
    ''' Trims first, so " A " still maps to "Left Arm". An unknown code returns Nothing rather than
    ''' the "" returned by the other two lookups.
    ''' </summary>
    Public Function ReturnBowlingCode(Code As String)

        With Code.Trim
            If .Equals("A") Then
                Return "Left Arm"
            ElseIf .Equals("B") Then
                Return "Right Arm"
            ElseIf .Equals("C") Then
                Return "Medium"
            ElseIf .Equals("D") Then
                Return "Medium Fast"
            ElseIf .Equals("R") Then
                Return "Fast Medium"
            ElseIf .Equals("E") Then
                Return "Fast"
            ElseIf .Equals("F") Then
                Return "Off Break"
            ElseIf .Equals("G") Then
                Return "Leg Break"
            ElseIf .Equals("H") Then
                Return "Left Arm Orthodox"
            ElseIf .Equals("I") Then
                Return "Left Arm Chinaman (Googly)"
            ElseIf .Equals("J") Then
                Return "Left Arm Medium"
            ElseIf .Equals("K") Then
                Return "Left Arm Medium Fast"
            ElseIf .Equals("S") Then
                Return "Left Arm Fast Medium"
            ElseIf .Equals("L") Then
                Return "Left Arm Fast"
            ElseIf .Equals("M") Then
                Return "Right Arm Off Break"
            ElseIf .Equals("N") Then
                Return "Right Arm Leg Break"
            ElseIf .Equals("O") Then
                Return "Right Arm Medium"
            ElseIf .Equals("P") Then
                Return "Right Arm Medium Fast"
            ElseIf .Equals("T") Then
                Return "Right Arm Fast Medium"
            ElseIf .Equals("Q") Then
                Return "Right Arm Fast"
            End If
            Return Nothing
        End With

    End Function

    ''' <summary>
    ''' Binds My.User to the Windows account, then tests roles in order; the first match wins, so an
    ''' account in both Administrator and Power User reports "Administrator".
    ''' </summary>
    Public Function getUserPriv()
        My.User.InitializeWithWindowsUser()

        Select Case True
            Case My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)
                Return "Administrator"
            Case My.User.IsInRole(ApplicationServices.BuiltInRole.Guest)
                Return "Guest"
            Case My.User.IsInRole(ApplicationServices.BuiltInRole.PowerUser)
                Return "Power User"
            Case Else
                Return "User"
        End Select
    End Function
    ''' <summary>
    ''' Writes InterfaceStyle as a DWord, whereas btnConfirm_Click writes a string; any number other
    ''' than 1 or 2 leaves the registry unchanged.
    ''' </summary>
    Public Sub InterfaceSelectorReg(InterfaceNum As Integer)
        If InterfaceNum = 1 Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", 1, Microsoft.Win32.RegistryValueKind.DWord)
        ElseIf InterfaceNum = 2 Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\CrickStats", "InterfaceStyle", 2, Microsoft.Win32.RegistryValueKind.DWord)
        End If
    End Sub
End Module
