''' <summary>Sign-in and sign-out against the chat-server stand-in.</summary>
Public Module SignInTests
    Private Const Serial As String = "1111111111111111111111"

    <Test> Public Sub SignIn_GoodFieldsShowTheBuddyListAndSaveSettings()
        Dim f As frmMain = StartMain()
        ' Save_Settings on the welcome writes pagets back from Settings.
        SetIni("BuddySettings.ini", "general", "pagets", "1")
        SignIn(f, "alice", "alice123", Serial)
        ' OrElse is used because, depending on how far sign-in has got, either the connecting
        ' panel or the buddy list may be showing.
        Check(f.gbConnect.Visible OrElse f.gbBuddyList.Visible, "the connecting panel, then the buddy list")
        WaitFor(Function() f.gbBuddyList.Visible AndAlso Ini("BuddySettings.ini", "general", "pagets") = "0", "the welcome")
        Check(Not f.gbLogin.Visible AndAlso f.tmnuSignOut.Enabled AndAlso Not f.tmnuSignin.Enabled, "the tray offers Sign Out only")
        Equal("DaldeDor - Connected", f.TrayNotifyIcon.Text, "the tray text")
    End Sub

    <Test> Public Sub SignIn_FromTheTrayAndAutomaticallyAtStart()
        Dim f As frmMain = StartMain()
        Fill(f, "alice", "alice123", Serial)
        f.tmnuSignin.PerformClick()
        WaitFor(Function() f.gbBuddyList.Visible, "the tray's sign-in")
        f.tmnuSignOut.PerformClick()
        WaitFor(Function() f.gbLogin.Visible, "the sign-out")
        ' Ticking the three remember boxes and Sign me in automatically saves every login key plus
        ' autologin for the next start.
        For Each cb As CheckBox In {f.cbRN, f.cbRP, f.cbRS, f.cbSMI}
            Click(cb)
        Next
        CType(Priv(f, "Sock"), SocketsClient).Disconnect()
        f.Dispose()
        ' The old form's socket is closed, the form disposed, and the My.Forms default instance
        ' cleared. StartMain then builds a new frmMain that reads the saved keys and signs in on
        ' its own.
        Global.DaldeDor.My.MyProject.Forms.frmMain = Nothing
        f = StartMain()
        WaitFor(Function() f.gbBuddyList.Visible, "the automatic sign-in")
    End Sub

    <Test> Public Sub Login_EachCheckShowsItsOwnMessageInOrder()
        Dim f As frmMain = StartMain()
        ' The rows are in the order the checks run. Each row passes every earlier check and fails
        ' exactly one, so the message shown tells which check came first. For example, "a" passes
        ' the empty-nick check but fails the one-letter check.
        For Each c As String() In New String()() {
            New String() {"", "", "", "Please enter a Nickname!"},
            New String() {"a", "", "", "Nickname must be longer than 1 letter or number!"},
            New String() {"abcdefghij", "", "", "Nickname must be 9 or less letters or numbers long!"},
            New String() {"alice", "", "", "Please enter a Password!"},
            New String() {"alice", "alice12", "", "Password must be 8 letters or numbers long!"},
            New String() {"alice", "alice123", "", "Please enter a Serial!"},
            New String() {"alice", "alice123", "123", "Serial must be 22 numbers long!"},
            New String() {"al-ce", "alice123", Serial, "Nick name is not valid!"},
            New String() {"alice", "alice-23", Serial, "Password is not valid!"},
            New String() {"alice", "alice123", Serial.Replace("1", "x"), "Serial is not valid!"}}
            SignIn(f, c(0), c(1), c(2))
            Equal(c(3), LastDialog(), String.Join("/", c, 0, 3))
        Next
        ' The server never seeing a CVERS line shows that no row reached the connection.
        Check(f.gbLogin.Visible AndAlso Not ServerSaw("?> CVERS"), "no check let a sign-in through")
    End Sub

    <Test> Public Sub SignIn_WrongPasswordOrSerialIsRefusedAndForgotten()
        Dim f As frmMain = StartMain()
        ' Each row holds a wrong password ("alice124") or a wrong serial (every 1 replaced by 9),
        ' plus the icon name and the flag and value keys the refusal must clear.
        For Each c As String() In New String()() {New String() {"alice124", Serial, "pbPassIcon", "savepass", "pass"},
                                                  New String() {"alice123", Serial.Replace("1", "9"), "pbSerialIcon", "saveserial", "serial"}}
            f.txtNick.Text = "alice"
            f.txtPass.Text = c(0)
            f.txtSerial.Text = c(1)
            ' The remember boxes and autologin are ticked first, so the refusal has saved keys to
            ' forget.
            For Each cb As CheckBox In {f.cbRP, f.cbRS, f.cbSMI}
                Click(cb)
            Next
            Click(f.pbLogin)
            Dim icon As PictureBox = CType(Priv(f, c(2)), PictureBox)
            WaitFor(Function() icon.Visible AndAlso f.gbLogin.Visible, c(2))
            Check(f.ttLogin.Active AndAlso icon.Image IsNot Nothing, "the tooltip and the red X")
            Equal("0 DEF 0", Ini("BuddySettings.ini", "general", c(3)) & " " & Ini("BuddySettings.ini", "general", c(4)) & " " & Ini("BuddySettings.ini", "general", "autologin"), c(3) & ", " & c(4) & " and autologin")
            Check(Not f.cbSMI.Checked, "Sign me in automatically is unticked")
            ' The test waits for the tray's Sign In to come back before the next row, since it
            ' returns only once the refused connection has closed.
            WaitFor(Function() f.tmnuSignin.Enabled, "the refused connection to close")
        Next
    End Sub

    <Test> Public Sub SignOut_SendsQuitAndShowsTheLoginPanel()
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        f.tmnuSignOut.PerformClick()
        WaitFor(Function() f.gbLogin.Visible AndAlso f.TrayNotifyIcon.Text = "DaldeDor - Disconnected", "the login panel")
        Check(ServerSaw("alice> QUIT") AndAlso f.tmnuSignin.Enabled AndAlso Not f.tmnuSignOut.Enabled, "QUIT went out; the tray offers Sign In")
    End Sub

    <Test> Public Sub KeepAlive_PingIsAnsweredWithPong()
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        ' After sign-in, the server pings the client, and the client must answer with PONG without
        ' being asked.
        WaitFor(Function() ServerSaw("alice> PONG"), "a PONG")
    End Sub

    <Test> Public Sub Send_CutsLinesAt510Characters()
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        f.Send("X" & New String("y"c, 600))
        WaitFor(Function() ServerSaw("alice> X" & New String("y"c, 509)), "the line")
        Check(Not ServerSaw("alice> X" & New String("y"c, 510)), "no more than 510 characters")
    End Sub

    <Test> Public Sub ServerGone_DropShowsLoginAndNoServerShowsTheError()
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        StopServer()
        ' StartServer runs in Finally, so the server is back for later tests even when a check
        ' here fails.
        Try
            WaitFor(Function() f.gbLogin.Visible AndAlso f.TrayNotifyIcon.Text = "DaldeDor - Disconnected", "the login panel after the drop")
            Click(f.pbLogin)
            WaitFor(Function() Dialogs.Count > 0, "the connection error")
            ' With the server stopped, clicking pbLogin shows the socket's refusal text.
            Equal("Error: Connection refused", LastDialog(), "the error onError shows")
        Finally
            StartServer()
        End Try
    End Sub
End Module
