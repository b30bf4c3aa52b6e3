' Extends the main form with buddy, block, private-page and socket handling. Each buddy or blocked
' nick is kept in several places that the methods update together: a backtick-joined string
' (strExtendedBuddies, strBlocks), the Buddies and Blocks collections, and numbered sections of
' Buddies.ini and Blocks.ini whose count sits under "general". The tvBuddy tree shows them under
' the nOnline, nOffline and nBlocked group nodes, each keyed as "chn" plus the lower-cased nick.
' Socket events are passed to the form's thread through Invoke, and Send frames each outgoing
' line. Incoming pages go to a per-nick frmPage held in Pages, which is compacted before each
' lookup.
Option Explicit On
Imports Microsoft.Win32
Imports Microsoft.VisualBasic

Imports System.ComponentModel
Imports Infragistics.Win.Misc

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "BuddyList"

    ''' <summary>
    ''' Removes the first offline node whose key matches "chn" plus the nick, ignoring case on both
    ''' sides; if no node matches, nothing changes.
    ''' </summary>
    Public Sub Remove_OfflineBuddy_From_BuddyTree(ByVal NickName As String)
        For Each buddy As TreeNode In tvBuddy.Nodes.Item("nOffline").Nodes
            If LCase(buddy.Name) = "chn" & LCase(NickName) Then
                ' Leaving right after Remove keeps the For Each from going on over a collection it
                ' has just changed.
                buddy.Remove()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same match and early exit as the offline removal, applied to the blocked group.
    ''' </summary>
    Public Sub Remove_BlockedBuddy_From_BuddyTree(ByVal NickName As String)
        For Each buddy As TreeNode In tvBuddy.Nodes.Item("nBlocked").Nodes
            If LCase(buddy.Name) = "chn" & LCase(NickName) Then
                buddy.Remove()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Linear scan of the online group; for nick "Bob" it matches a node keyed "chnbob" or
    ''' "CHNBob", because both sides are lower-cased before comparing.
    ''' </summary>
    Public Function Is_OnlineBuddy_In_BuddyTree(ByVal NickName As String) As Boolean
        For Each buddy As TreeNode In tvBuddy.Nodes.Item("nOnline").Nodes
            If LCase(buddy.Name) = "chn" & LCase(NickName) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same test on the offline group; Remove_Block combines it with the online test to decide
    ''' whether an unblocked nick needs a new offline node.
    ''' </summary>
    Public Function Is_OfflineBuddy_In_BuddyTree(ByVal NickName As String) As Boolean
        For Each buddy As TreeNode In tvBuddy.Nodes.Item("nOffline").Nodes
            If LCase(buddy.Name) = "chn" & LCase(NickName) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same test on the blocked group; Remove_Block checks it before taking the blocked node away.
    ''' </summary>
    Public Function Is_BlockedBuddy_In_BuddyTree(ByVal NickName As String) As Boolean
        For Each buddy As TreeNode In tvBuddy.Nodes.Item("nBlocked").Nodes
            If LCase(buddy.Name) = "chn" & LCase(NickName) Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region

#Region "Page Function"

    ''' <summary>
    ''' Compacts Pages to the windows that are non-null, not disposed and created, keeping their
    ''' order; for example {A, Nothing, disposed B, C} becomes {A, C}. When none survive, Pages is
    ''' left with a single Nothing slot instead of being empty, which Send_Page_To_Window relies on
    ''' when it tests Pages(0).
    ''' </summary>
    Public Sub Remove_Null_Pages()
        Dim i As Int32
        Dim intKept As Int32

        ' The scratch array has the same size as Pages, so every survivor fits before the kept
        ' count is known.
        Dim tmppages(UBound(Pages)) As frmPage

        intKept = 0

        For i = 0 To UBound(Pages)
            If Not Pages(i) Is Nothing Then
                If Not Pages(i).IsDisposed Then
                    If Pages(i).Created Then
                        tmppages(intKept) = Pages(i)
                        intKept = intKept + 1
                    End If
                End If
            End If
        Next

        If intKept > 0 Then
            ' The fresh Pages array is replaced at once by the trimmed scratch array, and the trim
            ' makes UBound equal the kept count minus one.
            ReDim Pages(intKept - 1)
            ReDim Preserve tmppages(intKept - 1)
            Pages = tmppages
        Else
            ' One slot keeps UBound(Pages) at 0, so later loops and the Pages(0) test never meet
            ' an empty array.
            ReDim Pages(0)
            Pages(0) = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Delivers a message to the page window for strNick, or creates that window if none exists.
    ''' Only the window's ChattingTo is lower-cased in the match, so strNick has to arrive in lower
    ''' case to find an existing window.
    ''' </summary>
    Public Sub Send_Page_To_Window(ByVal strNick As String, ByVal strMessage As String)
        Dim i As Int32, pageFound As Boolean

        ' After compaction, Pages(0) is Nothing only when no live window exists, and the creation
        ' branch below depends on that.
        Remove_Null_Pages()

        pageFound = False
        For i = 0 To UBound(Pages)

            If Not Pages(i) Is Nothing Then
                If Pages(i).Created Then
                    If LCase(Pages(i).ChattingTo) = strNick Then
                        pageFound = True
                        ' A hidden window is shown minimized, so it comes back to the taskbar
                        ' without opening at full size.
                        If Pages(i).Visible = False Then
                            Pages(i).WindowState = FormWindowState.Minimized
                            Pages(i).Show()
                        End If
                        Pages(i).Display_Text(strMessage)
                        Exit For
                    End If
                End If
            End If
        Next

        If Not pageFound Then
            ' Pages(0) is Nothing only in the one-slot state left by Remove_Null_Pages, so the
            ' first window reuses that slot; otherwise the array grows by one and the new window
            ' goes in the last slot.
            If Pages(0) Is Nothing Then
                Pages(0) = New frmPage
                Pages(0).ChattingTo = strNick
                Pages(0).Text = String.Format("Chatting with {0} | DaldeDor v{1}", strNick, Version)
                Pages(0).WindowState = FormWindowState.Minimized
                Pages(0).Show()
                Pages(0).Display_Text(strMessage)
            Else
                ReDim Preserve Pages(UBound(Pages) + 1)
                Pages(UBound(Pages)) = New frmPage
                Pages(UBound(Pages)).ChattingTo = strNick
                Pages(UBound(Pages)).Text = String.Format("Chatting with {0} | DaldeDor v{1}", strNick, Version)
                Pages(UBound(Pages)).WindowState = FormWindowState.Minimized
                Pages(UBound(Pages)).Show()
                Pages(UBound(Pages)).Display_Text(strMessage)
            End If
        End If
    End Sub
#End Region

#Region "Buddy Functions"

    ''' <summary>
    ''' Builds the buddy string from Buddies.ini. It reads the count under general/buddies, then the
    ''' nick in each numbered section from 1 to the count, lower-cases them and joins them with
    ''' backticks: count 2 with "Bob" and "Amy" gives "bob`amy". A count of 0 returns "(none)". An
    ''' INIRead result of "(none)" counts as a missing key; the method then sets Exits, closes the
    ''' form and returns Nothing.
    ''' </summary>
    Public Function Get_Extended_Buddies() As String
        Dim strBuddyCount As String, strBuddyList As String, strBuddy As String, x As Integer
        strBuddyCount = INIRead("general", "buddies", CurDir() & "\Buddies.ini")
        If strBuddyCount <> "(none)" Then
            ' A count that is not numeric makes Integer.Parse throw out of this function.
            x = Integer.Parse(strBuddyCount)
        Else
            MsgBox("Error: Could not read ""buddies"" from Buddies.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Return Nothing
        End If

        If x > 0 Then
            strBuddyList = ""
            For i As Integer = 1 To x
                strBuddy = INIRead(CStr(i), "nick", CurDir() & "\Buddies.ini")
                If strBuddy <> "(none)" Then
                    strBuddyList = strBuddyList & LCase(strBuddy) & "`"
                Else
                    MsgBox("Error: Could not read ""nick"" from """ & CStr(i) & """ - Buddies.ini", MsgBoxStyle.Critical, "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Return Nothing
                End If
            Next
            ' Each nick is followed by a backtick, so the final character is one whenever at least
            ' one nick was read, and it is cut off.
            If strBuddyList.Substring(Len(strBuddyList) - 1, 1) = "`" Then
                Return strBuddyList.Remove(Len(strBuddyList) - 1, 1)
            Else
                Return strBuddyList
            End If
        Else
            Return "(none)"
        End If
    End Function

    ''' <summary>
    ''' The flag is raised before the request goes out, so it is already set when any reply is
    ''' processed.
    ''' </summary>
    Public Sub Check_Buddies()
        Get_Buddy_Status = True
        Send("GETBUDDY")
    End Sub

    ''' <summary>
    ''' Shows a desktop alert through the Alert component, with the nick as its caption and a
    ''' bundled sound.
    ''' </summary>
    Public Sub Buddy_Signed_In(ByVal strBuddy As String)
        ' Data carries the nick with the alert. The "&amp;" escapes the ampersand inside the
        ' alert's formatted text.
        Dim UDAWI As New UltraDesktopAlertShowWindowInfo()
        UDAWI.Caption = strBuddy
        UDAWI.Text = "<span style=""font-style:normal_x003B_"">has signed into C&amp;C Renegade.</span><br/><br/>"
        UDAWI.Data = strBuddy
        UDAWI.Sound = My.Resources.popup_alert2
        Alert.Show(UDAWI)
    End Sub

    Public Sub Buddy_Joined_Game(ByVal strBuddy As String)
    End Sub

    ''' <summary>
    ''' Adds a buddy to the in-memory string, to the offline group of the tree and to Buddies.ini.
    ''' It writes the nick into section count+1 and then raises the count, so a count of 3 writes
    ''' section 4 and stores 4. The user's own nick is skipped silently, and a missing count closes
    ''' the form.
    ''' </summary>
    Public Sub Add_Extended_Buddy(ByVal strBuddy As String)
        Dim strBuddyCount As String, x As Integer
        If strBuddy <> LCase(Settings.Nick) Then
            strBuddyCount = INIRead("general", "buddies", CurDir() & "\Buddies.ini")
            If strBuddyCount <> "(none)" Then
                ' The first nick replaces the "(none)" placeholder instead of being appended
                ' after a backtick.
                If strExtendedBuddies <> "(none)" Then
                    strExtendedBuddies = strExtendedBuddies & "`" & strBuddy
                Else
                    strExtendedBuddies = strBuddy
                End If
                Add_OfflineBuddy_To_BuddyTree(strBuddy)
                x = Integer.Parse(strBuddyCount)
                ' The section is written before the count, so the stored count never points at a
                ' section that has not been written yet.
                INIWrite(CStr(x + 1), "nick", CurDir() & "\Buddies.ini", strBuddy)
                INIWrite("general", "buddies", CurDir() & "\Buddies.ini", CStr(x + 1))
            Else
                MsgBox("Add_Buddy Error: Could not read ""buddies"" from Buddies.ini", MsgBoxStyle.Critical, "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes a buddy from the string, from Buddies, from whichever tree group holds it, and from
    ''' Buddies.ini. It returns True only when the nick was found and the ini was rewritten. A count
    ''' of 0 falls through to the default False. A missing count or any exception closes the form.
    ''' </summary>
    Private Function Remove_Extended_Buddy(ByVal strBuddy As String) As Boolean
        Try
            If strBuddy <> LCase(Settings.Nick) Then
                Dim strBuddyCount As String, x As Integer
                strBuddyCount = INIRead("general", "buddies", CurDir() & "\Buddies.ini")
                If strBuddyCount <> "(none)" Then
                    x = Integer.Parse(strBuddyCount)
                    If x > 0 Then
                        If strExtendedBuddies.Length > 0 Then
                            ' Splitting into a list allows exact matches on whole nicks; removing
                            ' "amy" from "bob`amy" rebuilds "bob", and removing the only nick
                            ' gives "(none)".
                            Dim buddyList2 As New ArrayList(strExtendedBuddies.Split("`"c))
                            Dim found As Boolean = False
                            If buddyList2.Contains(strBuddy) Then
                                found = True

                                strExtendedBuddies = ""

                                ' ArrayList.Remove drops only the first occurrence of the nick.
                                buddyList2.Remove(strBuddy)
                                If Buddies.Contains(strBuddy) Then Buddies.Remove(strBuddy)

                                For i = 0 To buddyList2.Count - 1
                                    strExtendedBuddies = strExtendedBuddies & buddyList2(i).ToString & "`"
                                Next

                                If strExtendedBuddies.Length > 0 Then
                                    If strExtendedBuddies.Substring(Len(strExtendedBuddies) - 1, 1) = "`" Then
                                        strExtendedBuddies = strExtendedBuddies.Remove(Len(strExtendedBuddies) - 1, 1)
                                    End If
                                Else
                                    strExtendedBuddies = "(none)"
                                End If
                            Else
                                MsgBox("Remove_Buddy Error - buddy not found in tmp array.", MsgBoxStyle.Critical, "Add Buddy Error")
                                Return False
                            End If

                            If found Then
                                ' Only one group is cleared, and the online group is checked
                                ' first.
                                If Is_OnlineBuddy_In_BuddyTree(strBuddy) Then
                                    Remove_OnlineBuddy_From_BuddyTree(strBuddy)
                                ElseIf Is_OfflineBuddy_In_BuddyTree(strBuddy) Then
                                    Remove_OfflineBuddy_From_BuddyTree(strBuddy)
                                End If

                                ' The ini is rewritten as a whole. The new count is stored, every
                                ' old section from 1 to x is deleted, and the remaining nicks are
                                ' renumbered from 1 in list order, so removing the second of three
                                ' leaves sections 1 and 2.
                                INIWrite("general", "buddies", CurDir() & "\Buddies.ini", CStr(buddyList2.Count))

                                For i As Integer = 1 To x
                                    INIDeleteSection(CStr(i), CurDir() & "\Buddies.ini")
                                Next

                                For i As Integer = 1 To buddyList2.Count
                                    INIWrite(CStr(i), "nick", CurDir() & "\Buddies.ini", buddyList2(i - 1).ToString)
                                Next

                                Return True
                            Else
                                Return False
                            End If
                        Else
                            MsgBox("Remove_Buddy Error - Buddy not found in extended buddy string.", MsgBoxStyle.Critical, "Add Buddy Error")
                            Return False
                        End If
                    End If
                Else
                    MsgBox("Remove_Buddy Error - Could not read ""buddies"" from Buddies.ini", MsgBoxStyle.Critical, "Add Buddy Error")
                    Exits = True
                    Me.Close()
                    Exit Function
                End If
            End If
        Catch ex As Exception
            MsgBox("Remove_Buddy Error: " & ex.Message, MsgBoxStyle.Critical, "Add Buddy Error")
            Exits = True
            Me.Close()
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Asks for a nick and jumps back to Start_Code after each format error. The nick must be 2 to
    ''' 9 characters and pass Valid_Nick. Adding also needs CanAddBuddies, and the user's own nick
    ''' and nicks already in Buddies are refused. The nick is stored lower-case.
    ''' </summary>
    Private Sub btnAddBuddy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddBuddy.Click
        Dim x As String

Start_Code:
        x = InputBox("Please enter buddy's Renegade XWIS Nickname:", "Add Buddy")
        ' Empty input, which is also what Cancel returns, ends the loop; the not-connected, self
        ' and duplicate cases end it too without asking again.
        If x = "" Then Exit Sub
        If x.Length > 1 Then
            If x.Length < 10 Then
                If Valid_Nick(x) Then
                    If CanAddBuddies Then
                        If LCase(x) = LCase(Settings.Nick) Then
                            MessageBox.Show("Sorry, you cannot add yourself as a buddy!", "Problem adding buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            If Buddies.Contains(LCase(x)) Then
                                MessageBox.Show("Sorry, " & x & " is already in your buddy list!", "Problem adding buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                Add_Extended_Buddy(LCase(x))
                                MessageBox.Show(x & " has been aded to your buddy list.", "Added Buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                    Else
                        MsgBox("Please wait till DaldeDor Connect to XWIS!")
                    End If
                Else
                    MessageBox.Show("Invalid Nickname!", "Input error.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GoTo Start_Code
                End If
            Else
                MessageBox.Show("Nickname must be 9 or less letters or numbers!", "Input error.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo Start_Code
            End If
        Else
            MessageBox.Show("Nickname must be greater than 1 letter or number!", "Input error.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo Start_Code
        End If
    End Sub

    ''' <summary>
    ''' Blocks a nick. It appends the nick to strBlocks, adds a blocked tree node, adds it to Blocks
    ''' and drops it from Buddies. It then writes section count+1 of Blocks.ini before raising the
    ''' count. The user's own nick is skipped silently; a missing count or any exception closes the
    ''' form.
    ''' </summary>
    Private Sub Add_Block(ByVal strNick As String)
        Dim strBlockCount As String, x As Integer
        Try
            If strNick <> LCase(Settings.Nick) Then
                strBlockCount = INIRead("general", "blocks", CurDir() & "\Blocks.ini")
                If strBlockCount <> "(none)" Then
                    If strBlocks.Length > 1 Then
                        strBlocks = strBlocks & "`" & strNick
                    Else
                        strBlocks = strNick
                    End If
                    Add_BlockedBuddy_To_BuddyTree(strNick)
                    Blocks.Add(strNick)
                    If Buddies.Contains(strNick) Then Buddies.Remove(strNick)

                    x = Integer.Parse(strBlockCount)
                    INIWrite(CStr(x + 1), "nick", CurDir() & "\Blocks.ini", strNick)
                    INIWrite("general", "blocks", CurDir() & "\Blocks.ini", CStr(x + 1))
                Else
                    MsgBox("Add_Block Error: Could not read ""blocks"" from Blocks.ini", MsgBoxStyle.Critical, "Block Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MsgBox("Add_Block Error: " & ex.Message, MsgBoxStyle.Critical, "Block Error")
            Exits = True
            Me.Close()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Unblocks a nick. It removes the nick from strBlocks and Blocks and moves its node from the
    ''' blocked group to offline unless it already shows as online or offline. It puts the nick back
    ''' in Buddies and rewrites Blocks.ini with count x-1 and renumbered sections taken from Blocks.
    ''' Any exception returns False instead of closing the form.
    ''' </summary>
    Private Function Remove_Block(ByVal strNick As String) As Boolean
        Try
            If strNick <> LCase(Settings.Nick) Then
                Dim strBlockCount As String, x As Integer
                strBlockCount = INIRead("general", "blocks", CurDir() & "\Blocks.ini")
                If strBlockCount <> "(none)" Then
                    x = Integer.Parse(strBlockCount)
                    If x > 0 Then
                        If strBlocks.Length > 0 Then
                            Dim blocklist2 As New ArrayList(strBlocks.Split("`"c))
                            Dim found As Boolean
                            If blocklist2.Contains(strNick) Then
                                found = True
                                strBlocks = ""

                                blocklist2.Remove(strNick)
                                If Blocks.Contains(strNick) Then Blocks.Remove(strNick)

                                For i = 0 To blocklist2.Count - 1
                                    strBlocks = strBlocks & blocklist2(i).ToString() & "`"
                                Next

                                If strBlocks.Length > 0 Then
                                    If strBlocks.Substring(Len(strBlocks) - 1, 1) = "`" Then
                                        strBlocks = strBlocks.Remove(Len(strBlocks) - 1, 1)
                                    End If
                                End If
                            Else
                                Return False
                            End If

                            If found = True Then
                                If Is_BlockedBuddy_In_BuddyTree(strNick) Then
                                    Remove_BlockedBuddy_From_BuddyTree(strNick)
                                    ' if the buddy is in neither list, add him to the offline tree
                                    If (Not Is_OfflineBuddy_In_BuddyTree(strNick) And Not Is_OnlineBuddy_In_BuddyTree(strNick)) Then
                                        Add_OfflineBuddy_To_BuddyTree(strNick)
                                    End If
                                End If

                                If Not Buddies.Contains(strNick) Then Buddies.Add(strNick)

                                ' Numbering starts again at 1 after every old section from 1 to x
                                ' is deleted, so no old section is left beyond the new count.
                                INIWrite("general", "blocks", CurDir() & "\Blocks.ini", CStr(x - 1))

                                For i As Integer = 1 To x
                                    INIDeleteSection(CStr(i), CurDir() & "\Blocks.ini")
                                Next

                                For i As Integer = 1 To x - 1
                                    INIWrite(CStr(i), "nick", CurDir() & "\Blocks.ini", Blocks(i - 1).ToString)
                                Next

                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    End If
                Else
                    MsgBox("Remove_Block Error: Could not read ""blocks"" from Blocks.ini", MsgBoxStyle.Critical, "Block Load Error")
                    Exits = True
                    Me.Close()
                    Exit Function
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Sock Functions"

    ''' <summary>
    ''' Only opens the connection; the login lines are sent from Sock_onConnect once the socket
    ''' reports that it has connected.
    ''' </summary>
    Public Sub Connect(ByVal Host As String, ByVal port As Integer)
        Sock.Connect(Host, port)
    End Sub

    ''' <summary>
    ''' The UI switch runs through Invoke first. The login lines then go out one by one in a fixed
    ''' order, with the nick, password and serial taken from Settings.
    ''' </summary>
    Private Sub Sock_onConnect() Handles Sock.onConnect
        Me.Invoke(New onConnect_Delegate(AddressOf onConnect))

        Me.Send("CVERS 11020 3072")
        Me.Send("PASS supersecret")
        Me.Send(String.Format("NICK {0}", Settings.Nick))
        Me.Send(String.Format("apgar {0} 0", Settings.APGARPassword))
        Me.Send(String.Format("SERIAL {0}", Settings.Serial))
        Me.Send("USER UserName HostName irc.westwood.com :RealName")
        Me.Send("verchk 32512 720916")
        Me.Send("SETOPT 17,33")
    End Sub

    Private Sub Sock_onDisconnect() Handles Sock.onDisconnect
        Me.Invoke(New onDisconnect_Delegate(AddressOf onDisconnect))
    End Sub

    Private Sub Sock_onDataArrival(ByVal Data() As Byte, ByVal TotalBytes As Integer) Handles Sock.onDataArrival
        ' The bytes become text, and trailing NUL characters are removed before the handler runs
        ' on the form's thread.
        Me.Invoke(New onData_Arrival_Delegate(AddressOf onData_Arrival), Sock.BytestoString(Data).TrimEnd(Chr(0)))
    End Sub

    Private Sub Sock_onError(ByVal Description As String) Handles Sock.onError
        ' The socket is closed before the error is passed to the UI handler.
        Sock.Disconnect()
        Me.Invoke(New onError_Delegate(AddressOf onError), Description)
    End Sub

    ''' <summary>
    ''' Frames one outgoing line: text longer than 510 characters is cut to 510 and CRLF is added,
    ''' so a frame is at most 512 characters, the IRC line limit.
    ''' </summary>
    Public Sub Send(ByVal strData As String)
        Dim realData As String
        If strData.Length > 510 Then
            realData = strData.Substring(0, 510) & vbCrLf
        Else
            realData = strData & vbCrLf
        End If
        Sock.SendData(Sock.StringToBytes(realData))
    End Sub

    Public Sub Status_Text(ByVal text As String)
    End Sub

#End Region

    ''' <summary>
    ''' Replaces the login and connect panels with the buddy list and keeps the minimize and close
    ''' images on top. It switches the tray menu so sign-out is enabled and sets SignedIn.
    ''' </summary>
    Private Sub onConnect()
        gbLogin.Visible = False
        gbConnect.Visible = False
        gbBuddyList.Visible = True
        pbMin.BringToFront()
        pbClose.BringToFront()

        TrayNotifyIcon.Text = "DaldeDor - Connected"

        tmnuSignin.Enabled = False
        tmnuSignOut.Enabled = True

        If Settings.ShowRawData Then
            ' The raw log gets a line only when raw data is enabled and its window exists.
            If RawForm.Created Then
                RawForm.Display_Raw_Text("**Connected**")
            End If
        End If

        SignedIn = True
    End Sub

    ''' <summary>
    ''' Undoes onConnect: it clears the buddy tree, brings back the login panel, plays the
    ''' disconnect sound in the background and clears SignedIn.
    ''' </summary>
    Private Sub onDisconnect()
        TrayNotifyIcon.Text = "DaldeDor - Disconnected"

        tmnuSignin.Enabled = True
        tmnuSignOut.Enabled = False

        If Settings.ShowRawData Then
            If RawForm.Created Then
                RawForm.Display_Raw_Text("**Disconnected**")
            End If
        End If

        Clear_BuddyList()

        gbBuddyList.Visible = False
        gbLogin.Visible = True
        pbMin.BringToFront()
        pbClose.BringToFront()

        My.Computer.Audio.Play(My.Resources.disconnect, AudioPlayMode.Background)

        SignedIn = False
    End Sub

End Class
