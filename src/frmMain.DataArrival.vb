' Handles text received from the server connection, plus a set of local helpers for the form.
' onData_Arrival splits each chunk into CRLF lines and routes each line by its second
' space-separated token. That routing handles login failures, loading the buddy list, per-buddy
' presence queries and incoming pages, and every PING is answered with PONG. Presence works as a
' queue: the buddy-list reply fills BuddyCheck and sends one FINDUSEREX per nick, and each
' presence reply consumes the last BuddyCheck entry, so replies must arrive in request order. The
' flags CheckBuddies and Get_Buddy_Status choose between building the tree for the first time and
' updating it. onError drops the session and returns to the login panel; the remaining members are
' INI wrappers, input validators, a password transform, MD5 hex hashing and alert-click handling
' that opens or focuses a page window.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports Infragistics.Win.Misc.UltraDesktopAlert
Imports System.IO

Imports System.Security.Cryptography
Imports System.Text


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' onData_Arrival_Delegate and onError_Delegate take the same single String parameter as
    ''' onData_Arrival and onError below, which is the shape Control.Invoke needs to run such a
    ''' handler on the form's thread.
    ''' </summary>
    Private Delegate Sub onConnect_Delegate()

    Private Delegate Sub onData_Arrival_Delegate(ByVal Data As String)

    Private Delegate Sub onDisconnect_Delegate()

    Private Delegate Sub onError_Delegate(ByVal strDescription As String)

    Private Delegate Sub Status_Text_Delegate(ByVal text As String)

    Public Structure Buddy
        Public Nick As String
        Public Status As Integer
    End Structure 'end (Buddy Structure)

    Public Structure Bad_Login
        Const INVALID_PASSWORD As Integer = 2
        Const INVALID_SERIAL As Integer = 3
        ''' <summary>
        ''' A Structure must declare at least one instance field, and the two Consts are shared, so
        ''' this field is what lets Bad_Login compile.
        ''' </summary>
        Dim _null As String
    End Structure 'end (Bad_Login Structure)

    ''' <summary>
    ''' Dim inside a Structure declares public fields. When the server rejects a login,
    ''' onData_Arrival clears AutoLogin, SaveLoginPass and SaveLoginSerial and mirrors each change
    ''' to a key in BuddySettings.ini.
    ''' </summary>
    Public Structure Settings_Structure
        Dim FirstRun As Boolean
        Dim Nick As String
        Dim Password As String
        Dim APGARPassword As String
        Dim Serial As String
        Dim SaveLoginNick As Boolean
        Dim SaveLoginPass As Boolean
        Dim SaveLoginSerial As Boolean
        Dim AutoLogin As Boolean
        Dim ShowRawData As Boolean
        Dim ShowPageTimestamp As Boolean
        Dim MessageSound As Boolean
        Dim AutoUpdate As Boolean
        Dim LogMessages As Boolean
        Dim EnableSounds As Boolean
        Dim MaskSerial As Boolean
        Dim StartUp As Boolean
    End Structure 'end (Settings_Structure Structure)

    ''' <summary>
    ''' Used in the PAGE branch so that Send_Page_To_Window runs through Me.Invoke.
    ''' </summary>
    Public Delegate Sub Send_Page_To_Window_Delegate(ByVal strNick As String, ByVal strMessage As String)

    ''' <summary>
    ''' Data may hold several server lines at once, and each CRLF-delimited line is handled on its
    ''' own. Lines whose first token starts with a colon carry a code in the second token; any other
    ''' line is only checked for PING. Codes not listed in the Select Case are ignored.
    ''' </summary>
    Private Sub onData_Arrival(ByVal Data As String)
        ' The raw chunk is echoed before parsing, and only when the setting is on and the raw
        ' window has been created.
        If Settings.ShowRawData Then
            If RawForm.Created Then
                RawForm.Display_Raw_Text(Data)
            End If
        End If
        Dim i, x As Integer
        Dim strLines() As String
        ' RemoveEmptyEntries drops blank lines, so a chunk containing two CRLFs in a row still
        ' yields only the non-empty lines.
        strLines = Data.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim strMess() As String

        For x = 0 To UBound(strLines)
            If strLines(x) <> "" Then
                ' Splitting on single spaces keeps an empty token wherever spaces repeat, so token
                ' positions count every space; the PAGE substring arithmetic below relies on this.
                strMess = strLines(x).Split(" "c)

                ' InStr is 1-based, so a result of 1 means the colon is the very first character
                ' of the line.
                If InStr(strMess(0), ":") = 1 Then
                    If UBound(strMess) >= 1 Then
                        Select Case strMess(1)
                            Case "375"
                                ' server motd start
                                If strLines(x) = ": 375 u :- Welcome to XCC Online!" Then
                                    Send("GETBUDDY")
                                    Save_Settings()
                                ElseIf strLines(x) = ": 375 u :- Login to XCC Online failed!" Then
                                    ' invalid username
                                End If
                                ' server motd end

                            Case "372"
                                ' The exact-text comparisons below decide which case applies; the
                                ' token count only keeps short lines out.
                                If UBound(strMess) >= 4 Then
                                    ' Invalid password: return to the login panel, then clear
                                    ' AutoLogin and the remembered password both in memory and in
                                    ' the INI file, and finally point the user at the password
                                    ' box.
                                    If strLines(x) = ": 372 u :- Error: invalid password" Then
                                        Clear_BuddyList()
                                        gbBuddyList.Visible = False
                                        gbLogin.Visible = True
                                        pbMin.BringToFront()
                                        pbClose.BringToFront()
                                        If Settings.AutoLogin Then
                                            Settings.AutoLogin = False
                                            cbSMI.Checked = Settings.AutoLogin
                                            ' INIRead yields "(none)" when a key cannot be read.
                                            ' That is treated as a broken settings file: the form
                                            ' closes with Exits set, and Exit Sub skips any
                                            ' remaining lines in this chunk.
                                            Dim strRead As String = INIRead("general", "autologin", CurDir() & "\BuddySettings.ini")
                                            If strRead = "(none)" Then
                                                MsgBox("od_1 Error: Could not read ""autologin"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                                                Exits = True
                                                Me.Close()
                                                Exit Sub
                                            Else
                                                ' Writing 0 keeps the next start from logging in
                                                ' automatically.
                                                INIWrite("general", "autologin", CurDir() & "\BuddySettings.ini", "0")
                                            End If
                                        End If
                                        txtPass.Enabled = True
                                        Settings.SaveLoginPass = False
                                        cbRP.Checked = Settings.SaveLoginPass
                                        ' This read only checks that the key is present; the key
                                        ' is overwritten with 0 right after.
                                        Dim strRead1 As String = INIRead("general", "savepass", CurDir() & "\BuddySettings.ini")
                                        If strRead1 = "(none)" Then
                                            MsgBox("od_3 Error: Could not read ""savepass"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                                            Exits = True
                                            Me.Close()
                                            Exit Sub
                                        Else
                                            INIWrite("general", "savepass", CurDir() & "\BuddySettings.ini", "0")
                                            Dim strRead2 As String = INIRead("general", "pass", CurDir() & "\BuddySettings.ini")
                                            If strRead2 = "(none)" Then
                                                MsgBox("od_2 Error: Could not read ""pass"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                                                Exits = True
                                                Me.Close()
                                                Exit Sub
                                            Else
                                                ' The stored password is overwritten with the fixed
                                                ' text DEF rather than removed from the file.
                                                INIWrite("general", "pass", CurDir() & "\BuddySettings.ini", "DEF")
                                            End If
                                        End If
                                        txtPass.Focus()
                                        txtPass.SelectAll()
                                        ttLogin.Active = True
                                        ' The tooltip stays up for 10000 ms, ten seconds.
                                        ttLogin.Show("Incorrect password!", txtPass, 10000)
                                        pbPassIcon.Image = RedXError_Picture
                                        pbPassIcon.Visible = True
                                    ElseIf strLines(x) = ": 372 u :- Your serial number is invalid. You should reinstall the game (using a valid serial)." Then
                                        Clear_BuddyList()
                                        gbBuddyList.Visible = False
                                        gbLogin.Visible = True
                                        pbMin.BringToFront()
                                        pbClose.BringToFront()
                                        If Settings.AutoLogin Then
                                            Settings.AutoLogin = False
                                            cbSMI.Checked = Settings.AutoLogin
                                            Dim strRead As String = INIRead("general", "autologin", CurDir() & "\BuddySettings.ini")
                                            If strRead = "(none)" Then
                                                MsgBox("od_4 Error: Could not read ""autologin"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                                                Exits = True
                                                Me.Close()
                                                Exit Sub
                                            Else
                                                INIWrite("general", "autologin", CurDir() & "\BuddySettings.ini", "0")
                                            End If
                                        End If
                                        txtSerial.Enabled = True
                                        Settings.SaveLoginSerial = False
                                        cbRS.Checked = Settings.SaveLoginSerial
                                        Dim strRead1 As String = INIRead("general", "saveserial", CurDir() & "\BuddySettings.ini")
                                        If strRead1 = "(none)" Then
                                            MsgBox("od_6 Error: Could not read ""saveserial"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                                            Exits = True
                                            Me.Close()
                                            Exit Sub
                                        Else
                                            INIWrite("general", "saveserial", CurDir() & "\BuddySettings.ini", "0")
                                            Dim strRead2 As String = INIRead("general", "serial", CurDir() & "\BuddySettings.ini")
                                            If strRead2 = "(none)" Then
                                                MsgBox("od_5 Error: Could not read ""serial"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                                                Exits = True
                                                Me.Close()
                                                Exit Sub
                                            Else
                                                INIWrite("general", "serial", CurDir() & "\BuddySettings.ini", "DEF")
                                            End If
                                        End If
                                        txtSerial.Focus()
                                        txtSerial.SelectAll()
                                        ttLogin.Active = True
                                        ttLogin.Show("Invalid Serial!", txtSerial, 10000)
                                        pbSerialIcon.Image = RedXError_Picture
                                        pbSerialIcon.Visible = True
                                    End If
                                End If

                            Case "333"
                                ' Token 3 holds the whole buddy list as nicks joined by backticks,
                                ' and it is lowercased before use. An empty token means the
                                ' server-side list is empty.
                                If UBound(strMess) >= 3 Then
                                    If strMess(3).Length > 0 Then
                                        'buddy list
                                        strMess(3) = LCase(strMess(3))
                                        Dim OBuddies As String = ""

                                        ' When strExtendedBuddies is not the "(none)" sentinel, it
                                        ' is a second backtick list kept locally. Nicks found in
                                        ' both lists are dropped from the local store through
                                        ' Remove_Extended_Buddy, and the server list is then
                                        ' appended. Example: local amy`bob and server bob`cat give
                                        ' Buddies amy, bob, cat, with bob removed from the local
                                        ' store. Contains compares case-sensitively, and only the
                                        ' server list was lowercased.
                                        If strExtendedBuddies <> "(none)" Then
                                            Buddies.Clear()
                                            Buddies = New ArrayList(strExtendedBuddies.Split("`"c))
                                            Buddies.Sort()
                                            WOLBuddies.Clear()
                                            WOLBuddies = New ArrayList(strMess(3).Split("`"c))
                                            WOLBuddies.Sort()
                                            Dim Remove1 As ArrayList = New ArrayList
                                            Dim x1 As Integer
                                            For x1 = 0 To Buddies.Count - 1
                                                If WOLBuddies.Contains(Buddies.Item(x1)) Then
                                                    Remove1.Add(Buddies.Item(x1))
                                                End If
                                            Next
                                            ' Removal happens in a second loop because the first
                                            ' loop walks Buddies by index, and removing items
                                            ' inside it would shift those indices.
                                            For Each item As Object In Remove1
                                                Buddies.Remove(item)
                                                Remove_Extended_Buddy(item.ToString())
                                            Next
                                            Buddies.AddRange(WOLBuddies)
                                            Buddies.Sort()
                                        Else
                                            ' With no local list, the server list alone becomes
                                            ' the buddy list.
                                            Buddies.Clear()
                                            Buddies = New ArrayList(strMess(3).Split("`"c))
                                            Buddies.Sort()
                                            WOLBuddies.Clear()
                                            ' WOLBuddies and Buddies now refer to one ArrayList,
                                            ' so a later change through either name shows in both.
                                            WOLBuddies = Buddies
                                            WOLBuddies.Sort()
                                        End If

                                        ' The counters and CanAddBuddies are reset for the new
                                        ' list. BuddyCheck becomes a sorted-then-reversed copy of
                                        ' Buddies, so its last element is the alphabetically first
                                        ' nick.
                                        intBuddies = Buddies.Count
                                        intCurBuddy = 0
                                        CanAddBuddies = True
                                        BuddyCheck.Clear()
                                        BuddyCheck = New ArrayList(Buddies.ToArray)
                                        BuddyCheck.Sort()
                                        BuddyCheck.Reverse()
                                        ' If a refresh is already running (Get_Buddy_Status), the
                                        ' replies stay on the update path; otherwise they build
                                        ' the tree from scratch.
                                        If Get_Buddy_Status = False Then
                                            CheckBuddies = True
                                        End If
                                        ' Queries are sent from the end of BuddyCheck, which means
                                        ' ascending order, matching how the 398 replies consume
                                        ' the last element. Example: amy, bob, cat is stored as
                                        ' cat, bob, amy, so queries go out for amy, bob, cat. The
                                        ' first reply is applied to BuddyCheck(2), which is amy,
                                        ' and amy is then removed.
                                        For i = BuddyCheck.Count - 1 To 0 Step -1
                                            Send(String.Format("FINDUSEREX {0} 0", BuddyCheck(i).ToString))
                                        Next
                                    Else
                                        'buddy list (empty) [ADD BUDDIES TO THERE LIST]
                                        If strExtendedBuddies <> "(none)" Then
                                            ' Server list empty but a local list present: only the
                                            ' local nicks are queried, with no merging and
                                            ' WOLBuddies left empty.
                                            Buddies.Clear()
                                            Buddies = New ArrayList(strExtendedBuddies.Split("`"c))
                                            intBuddies = Buddies.Count
                                            intCurBuddy = 0
                                            WOLBuddies.Clear()
                                            CanAddBuddies = True
                                            BuddyCheck.Clear()
                                            BuddyCheck = New ArrayList(Buddies.ToArray)
                                            BuddyCheck.Sort()
                                            BuddyCheck.Reverse()
                                            If Get_Buddy_Status = False Then
                                                CheckBuddies = True
                                            End If
                                            For i = BuddyCheck.Count - 1 To 0 Step -1
                                                Send(String.Format("FINDUSEREX {0} 0", BuddyCheck(i).ToString))
                                            Next
                                        Else
                                            ' Both lists are empty: the pass ends here, and the
                                            ' refresh runs so that a buddy added later is checked.
                                            CanAddBuddies = True
                                            Get_Buddy_Status = False
                                            tmrCheckBuddies.Enabled = True
                                            tmrCheckBuddies.Start()
                                        End If
                                    End If
                                End If

                            Case "398"
                                'find user
                                If UBound(strMess) >= 3 Then
                                    ' First pass: each reply counts the buddy and adds it to the
                                    ' online or offline tree. Status 1 counts as offline, and 3
                                    ' and 0 count as online. When the last queued nick is consumed
                                    ' the pass ends and tmrCheckBuddies is started.
                                    If CheckBuddies Then
                                        ' A status other than 1, 3 or 0 leaves BuddyCheck
                                        ' unchanged, so the next reply is applied to the same
                                        ' nick.
                                        Select Case strMess(3)
                                            Case "1"
                                                BuddiesOffline += 1
                                                Add_OfflineBuddy_To_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                ' The last entry is removed in both branches; the
                                                ' Count check only decides whether this reply ends
                                                ' the pass.
                                                If BuddyCheck.Count > 1 Then
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                Else
                                                    CheckBuddies = False
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                    tmrCheckBuddies.Enabled = True
                                                    tmrCheckBuddies.Start()
                                                End If
                                            Case "3"
                                                ' Consumed the same way as status 1, but counted as
                                                ' online.
                                                BuddiesOnline += 1
                                                Add_OnlineBuddy_To_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                If BuddyCheck.Count > 1 Then
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                Else
                                                    CheckBuddies = False
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                    tmrCheckBuddies.Enabled = True
                                                    tmrCheckBuddies.Start()
                                                End If
                                            Case "0"
                                                BuddiesOnline += 1
                                                Add_OnlineBuddy_To_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                If BuddyCheck.Count > 1 Then
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                Else
                                                    CheckBuddies = False
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                    tmrCheckBuddies.Enabled = True
                                                    tmrCheckBuddies.Start()
                                                End If
                                        End Select
                                    End If

                                    ' Refresh pass: a nick moves between the trees only when its
                                    ' state has changed. A nick already in the correct tree, or in
                                    ' neither tree, is left as it is.
                                    If Get_Buddy_Status Then
                                        Select Case strMess(3)
                                            Case "1"
                                                If Is_OnlineBuddy_In_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString) Then
                                                    Remove_OnlineBuddy_From_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                    Add_OfflineBuddy_To_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                ElseIf Is_OfflineBuddy_In_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString) Then
                                                End If
                                                If BuddyCheck.Count > 1 Then
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                Else
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                    ' Ending a refresh only clears the flag; unlike the
                                                    ' end of the first pass, it does not start
                                                    ' tmrCheckBuddies.
                                                    Get_Buddy_Status = False
                                                End If
                                            ' Only status 3 moving a nick from offline to online
                                            ' calls Buddy_Signed_In; status 0 moves the nick
                                            ' without that call.
                                            Case "3"
                                                If Is_OnlineBuddy_In_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString) Then
                                                ElseIf Is_OfflineBuddy_In_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString) Then
                                                    Remove_OfflineBuddy_From_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                    Add_OnlineBuddy_To_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                    Buddy_Signed_In(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                End If
                                                If BuddyCheck.Count > 1 Then
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                Else
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                    Get_Buddy_Status = False
                                                End If
                                            Case "0"
                                                If Is_OnlineBuddy_In_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString) Then
                                                ElseIf Is_OfflineBuddy_In_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString) Then
                                                    Remove_OfflineBuddy_From_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                    Add_OnlineBuddy_To_BuddyTree(BuddyCheck(BuddyCheck.Count - 1).ToString)
                                                End If
                                                If BuddyCheck.Count > 1 Then
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                Else
                                                    BuddyCheck.Remove(BuddyCheck(BuddyCheck.Count - 1))
                                                    Get_Buddy_Status = False
                                                End If
                                        End Select
                                    End If
                                End If

                            Case "PAGE"

                                ' The line needs the sender, PAGE, a target token and at least one
                                ' text token.
                                If UBound(strMess) >= 3 Then
                                    ' The sender prefix has the form :nick!rest, so removing
                                    ' colons and splitting on ! leaves the nick in frm(0). Blocks
                                    ' is checked against the nick as sent, before any lowercasing.
                                    Dim strFrom As String = strMess(0).Replace(":", "")
                                    Dim frm() As String = strFrom.Split("!"c)
                                    If Blocks.Contains(frm(0)) = False Then
                                        ' The text starts after the first three tokens, their
                                        ' three separating spaces and one more character. Example:
                                        ' ":amy!x PAGE u :hi there" gives 4+6+4+1 = 15, so strPage
                                        ' is "hi there".
                                        Dim strPage As String = strLines(x).Substring(4 + strMess(0).Length + strMess(1).Length + strMess(2).Length, strLines(x).Length - (4 + strMess(0).Length + strMess(1).Length + strMess(2).Length))
                                        ' Invoke runs Send_Page_To_Window on the thread that owns
                                        ' the form's handle and waits for it to finish; the sender
                                        ' nick is passed in lowercase.
                                        Me.Invoke(New Send_Page_To_Window_Delegate(AddressOf Send_Page_To_Window), New Object() {LCase(frm(0)), strPage})
                                    End If
                                End If
                        End Select
                    End If
                    'response to server
                Else
                    ' Any line whose first token is exactly PING is answered with PONG, whatever
                    ' follows that token.
                    If strMess(0) = "PING" Then Send("PONG")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reports a connection error, ends the session and returns the form to the login panel. The
    ''' two resolver messages that are matched exactly keep the program running; any other
    ''' description is shown and then closes the form.
    ''' </summary>
    Private Sub onError(ByVal strDescription As String)
        If Settings.ShowRawData Then
            If RawForm.Created Then
                RawForm.Display_Raw_Text("**Error** " & strDescription)
            End If
        End If

        ' QUIT is sent before Disconnect, and only while the socket reports that it is connected.
        If Sock.Connected Then
            Send("QUIT")
            Sock.Disconnect()
        End If
        Clear_BuddyList()
        gbBuddyList.Visible = False
        gbConnect.Visible = False
        gbLogin.Visible = True
        pbMin.BringToFront()
        pbClose.BringToFront()
        ' Matching uses the exact description text, so any differently worded message falls
        ' through to Case Else.
        Select Case strDescription
            Case "No such host is known"
                MsgBox("Could not connect to the Renegade Xwis Server." & System.Environment.NewLine & "Please try again later.", MsgBoxStyle.Exclamation, "Connection failed")
            Case "The requested name is valid and was found in the database, but it does not have the correct associated data being resolved for"
                MsgBox("Could not connect to the Renegade Xwis Server." & System.Environment.NewLine & System.Environment.NewLine & "Posible causes:" & System.Environment.NewLine & "   *Check your internet connection." & System.Environment.NewLine & "   *Allow DaldeDor threw your firewall." & System.Environment.NewLine & " OR " & System.Environment.NewLine & "Please try again later.", MsgBoxStyle.Exclamation, "Connection failed")
            Case Else
                'only show the ones that need showing
                MsgBox("Error: " & strDescription, MsgBoxStyle.Critical, "ERROR")
                ' Exits is set before Close, as on the settings-error paths in onData_Arrival.
                Exits = True
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' The BS helpers act on the form's RBINI object, while the INI helpers below take a file path
    ''' on each call.
    ''' </summary>
    Public Sub BSWrite(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        RBINI.WriteString(Section, Key, Value)
    End Sub

    Public Sub BSDeleteSection(ByVal Section As String)
        RBINI.DeleteSection(Section)
    End Sub

    Public Sub BSDeleteKeyandValue(ByVal Section As String, ByVal Key As String)
        RBINI.DeleteKeyandValue(Section, Key)
    End Sub

    ''' <summary>
    ''' Maps an 8-character password to 8 characters drawn from the 64-symbol table tP; any other
    ''' length returns Nothing. Each output position i combines p(i) with p(8-i), using no partner
    ''' for i=0. An odd character code is shifted left and ANDed with the partner, an even one is
    ''' XORed with it, and the low 6 bits pick the symbol.
    ''' </summary>
    Public Function APGAR_Cipher(ByVal pass As String) As String
        If pass.Length = 8 Then
            Dim i As Integer
            Dim p(7) As String
            For i = 0 To 7
                p(i) = pass.Substring(i, 1)
            Next
            Dim oTP As String = ""
            Dim tP As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789./"

            For i = 0 To 7
                Dim curA As Integer
                ' Position 0 has no partner, so its key is 0. An odd code then gives 0, the symbol
                ' a, and an even code keeps its own low 6 bits. Example: b is 98, and 98 And 63 =
                ' 34, which is the symbol I.
                If i = 0 Then
                    curA = 0
                Else
                    ' Partners run backwards: i=1 uses p(7), i=2 uses p(6), and so on up to i=7,
                    ' which uses p(1).
                    curA = Asc(p(8 - i))
                End If
                Dim curC As String = p(i)
                Dim curT As Long
                If (((Asc(curC)) And 1) = 1) Then
                    curT = ((Asc(curC) << 1) And (curA))
                Else
                    curT = ((Asc(curC)) Xor (curA))
                End If
                ' And 63 keeps the index within 0 to 63, the range of positions in tP.
                Dim curN As Integer = CInt(curT And 63)
                oTP = oTP & tP.Substring(curN, 1)
            Next
            Return oTP
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Accepts 2 to 9 characters, each a letter or digit by Char.IsLetterOrDigit. Len returns 0 for
    ''' Nothing, so a missing nick is rejected.
    ''' </summary>
    Public Function Valid_Nick(ByVal Nick As String) As Boolean
        If Len(Nick) > 1 Then
            If Len(Nick) < 10 Then
                Dim ChrArray() As Char
                ChrArray = Nick.ToCharArray
                Dim i As Integer
                For i = 0 To Len(Nick) - 1
                    If Char.IsLetterOrDigit(ChrArray(i)) <> True Then Return False
                Next
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Requires exactly 8 letters or digits, which is the only length APGAR_Cipher accepts.
    ''' </summary>
    Public Function Valid_Password(ByVal Pass As String) As Boolean
        If Len(Pass) = 8 Then
            Dim ChrArray() As Char
            ChrArray = Pass.ToCharArray
            Dim i As Integer
            For i = 0 To Len(Pass) - 1
                If Char.IsLetterOrDigit(ChrArray(i)) <> True Then Return False
            Next
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Requires exactly 22 characters, each passing Char.IsNumber.
    ''' </summary>
    Public Function Valid_Serial(ByVal Serial As String) As Boolean
        If Len(Serial) = 22 Then
            Dim ChrArray() As Char
            ChrArray = Serial.ToCharArray
            Dim i As Integer
            For i = 0 To Len(Serial) - 1
                If Char.IsNumber(ChrArray(i)) <> True Then Return False
            Next
            Return True
        Else
            Return False
        End If
    End Function

    Private Function File_Exists(ByVal strFileName As String) As Boolean
        ' The path is built from CurDir(), the current working directory, so the result follows
        ' any change to that directory.
        Return FileIO.FileSystem.FileExists(CurDir() & "\" & strFileName)
    End Function

    ''' <summary>
    ''' Passes "(none)" as the default value; callers such as onData_Arrival treat that text as a
    ''' failed read.
    ''' </summary>
    Public Function BSRead(ByVal Section As String, ByVal Key As String) As String
        Return RBINI.GetString(Section, Key, "(none)")
    End Function

    Public Function INIRead(ByVal Section As String, ByVal Key As String, ByVal iFileName As String) As String
        ' A new IniFile is created for the given path on every call. Callers in this file pass a
        ' path under CurDir(), so the file used depends on the working directory.
        Dim IniF As New IniFile(iFileName)
        Return IniF.GetString(Section, Key, "(none)")
    End Function

    ''' <summary>
    ''' onData_Arrival uses this to reset autologin, savepass and saveserial to 0, and pass and
    ''' serial to DEF.
    ''' </summary>
    Public Sub INIWrite(ByVal Section As String, ByVal Key As String, ByVal iFileName As String, ByVal Value As String)
        Dim IniF As New IniFile(iFileName)
        IniF.WriteString(Section, Key, Value)
    End Sub

    Public Sub INIDeleteSection(ByVal Section As String, ByVal iFileName As String)
        Dim IniF As New IniFile(iFileName)
        IniF.DeleteSection(Section)
    End Sub

    Public Sub INIDeleteKeyandValue(ByVal Section As String, ByVal Key As String, ByVal iFileName As String)
        Dim IniF As New IniFile(iFileName)
        IniF.DeleteKeyandValue(Section, Key)
    End Sub

    ''' <summary>
    ''' Hashes the whole file with MD5 and returns 32 lowercase hex characters. An exception raised
    ''' while opening the file reaches the caller.
    ''' </summary>
    Public Function MD5FileHash(ByVal strPath As String) As String
        Dim hasher As New MD5CryptoServiceProvider()
        Dim file As Stream
        Dim hash() As Byte
        file = New FileStream(strPath, FileMode.Open, FileAccess.Read)
        hash = hasher.ComputeHash(file)
        file.Close()
        file = Nothing
        hasher = Nothing
        Return ByteArrayToString(hash)
    End Function

    ''' <summary>
    ''' Each byte becomes two uppercase hex digits, and the whole string is then lowercased: byte 10
    ''' gives 0a. The builder's capacity is only a starting size and grows as text is appended.
    ''' </summary>
    Public Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New StringBuilder(arrInput.Length)
        Dim i As Integer
        For i = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString.ToLower
    End Function

    ''' <summary>
    ''' Maps True to 1 and False to 0; c10s returns the same values as text.
    ''' </summary>
    Public Function c10(ByVal boolTo As Boolean) As Integer
        If boolTo Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Public Function c10s(ByVal boolTo As Boolean) As String
        If boolTo Then
            Return "1"
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' The alert's Data holds the nick it was raised for. A page window already open for that nick,
    ''' compared case-insensitively, is focused. Otherwise a new frmPage is created, using slot 0
    ''' when it is empty and extending Pages by one otherwise.
    ''' </summary>
    Private Sub Alert_DesktopAlertLinkClicked(ByVal sender As Object, ByVal e As DesktopAlertLinkClickedEventArgs) Handles Alert.DesktopAlertLinkClicked
        Dim strNick As String = e.WindowInfo.Data.ToString

        If Not strNick Is Nothing Then
            If strNick.Length > 0 Then
                Remove_Null_Pages()

                Dim pageFound As Boolean = False
                Dim i As Integer

                For i = 0 To UBound(Pages)
                    If Not Pages(i) Is Nothing Then
                        If LCase(Pages(i).ChattingTo) = LCase(strNick) Then
                            pageFound = True
                            Pages(i).Focus()
                            Pages(i).txtSend.Focus()
                            Exit For
                        End If
                    End If
                Next

                If pageFound = False Then
                    ' An empty slot 0 is filled directly. In every other case ReDim Preserve adds
                    ' one slot at the end and keeps the existing windows.
                    If Pages(0) Is Nothing Then
                        Pages(0) = New frmPage
                        Pages(0).ChattingTo = strNick
                        Pages(0).Text = String.Format("Chatting with {0} | DaldeDor v{1}", strNick, Version)
                        Pages(0).Show()
                        Pages(0).txtSend.Focus()
                    Else
                        ReDim Preserve Pages(UBound(Pages) + 1)
                        Pages(UBound(Pages)) = New frmPage
                        Pages(UBound(Pages)).ChattingTo = strNick
                        Pages(UBound(Pages)).Text = String.Format("Chatting with {0} | DaldeDor v{1}", strNick, Version)
                        Pages(UBound(Pages)).Show()
                        Pages(UBound(Pages)).txtSend.Focus()
                    End If
                End If

            End If
        End If
    End Sub

    Private Sub tvBuddy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvBuddy.Click
        ' Clearing the selection on each click keeps the tree from holding a highlighted node.
        tvBuddy.SelectedNode = Nothing
    End Sub

End Class
