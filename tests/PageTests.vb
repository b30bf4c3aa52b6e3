''' <summary>Chat pages: open, send, receive and the page window.</summary>
Public Module PageTests
    Private Function PageFor(ByVal nick As String) As frmPage
        ' SingleOrDefault gives Nothing when no window chats with nick, and throws if two do, so
        ' each lookup also checks there is one window per buddy.
        Return Application.OpenForms.OfType(Of frmPage).SingleOrDefault(Function(p) p.ChattingTo = nick)
    End Function

    Private Sub DoubleClick(ByVal f As frmMain, ByVal node As TreeNode)
        Raise(f.tvBuddy, "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0))
    End Sub

    Private Function SignInWithCarolOnline() As frmMain
        SetIni("Buddies.ini", "general", "buddies", "1")
        SetIni("Buddies.ini", "1", "nick", "carol")
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        WaitFor(Function() f.tvBuddy.Nodes("nOnline").Nodes.ContainsKey("chncarol"), "carol online")
        Return f
    End Function

    <Test> Public Sub Open_OneWindowPerBuddy()
        ' carol connects before sign-in, and the Finally block closes her connection even when a
        ' check fails.
        Dim carol As Peer = Peer.Carol()
        Try
            Dim f As frmMain = SignInWithCarolOnline()
            Dim node As TreeNode = f.tvBuddy.Nodes("nOnline").Nodes("chncarol")
            DoubleClick(f, node)
            Dim page As frmPage = PageFor("carol")
            Check(page IsNot Nothing AndAlso page.Visible, "the window opens")
            Equal("Chatting with carol | DaldeDor v" & f.Version, page.Text, "the title")
            DoubleClick(f, node)
            ' A second double-click on the same buddy leaves one window, not two.
            Equal(1, Application.OpenForms.OfType(Of frmPage).Count(), "windows after asking again")
        Finally
            carol.Close()
        End Try
    End Sub

    <Test> Public Sub Send_ShowsTheLineAndSendsAPage()
        Dim carol As Peer = Peer.Carol()
        Try
            Dim f As frmMain = SignInWithCarolOnline()
            ' tmnuChat is enabled by hand and carol's node is selected, so the tray Chat item
            ' opens the page for the selected buddy.
            f.tmnuChat.Enabled = True
            f.tvBuddy.SelectedNode = f.tvBuddy.Nodes("nOnline").Nodes("chncarol")
            f.tmnuChat.PerformClick()
            Dim page As frmPage = PageFor("carol")
            page.txtSend.Text = "hello" & vbCrLf & "you"
            ' Enter sends the box. The CR/LF inside the text is removed, so "hello", vbCrLf, "you"
            ' becomes "helloyou" both in the chat and on the wire.
            Raise(page.txtSend, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
            Equal("alice: helloyou" & Environment.NewLine, page.txtChat.Text, "the chat")
            Equal(":alice!u PAGE carol :helloyou", carol.ReadLine(), "what carol gets")
            ' An empty box sends nothing: the next line carol gets is the next page.
            page.btnSend.PerformClick()
            ' The timestamp setting is read at send time, so turning it on with the window open
            ' changes the next line.
            f.Settings.ShowPageTimestamp = True
            page.txtSend.Text = "again"
            page.btnSend.PerformClick()
            Equal(":alice!u PAGE carol :again", carol.ReadLine(), "the next page")
            Check(Text.RegularExpressions.Regex.IsMatch(page.txtChat.Text, "alice \(\d\d:\d\d:\d\d\): again\r?\n$"), "the timestamped line: " & page.txtChat.Text)
            page.txtSend.Text = New String("z"c, 205)
            ' A 205-character paste is cut to 199 characters.
            Equal(199, page.txtSend.Text.Length, "the length after a long paste")
        Finally
            carol.Close()
        End Try
    End Sub

    <Test> Public Sub Receive_OpensOrFillsTheSendersWindowButDropsBlocked()
        SetIni("Blocks.ini", "general", "blocks", "1")
        SetIni("Blocks.ini", "1", "nick", "bob")
        Dim carol As Peer = Peer.Carol()
        Dim bob As Peer = Peer.Bob()
        Try
            Dim f As frmMain = SignInWithCarolOnline()
            ' bob is blocked through Blocks.ini, so his page must open no window, while carol's
            ' pages arriving after it still do.
            bob.Send("PAGE alice:let me in")
            ' Only the first colon separates the target from the text, so "hey: you there" arrives
            ' whole.
            carol.Send("PAGE alice:hey: you there")
            WaitFor(Function() PageFor("carol") IsNot Nothing, "carol's window")
            Dim page As frmPage = PageFor("carol")
            Equal("Chatting with carol | DaldeDor v" & f.Version, page.Text, "the title")
            carol.Send("PAGE alice:second")
            WaitFor(Function() page.txtChat.Text.EndsWith("second" & Environment.NewLine), "the second page")
            Equal("carol: hey: you there" & Environment.NewLine & "carol: second" & Environment.NewLine, page.txtChat.Text, "both pages in one window")
            Check(PageFor("bob") Is Nothing, "bob, who is blocked, opened no window")
        Finally
            bob.Close()
            carol.Close()
        End Try
    End Sub

    <Test> Public Sub PageWindow_MinimizesClosesAndFreesItsSlot()
        Dim carol As Peer = Peer.Carol()
        Try
            Dim f As frmMain = SignInWithCarolOnline()
            Dim node As TreeNode = f.tvBuddy.Nodes("nOnline").Nodes("chncarol")
            DoubleClick(f, node)
            Dim page As frmPage = PageFor("carol")
            Click(page.pbMin)
            WaitFor(Function() page.WindowState = FormWindowState.Minimized, "the minimize button")
            Click(page.pbClose)
            Check(page.IsDisposed, "the close button closes it")
            DoubleClick(f, node)
            ' Priv reads frmMain's private Pages array. A length of 1 after close and reopen shows
            ' the new window reused the freed slot instead of adding one.
            Dim pages As frmPage() = CType(Priv(f, "Pages"), frmPage())
            Check(pages.Length = 1 AndAlso pages(0) Is PageFor("carol"), "the new window takes the freed slot")
        Finally
            carol.Close()
        End Try
    End Sub
End Module
