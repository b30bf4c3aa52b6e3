' Drives the main window's login screen and its buddy list. Login checks the nick, password and
' serial fields and stores them in Settings. It then loads the buddy and block lists from INI
' files in the current directory into backtick-joined strings and into the tree, switches to the
' connect panel and calls Connect. The title-strip handlers share dragging and start_point to move
' the window. The tree and menu handlers strip a three-letter prefix from a node name to get a
' nick, then open a chat with it, delete it, block it or unblock it.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports Infragistics.Win
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Form Controls "
    ''' <summary>
    ''' Each check shows a message, focuses the failing field and exits, so nothing reaches Settings
    ''' until every length check and Valid_* check passes, and they run in field order.
    ''' </summary>
    Private Sub Login()
        If txtNick.Text = "" Then
            MessageBox.Show("Please enter a Nickname!", "Missing Setting", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNick.Focus()
            Exit Sub
        End If
        ' Together with the next check, the nick must be 2 to 9 characters: "a" is rejected here
        ' and a 10-character nick is rejected below.
        If Len(txtNick.Text) <= 1 Then
            MessageBox.Show("Nickname must be longer than 1 letter or number!", "Invalid Parameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNick.Text = ""
            txtNick.Focus()
            Exit Sub
        End If
        If Len(txtNick.Text) >= 10 Then
            MessageBox.Show("Nickname must be 9 or less letters or numbers long!", "Invalid Parameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNick.Text = ""
            txtNick.Focus()
            Exit Sub
        End If
        If txtPass.Text = "" Then
            MessageBox.Show("Please enter a Password!", "Missing Setting", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPass.Focus()
            Exit Sub
        End If
        ' The password must be exactly 8 characters and the serial exactly 22. Any other length
        ' clears the field, so the user retypes it rather than editing it.
        If Len(txtPass.Text) <> 8 Then
            MessageBox.Show("Password must be 8 letters or numbers long!", "Invalid Parameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPass.Text = ""
            txtPass.Focus()
            Exit Sub
        End If
        If txtSerial.Text = "" Then
            MessageBox.Show("Please enter a Serial!", "Missing Setting", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSerial.Focus()
            Exit Sub
        End If
        If Len(txtSerial.Text) <> 22 Then
            MessageBox.Show("Serial must be 22 numbers long!", "Invalid Parameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSerial.Text = ""
            txtSerial.Focus()
            Exit Sub
        End If

        If Valid_Nick(txtNick.Text) = True Then
            Settings.Nick = txtNick.Text
        Else
            MessageBox.Show("Nick name is not valid!", "Invalid Parameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtNick.Focus()
            txtNick.SelectAll()
            Exit Sub
        End If

        If Valid_Password(txtPass.Text) = True Then
            Settings.Password = txtPass.Text
        Else
            MessageBox.Show("Password is not valid!", "Invalid Parameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPass.Focus()
            txtPass.SelectAll()
            Exit Sub
        End If

        If Valid_Serial(txtSerial.Text) = True Then
            Settings.Serial = txtSerial.Text
        Else
            MessageBox.Show("Serial is not valid!", "Invalid Parameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSerial.Focus()
            txtSerial.SelectAll()
            Exit Sub
        End If

        ' The ciphered form is derived from the raw text here, after Valid_Password has accepted
        ' it, and is kept beside the plain password in Settings.
        Settings.APGARPassword = APGAR_Cipher(txtPass.Text)
        ttLogin.Active = False
        Dim intExtended As Integer
        Dim intBlocks As Integer
        ' INIRead's result is compared with "(none)" as the marker for a missing key. A missing
        ' count is fatal: Exits is set before Close, and the login stops.
        Dim strExtended As String = Me.INIRead("general", "buddies", System.IO.Directory.GetCurrentDirectory + "\Buddies.ini")
        If strExtended <> "(none)" Then
            intExtended = Integer.Parse(strExtended)
        Else
            MsgBox("Error: Could not read ""buddies"" from Buddies.ini", MsgBoxStyle.Critical, "Login Error")
            Me.Exits = True
            Me.Close()
            Exit Sub
        End If
        ' Builds a backtick-joined list of every buddy except the user's own nick. For example,
        ' with sections Bob, Me and Ann and the nick "me", it collects "Bob`Ann`" and sets
        ' blFound.
        If intExtended > 0 Then
            Dim strExtendedBuddies As String = ""
            Dim blFound As Boolean = False
            For i = 1 To intExtended
                Dim strBuddy As String = Me.INIRead(i.ToString, "nick", System.IO.Directory.GetCurrentDirectory + "\Buddies.ini")
                If strBuddy <> "(none)" Then
                    If LCase(strBuddy) <> LCase(Settings.Nick) Then
                        strExtendedBuddies = strExtendedBuddies & strBuddy & "`"
                    Else
                        blFound = True
                    End If
                Else
                    ' A missing nick in any numbered section aborts the whole login, because the
                    ' sections 1..count must be contiguous.
                    MsgBox("Error: Could not read ""nick"" from """ & i & """ - " & "Buddies.ini", MsgBoxStyle.Critical, "Login Error")
                    Me.Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Next
            ' If the user's own nick is in the buddy file, the file is rewritten without it. In
            ' the Bob/Me/Ann example, buddies becomes 2, sections 1 to 3 are deleted, and 1=bob
            ' and 2=ann are written back in lowercase.
            If blFound Then
                Dim intOldBuddies As Integer
                Dim strOldBuddies As String = Me.INIRead("general", "buddies", System.IO.Directory.GetCurrentDirectory + "\Buddies.ini")
                If strOldBuddies <> "(none)" Then
                    intOldBuddies = Integer.Parse(strOldBuddies)
                Else
                    MsgBox("Error: Could not read ""buddies"" from Buddies.ini", MsgBoxStyle.Critical, "Login Error")
                    Me.Exits = True
                    Me.Close()
                    Exit Sub
                End If
                If intOldBuddies > 0 Then
                    Dim NewBuddyList As New ArrayList
                    For i = 1 To intOldBuddies
                        Dim strBuddy As String = Me.INIRead(i.ToString, "nick", System.IO.Directory.GetCurrentDirectory + "\Buddies.ini")
                        If strBuddy <> "(none)" Then
                            If LCase(strBuddy) <> LCase(Settings.Nick) Then
                                NewBuddyList.Add(LCase(strBuddy))
                            End If
                        Else
                            MsgBox("Error: Could not read ""nick"" from """ & i & """ - " & "Buddies.ini", MsgBoxStyle.Critical, "Login Error")
                            Me.Exits = True
                            Me.Close()
                            Exit Sub
                        End If
                    Next
                    ' The file is rewritten only when at least one entry was dropped, so an
                    ' unchanged list leaves Buddies.ini untouched.
                    If NewBuddyList.Count < intOldBuddies Then
                        Me.INIWrite("general", "buddies", System.IO.Directory.GetCurrentDirectory + "\Buddies.ini", NewBuddyList.Count.ToString)
                        For i = 1 To intExtended
                            ' Every old section is deleted before the survivors are written from 1
                            ' upward, so no stale section remains past the new count.
                            Me.INIDeleteSection(i.ToString, System.IO.Directory.GetCurrentDirectory + "\Buddies.ini")
                        Next
                        For i = 1 To NewBuddyList.Count
                            Me.INIWrite(i.ToString, "nick", System.IO.Directory.GetCurrentDirectory + "\Buddies.ini", NewBuddyList(i - 1).ToString)
                        Next
                    End If
                End If
            End If
            ' The loop always adds a trailing backtick, so it is trimmed here and the result is
            ' lowercased: "Bob`Ann`" becomes "bob`ann". An empty list is stored as "(none)", the
            ' same marker used when the count is zero.
            If Len(strExtendedBuddies) > 0 AndAlso strExtendedBuddies.Substring(Len(strExtendedBuddies) - 1, 1) = "`" Then
                Me.strExtendedBuddies = LCase(strExtendedBuddies.Remove(Len(strExtendedBuddies) - 1, 1))
            Else
                If strExtendedBuddies = "" Then
                    Me.strExtendedBuddies = "(none)"
                Else
                    Me.strExtendedBuddies = LCase(strExtendedBuddies)
                End If
            End If
        Else
            Me.strExtendedBuddies = "(none)"
        End If

        ' Blocks.ini follows the same count-then-numbered-sections layout. Each block except the
        ' user's own nick goes into the Blocks collection, the tree's Blocked group and the joined
        ' string.
        Dim strBlocks As String = Me.INIRead("general", "blocks", System.IO.Directory.GetCurrentDirectory + "\Blocks.ini")
        If strBlocks <> "(none)" Then
            intBlocks = Integer.Parse(strBlocks)
        Else
            MsgBox("Error: Could not read ""blocks"" from Blocks.ini", MsgBoxStyle.Critical, "Login Error")
            Me.Exits = True
            Me.Close()
            Exit Sub
        End If
        If intBlocks > 0 Then
            Dim strBlockedBuddies As String = ""
            For i = 1 To intBlocks
                Dim strBuddy As String = Me.INIRead(i.ToString, "nick", System.IO.Directory.GetCurrentDirectory + "\Blocks.ini")
                If strBuddy <> "(none)" Then
                    If LCase(strBuddy) <> LCase(Settings.Nick) Then
                        strBlockedBuddies = strBlockedBuddies & String.Format("{0}`", strBuddy)
                        Blocks.Add(LCase(strBuddy))
                        Add_BlockedBuddy_To_BuddyTree(LCase(strBuddy))
                    End If
                Else
                    MsgBox("Error: Could not read ""nick"" from """ & intBlocks & """ - " & "Blocks.ini", MsgBoxStyle.Critical, "Login Error")
                    Me.Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Next
            ' The trailing backtick is trimmed as for buddies. If the user's own nick was the only
            ' block, the result is an empty string, not "(none)".
            If Len(strBlockedBuddies) > 0 AndAlso strBlockedBuddies.Substring(Len(strBlockedBuddies) - 1, 1) = "`" Then
                Me.strBlocks = LCase(strBlockedBuddies.Remove(Len(strBlockedBuddies) - 1, 1))
            Else
                Me.strBlocks = LCase(strBlockedBuddies)
            End If
            
        Else
            Me.strBlocks = "(none)"
        End If

        ' Resets the buddy check flag and the group counters before the connection starts, so
        ' counts from an earlier session are not carried over.
        CheckBuddies = False
        BuddiesOnline = 0
        BuddiesOffline = 0
        BuddiesBlocked = 0
        pbNickIcon.Visible = False
        pbPassIcon.Visible = False
        pbSerialIcon.Visible = False
        pbLogin.Image = Login_Mouse_Out
        gbLogin.Visible = False
        gbBuddyList.Visible = False
        gbConnect.Visible = True

        ' The minimise and close buttons are raised above the newly shown connect panel so they
        ' stay clickable. Refresh paints the switch before Connect is called.
        pbMin.BringToFront()
        pbClose.BringToFront()
        Me.Refresh()

        Connect("c.xwis.net", 4010)

    End Sub
    ''' <summary>
    ''' The min and close button handlers swap between three images: normal on leave or click, _o
    ''' while hovered or released, and _c while pressed.
    ''' </summary>
    Private Sub pbMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMin.Click
        pbMin.Image = picMin
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Private Sub pbMin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbMin.MouseDown
        pbMin.Image = picMin_c
    End Sub
    Private Sub pbMin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbMin.MouseUp
        pbMin.Image = picMin_o
    End Sub
    Private Sub pbMin_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMin.MouseEnter
        pbMin.Image = picMin_o
    End Sub
    Private Sub pbMin_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMin.MouseLeave
        pbMin.Image = picMin
    End Sub

    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.Click
        pbClose.Image = picClose
        Me.Close()
    End Sub
    Private Sub pbClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbClose.MouseDown
        pbClose.Image = picClose_c
    End Sub
    Private Sub pbClose_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbClose.MouseUp
        pbClose.Image = picClose_o
    End Sub
    Private Sub pbClose_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.MouseEnter
        pbClose.Image = picClose_o
    End Sub
    Private Sub pbClose_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.MouseLeave
        pbClose.Image = picClose
    End Sub
    ''' <summary>
    ''' A drag ends only on a left release inside the top 20 pixels. A release lower down leaves
    ''' dragging set until a later release in the strip.
    ''' </summary>
    Private Sub frmMain_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = MouseButtons.Left Then
            If e.Location.Y <= 20 Then
                dragging = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' The form moves so that the press point stays under the pointer: Location is the pointer's
    ''' screen position minus start_point. For example, a press at (50,10) with the pointer now at
    ''' screen (400,300) puts the form at (350,290).
    ''' </summary>
    Private Sub frmMain_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If dragging = True Then
            Dim target_point As Point = Me.PointToScreen(New Point(e.X, e.Y))
            Me.Location = New Point(target_point.X - start_point.X, target_point.Y - start_point.Y)
        End If
    End Sub
    ''' <summary>
    ''' The same press handler serves both group boxes, so dragging and start_point are shared by
    ''' every MouseMove handler below.
    ''' </summary>
    Private Sub gbLogin_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbLogin.MouseDown, gbBuddyList.MouseDown
        ' A left press in the 20-pixel title strip starts a drag. The point is taken from the
        ' pointer, as Mono hands on a press on a disabled field in the field's own coordinates.
        Dim pnt As Point = Me.PointToClient(MousePosition)
        If e.Button = MouseButtons.Left AndAlso pnt.Y <= 20 Then
            dragging = True
            start_point = pnt
        End If
    End Sub
    Private Sub gbLogin_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbLogin.MouseUp
        If e.Button = MouseButtons.Left Then
            If e.Location.Y <= 20 Then
                dragging = False
            End If
        End If
    End Sub
    Private Sub gbLogin_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbLogin.MouseMove
        If dragging = True Then
            Dim target_point As Point = Me.PointToScreen(New Point(e.X, e.Y))
            Me.Location = New Point(target_point.X - start_point.X, target_point.Y - start_point.Y)
        End If
    End Sub
    Private Sub gbBuddyList_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbBuddyList.MouseUp
        If e.Button = MouseButtons.Left Then
            If e.Location.Y <= 20 Then
                dragging = False
            End If
        End If
    End Sub
    Private Sub gbBuddyList_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbBuddyList.MouseMove
        If dragging = True Then
            Dim target_point As Point = Me.PointToScreen(New Point(e.X, e.Y))
            Me.Location = New Point(target_point.X - start_point.X, target_point.Y - start_point.Y)
        End If
    End Sub

    ''' <summary>
    ''' Double-clicks on the three group headers are ignored. Any other node name is "chn" plus the
    ''' nick, and Remove(0,3) recovers the nick.
    ''' </summary>
    Private Sub tvBuddy_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvBuddy.NodeMouseDoubleClick
        Select Case e.Node.Name
            Case "nOnline"
                Exit Sub
            Case "nOffline"
                Exit Sub
            Case "nBlocked"
                Exit Sub
        End Select

        Dim strChattingTo As String = e.Node.Name.Remove(0, 3)
        ' Remove_Null_Pages runs before the search, so the loop and the Pages(0) test below see
        ' the array after it has been tidied.
        Remove_Null_Pages()
        Dim ChatExists As Boolean = False
        ' Matching is case-insensitive. An open chat with the same nick is focused instead of
        ' opening a second window.
        For x = 0 To UBound(Pages)
            If Not Pages(x) Is Nothing Then
                If LCase(Pages(x).ChattingTo) = LCase(strChattingTo) Then
                    ChatExists = True
                    Pages(x).Focus()
                    Pages(x).txtSend.Focus()
                    Exit For
                End If
            End If
        Next
        If Not ChatExists Then
            ' An empty first slot is reused; otherwise the array grows by one and the new chat
            ' window goes in the last slot.
            If Pages(0) Is Nothing Then
                Pages(0) = New frmPage
                Pages(0).ChattingTo = strChattingTo
                Pages(0).Text = "Chatting with " & strChattingTo & " | DaldeDor v" & Version
                Pages(0).Show()
                Pages(0).txtSend.Focus()
            Else
                ReDim Preserve Pages(UBound(Pages) + 1)
                Pages(UBound(Pages)) = New frmPage
                Pages(UBound(Pages)).ChattingTo = strChattingTo
                Pages(UBound(Pages)).Text = "Chatting with " & strChattingTo & " | DaldeDor v" & Version
                Pages(UBound(Pages)).Show()
                Pages(UBound(Pages)).txtSend.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only right clicks set the menu state. A group header disables all four items, and a buddy
    ''' node is selected and gets items that depend on its group.
    ''' </summary>
    Private Sub tvBuddy_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvBuddy.NodeMouseClick
        If e.Button = MouseButtons.Right Then
            Select Case e.Node.Name
                Case "nOnline"
                    tmnuChat.Enabled = False
                    tmnuDelete.Enabled = False
                    tmnuBlock.Enabled = False
                    tmnuUnblock.Enabled = False
                    Exit Sub
                Case "nOffline"
                    tmnuChat.Enabled = False
                    tmnuDelete.Enabled = False
                    tmnuBlock.Enabled = False
                    tmnuUnblock.Enabled = False
                    Exit Sub
                Case "nBlocked"
                    tmnuChat.Enabled = False
                    tmnuDelete.Enabled = False
                    tmnuBlock.Enabled = False
                    tmnuUnblock.Enabled = False
                    Exit Sub
            End Select

            tvBuddy.SelectedNode = e.Node

            ' Online buddies allow chat, delete and block; offline buddies allow delete and block;
            ' blocked ones allow only unblock.
            Select Case e.Node.Parent.Name
                Case "nOnline"
                    tmnuChat.Enabled = True
                    tmnuDelete.Enabled = True
                    tmnuBlock.Enabled = True
                    tmnuUnblock.Enabled = False
                Case "nOffline"
                    tmnuChat.Enabled = False
                    tmnuDelete.Enabled = True
                    tmnuBlock.Enabled = True
                    tmnuUnblock.Enabled = False
                Case "nBlocked"
                    tmnuChat.Enabled = False
                    tmnuDelete.Enabled = False
                    tmnuBlock.Enabled = False
                    tmnuUnblock.Enabled = True
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Same lookup as the double-click handler, except the nick is lowercased before the compare
    ''' and the window title use it.
    ''' </summary>
    Private Sub tmnuChat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuChat.Click
        Select Case tvBuddy.SelectedNode.Name
            Case "nOnline"
                Exit Sub
            Case "nOffline"
                Exit Sub
            Case "nBlocked"
                Exit Sub
        End Select

        Dim strBuddy As String = LCase(tvBuddy.SelectedNode.Name.Remove(0, 3))
        Remove_Null_Pages()
        Dim ChatExists As Boolean = False
        For x = 0 To UBound(Pages)
            If Not Pages(x) Is Nothing Then
                If LCase(Pages(x).ChattingTo) = strBuddy Then
                    ChatExists = True
                    Pages(x).Focus()
                    Pages(x).txtSend.Focus()
                    Exit For
                End If
            End If
        Next
        If Not ChatExists Then
            If Pages(0) Is Nothing Then
                Pages(0) = New frmPage
                Pages(0).ChattingTo = strBuddy
                Pages(0).Text = "Chatting with " & strBuddy & " | DaldeDor v" & Version
                Pages(0).Show()
                Pages(0).txtSend.Focus()
            Else
                ReDim Preserve Pages(UBound(Pages) + 1)
                Pages(UBound(Pages)) = New frmPage
                Pages(UBound(Pages)).ChattingTo = strBuddy
                Pages(UBound(Pages)).Text = "Chatting with " & strBuddy & " | DaldeDor v" & Version
                Pages(UBound(Pages)).Show()
                Pages(UBound(Pages)).txtSend.Focus()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Deletion happens only after a Yes confirmation. Remove_Extended_Buddy's Boolean result picks
    ''' the success or error message.
    ''' </summary>
    Private Sub tmnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuDelete.Click
        Select Case tvBuddy.SelectedNode.Name
            Case "nOnline"
                Exit Sub
            Case "nOffline"
                Exit Sub
            Case "nBlocked"
                Exit Sub
        End Select
        Dim strNick As String = LCase(tvBuddy.SelectedNode.Name.Remove(0, 3))
        If MessageBox.Show("Are you sure you want to DELETE " & strNick & "?", "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            If Not Remove_Extended_Buddy(strNick) Then
                MessageBox.Show("Error removing buddy from list!", "Delete Buddy Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(strNick & " Deleted!", "Buddy Deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
    ''' <summary>
    ''' After a Yes, the node is removed from the tree first, then Add_Block is called with the
    ''' lowercased nick.
    ''' </summary>
    Private Sub tmnuBlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuBlock.Click
        Select Case tvBuddy.SelectedNode.Name
            Case "nOnline"
                Exit Sub
            Case "nOffline"
                Exit Sub
            Case "nBlocked"
                Exit Sub
        End Select
        Dim strBuddy As String = tvBuddy.SelectedNode.Name.Remove(0, 3)

        If MessageBox.Show("Are you sure you want to BLOCK " & strBuddy & "?", "Block Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            tvBuddy.SelectedNode.Remove()
            Add_Block(LCase(strBuddy))
        End If
    End Sub
    ''' <summary>
    ''' No confirmation is asked. The message shown depends on the Boolean that Remove_Block returns
    ''' for the lowercased nick.
    ''' </summary>
    Private Sub tmnuUnblock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuUnblock.Click
        Select Case tvBuddy.SelectedNode.Name
            Case "nOnline"
                Exit Sub
            Case "nOffline"
                Exit Sub
            Case "nBlocked"
                Exit Sub
        End Select
        Dim strBuddy As String = tvBuddy.SelectedNode.Name.Remove(0, 3)

        If Remove_Block(LCase(strBuddy)) Then
            MessageBox.Show(strBuddy & " has been unblocked.", "Unblock user", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Error unblocking: " & strBuddy, "Unblock user", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
#End Region

#Region " BuddyList Controls "
    ''' <summary>
    ''' Resets every buddy counter and collection, shrinks Blocked to a single element, empties the
    ''' three groups and restores their plain captions.
    ''' </summary>
    Public Sub Clear_BuddyList()
        intBuddies = 0

        intCurBuddy = 0
        WOLBuddies.Clear()
        BuddyCheck.Clear()
        Buddies.Clear()
        Blocks.Clear()

        ReDim Blocked(0)
        CheckBuddies = False
        tvBuddy.Nodes("nOffline").Nodes.Clear()
        tvBuddy.Nodes("nOnline").Nodes.Clear()
        tvBuddy.Nodes("nBlocked").Nodes.Clear()

        tvBuddy.Nodes("nOnline").Text = "Online"
        tvBuddy.Nodes("nOffline").Text = "Offline"
        tvBuddy.Nodes("nBlocked").Text = "Blocked"

    End Sub
    ''' <summary>
    ''' The caption reads as a fraction; for example, 3 of 10 buddies online gives "Online (3/10)".
    ''' The two methods below do the same for the other groups.
    ''' </summary>
    Public Sub Set_BuddyTree_OnlineCount(ByVal howmany As Integer, ByVal outof As Integer)
        tvBuddy.Nodes("nOnline").Text = "Online (" & howmany.ToString & "/" & outof.ToString & ")"
    End Sub
    Public Sub Set_BuddyTree_OfflineCount(ByVal howmany As Integer, ByVal outof As Integer)
        tvBuddy.Nodes("nOffline").Text = "Offline (" & howmany.ToString & "/" & outof.ToString & ")"
    End Sub
    Public Sub Set_BuddyTree_BlockedCount(ByVal howmany As Integer, ByVal outof As Integer)
        tvBuddy.Nodes("nBlocked").Text = "Blocked (" & howmany.ToString & "/" & outof.ToString & ")"
    End Sub

    ''' <summary>
    ''' The node text is the lowercased nick and the name is "chn" plus that nick. This naming is
    ''' what the handlers above undo with Remove(0,3) and what removal matches on.
    ''' </summary>
    Public Sub Add_OnlineBuddy_To_BuddyTree(ByVal NickName As String)
        Dim NewNode As TreeNode = tvBuddy.Nodes("nOnline").Nodes.Add(LCase(NickName))
        NewNode.ForeColor = RenegadeColors.cTextColor
        NewNode.Name = "chn" & LCase(NickName)
        NewNode = Nothing
    End Sub
    ''' <summary>
    ''' Offline and blocked entries use black text; online entries use the cTextColor field of
    ''' RenegadeColors.
    ''' </summary>
    Public Sub Add_OfflineBuddy_To_BuddyTree(ByVal NickName As String)
        Dim NewNode As TreeNode = tvBuddy.Nodes("nOffline").Nodes.Add(LCase(NickName))
        NewNode.ForeColor = Color.Black
        NewNode.Name = "chn" & LCase(NickName)
        NewNode = Nothing
    End Sub
    Public Sub Add_BlockedBuddy_To_BuddyTree(ByVal NickName As String)
        Dim NewNode As TreeNode = tvBuddy.Nodes("nBlocked").Nodes.Add(LCase(NickName))
        NewNode.ForeColor = Color.Black
        NewNode.Name = "chn" & LCase(NickName)
        NewNode = Nothing
    End Sub
    ''' <summary>
    ''' Only the first node whose name matches is removed. Exiting at once also stops the For Each
    ''' from continuing over a collection that was just changed.
    ''' </summary>
    Public Sub Remove_OnlineBuddy_From_BuddyTree(ByVal NickName As String)
        Dim dNode As TreeNode
        For Each dNode In tvBuddy.Nodes("nOnline").Nodes
            If LCase(dNode.Name) = "chn" & LCase(NickName) Then
                dNode.Remove()
                Exit For
            End If
        Next
    End Sub
#End Region


End Class
