''' <summary>The buddy tree, its refresh, the desktop alert and the buddy menu.</summary>
Public Module BuddyListTests
    Private Function Names(ByVal f As frmMain, ByVal group As String) As String
        Return String.Join(",", f.tvBuddy.Nodes(group).Nodes.Cast(Of TreeNode).Select(Function(n) n.Name.Substring(3)))
    End Function

    Private Sub WriteList(ByVal file As String, ByVal countKey As String, ByVal ParamArray nicks() As String)
        SetIni(file, "general", countKey, nicks.Length.ToString())
        For i As Integer = 1 To nicks.Length
            SetIni(file, i.ToString(), "nick", nicks(i - 1))
        Next
    End Sub

    Private Function ListInFile(ByVal file As String, ByVal countKey As String) As String
        Dim count As Integer = Integer.Parse(Ini(file, "general", countKey))
        Return String.Join(",", Enumerable.Range(1, count + 1).Select(Function(i) Ini(file, i.ToString(), "nick")))
    End Function

    <Test> Public Sub Tree_MergesServerAndIniListsByStatus()
        ' alice's server-side list holds bob; Buddies.ini holds carol, bob and alice herself.
        WriteList("Buddies.ini", "buddies", "carol", "bob", "alice")
        WriteList("Blocks.ini", "blocks", "dave")
        Dim carol As Peer = Peer.Carol()
        Try
            Dim f As frmMain = StartMain()
            SignInAlice(f)
            WaitFor(Function() Names(f, "nOnline") = "carol" AndAlso Names(f, "nOffline") = "bob", "carol online and bob offline")
            Equal("dave", Names(f, "nBlocked"), "the blocked group")
            Equal("carol,(none)", ListInFile("Buddies.ini", "buddies"), "Buddies.ini without the own nick and the server's bob")
        Finally
            carol.Close()
        End Try
    End Sub

    <Test> Public Sub Refresh_MovesBuddiesAndAlertsOnSignIn()
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        WaitFor(Function() Names(f, "nOffline") = "bob", "bob offline")
        f.tmrCheckBuddies.Interval = 200
        Dim bob As Peer = Peer.Bob()
        Try
            WaitFor(Function() Names(f, "nOnline") = "bob" AndAlso Names(f, "nOffline") = "", "bob online")
            Dim alert As Form = Application.OpenForms.Cast(Of Form).Single(Function(w) w.Text = "bob")
            Equal("has signed into C&C Renegade.", alert.Controls("Text").Text, "the alert's text")
            ' Clicking the alert's text opens the chat with bob.
            Click(alert.Controls("Text"))
            WaitFor(Function() Application.OpenForms.OfType(Of frmPage).Any(Function(p) p.ChattingTo = "bob" AndAlso p.Visible), "bob's chat window")
        Finally
            bob.Close()
        End Try
        WaitFor(Function() Names(f, "nOffline") = "bob" AndAlso Names(f, "nOnline") = "", "bob offline again")
        Equal(1, Application.OpenForms.Cast(Of Form).Count(Function(w) w.Text = "bob"), "no alert for a sign-out")
    End Sub

    <Test> Public Sub AddBuddy_AddsValidNicksAndRefusesTheRest()
        Dim f As frmMain = StartMain()
        Answer("dave")
        Click(f.btnAddBuddy)
        Equal("Please wait till DaldeDor Connect to XWIS!", LastDialog(), "before sign-in")
        SignInAlice(f)
        Answer("x", DialogResult.OK, "abcdefghij", DialogResult.OK, "bad-nick", DialogResult.OK, "")
        Click(f.btnAddBuddy)
        Answer("alice", DialogResult.OK)
        Click(f.btnAddBuddy)
        Answer("bob", DialogResult.OK)
        Click(f.btnAddBuddy)
        Dim messages As String() = Dialogs.Where(Function(d) Not d.Contains("Nickname:")).ToArray()
        Equal(String.Join("|", "Please wait till DaldeDor Connect to XWIS!", "Nickname must be greater than 1 letter or number!",
                          "Nickname must be 9 or less letters or numbers!", "Invalid Nickname!",
                          "Sorry, you cannot add yourself as a buddy!", "Sorry, bob is already in your buddy list!"), String.Join("|", messages), "the refusals")
        Answer("Dave", DialogResult.OK)
        Click(f.btnAddBuddy)
        Equal("Dave has been aded to your buddy list.", LastDialog(), "the confirmation")
        Equal("dave,(none)", ListInFile("Buddies.ini", "buddies"), "Buddies.ini")
        Check(Names(f, "nOffline").Split(","c).Contains("dave"), "dave is under Offline")
        Dim seen As Integer = Dialogs.Count
        Answer(DialogResult.Cancel)
        Click(f.btnAddBuddy)
        Equal(seen + 1, Dialogs.Count, "Cancel asks nothing more")
    End Sub

    <Test> Public Sub AddBuddy_WithNoBuddiesAtAll_IsAcceptedAndRefreshed()
        Dim f As frmMain = StartMain()
        SignIn(f, "carol", "carol123", "3333333333333333333333")
        WaitFor(Function() f.gbBuddyList.Visible AndAlso ServerSaw("carol> GETBUDDY"), "carol's sign-in")
        Pump(300)
        f.tmrCheckBuddies.Interval = 200
        Answer("alice", DialogResult.OK)
        Click(f.btnAddBuddy)
        Equal("alice has been aded to your buddy list.", LastDialog(), "the confirmation")
        Dim alice As New Peer("alice", "aFsaaIBK", "1111111111111111111111")
        Try
            WaitFor(Function() Names(f, "nOnline") = "alice" AndAlso Application.OpenForms.Cast(Of Form).Any(Function(w) w.Text = "alice"), "alice online with an alert")
        Finally
            alice.Close()
        End Try
    End Sub

    <Test> Public Sub AddAndDelete_KeepOnlyRealNicks()
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        f.tmrCheckBuddies.Interval = 200
        Answer("carol", DialogResult.OK)
        Click(f.btnAddBuddy)
        WaitFor(Function() ServerSaw("alice> FINDUSEREX carol 0"), "a refresh that checks carol")
        Check(Not ServerSaw("alice> FINDUSEREX (none)"), "no placeholder sent")
        Raise(f.tvBuddy, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(f.tvBuddy.Nodes("nOffline").Nodes("chncarol"), MouseButtons.Right, 1, 0, 0))
        Answer(DialogResult.Yes, DialogResult.OK)
        f.tmnuDelete.PerformClick()
        Equal("0", Ini("Buddies.ini", "general", "buddies"), "the count after the last delete")
        Pump(1000)
        Check(Not ServerSaw("alice> FINDUSEREX  0") AndAlso Not ServerSaw("alice> FINDUSEREX (none)"), "no empty nick sent")
        Equal("bob", Names(f, "nOffline"), "the offline group")
        ' No refresh may be pending at sign-out, or the next sign-in takes its replies for a refresh.
        f.tmrCheckBuddies.Interval = 10000
        Pump(300)
        f.tmnuSignOut.PerformClick()
        WaitFor(Function() f.gbLogin.Visible, "the sign-out")
        SignInAlice(f)
        WaitFor(Function() Names(f, "nOffline") = "bob", "the next sign-in")
    End Sub

    <Test> Public Sub BuddyMenu_EnablesItemsByGroup()
        Dim carol As Peer = Peer.Carol()
        Try
            WriteList("Buddies.ini", "buddies", "carol")
            WriteList("Blocks.ini", "blocks", "dave")
            Dim f As frmMain = StartMain()
            SignInAlice(f)
            WaitFor(Function() Names(f, "nOnline") = "carol", "carol online")
            Dim states = Function(node As TreeNode) As String
                             Raise(f.tvBuddy, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0))
                             Return String.Join("", {f.tmnuChat, f.tmnuDelete, f.tmnuBlock, f.tmnuUnblock}.Select(Function(i) If(i.Enabled, "1", "0")))
                         End Function
            Equal("0000", states(f.tvBuddy.Nodes("nOnline")), "a group header")
            Equal("0001", states(f.tvBuddy.Nodes("nBlocked").Nodes(0)), "a blocked buddy")
            Equal("0110", states(f.tvBuddy.Nodes("nOffline").Nodes(0)), "an offline buddy")
            Equal("1110", states(f.tvBuddy.Nodes("nOnline").Nodes(0)), "an online buddy")
            f.tmnuChat.PerformClick()
            Check(Application.OpenForms.OfType(Of frmPage).Single().ChattingTo = "carol", "Chat opens the window")
        Finally
            carol.Close()
        End Try
    End Sub

    <Test> Public Sub Delete_AsksThenRenumbersBuddiesIni()
        WriteList("Buddies.ini", "buddies", "amy", "carol", "dan")
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        WaitFor(Function() Names(f, "nOffline") = "amy,bob,carol,dan", "the offline buddies")
        Raise(f.tvBuddy, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(f.tvBuddy.Nodes("nOffline").Nodes("chncarol"), MouseButtons.Right, 1, 0, 0))
        Answer(DialogResult.No)
        f.tmnuDelete.PerformClick()
        Equal("amy,carol,dan,(none)", ListInFile("Buddies.ini", "buddies"), "No keeps carol")
        Answer(DialogResult.Yes, DialogResult.OK)
        f.tmnuDelete.PerformClick()
        Equal("carol Deleted!", LastDialog(), "the confirmation")
        Equal("amy,dan,(none)", ListInFile("Buddies.ini", "buddies"), "Buddies.ini renumbered")
        Equal("amy,bob,dan", Names(f, "nOffline"), "the offline group")
    End Sub

    <Test> Public Sub BlockAndUnblock_MoveTheNickAndRewriteBlocksIni()
        WriteList("Blocks.ini", "blocks", "dave")
        Dim f As frmMain = StartMain()
        SignInAlice(f)
        WaitFor(Function() Names(f, "nOffline") = "bob", "bob offline")
        Raise(f.tvBuddy, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(f.tvBuddy.Nodes("nOffline").Nodes(0), MouseButtons.Right, 1, 0, 0))
        Answer(DialogResult.Yes)
        f.tmnuBlock.PerformClick()
        Equal("Are you sure you want to BLOCK bob?", LastDialog(), "the question")
        Equal("dave,bob,(none)", ListInFile("Blocks.ini", "blocks"), "Blocks.ini")
        Check(Names(f, "nBlocked") = "dave,bob" AndAlso Names(f, "nOffline") = "", "bob is under Blocked")
        ' Unblocking the first of two moves the second to section 1.
        Raise(f.tvBuddy, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(f.tvBuddy.Nodes("nBlocked").Nodes(0), MouseButtons.Right, 1, 0, 0))
        f.tmnuUnblock.PerformClick()
        Equal("dave has been unblocked.", LastDialog(), "the confirmation")
        Equal("bob,(none)", ListInFile("Blocks.ini", "blocks"), "Blocks.ini renumbered")
        Check(Names(f, "nBlocked") = "bob" AndAlso Names(f, "nOffline") = "dave", "dave is back under Offline")
    End Sub
End Module
