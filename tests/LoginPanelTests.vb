''' <summary>Start, the login panel's settings, and the small windows.</summary>
Public Module LoginPanelTests
    ''' <summary>
    ''' The serial is 22 digits, the length the login checks in SignInTests require, and its digits
    ''' pass the character check, so fields filled with it are valid.
    ''' </summary>
    Private Const Serial As String = "1111111111111111111111"

    <Test> Public Sub Start_RestoresSavedFieldsLocked()
        SetIni("BuddySettings.ini", "general", "nick", "alice")
        SetIni("BuddySettings.ini", "general", "savenick", "1")
        SetIni("BuddySettings.ini", "general", "pass", "alice123")
        SetIni("BuddySettings.ini", "general", "savepass", "1")
        SetIni("BuddySettings.ini", "general", "serial", Serial)
        SetIni("BuddySettings.ini", "general", "saveserial", "1")
        SetIni("BuddySettings.ini", "general", "masksrl", "1")
        SetIni("BuddySettings.ini", "general", "enablesounds", "1")
        Dim f As frmMain = StartMain()
        Check(f.Visible AndAlso f.gbLogin.Visible, "the login panel is shown")
        Check(TypeOf f.MainMenuStrip.Renderer Is DaldeDorMenuRenderer AndAlso TypeOf f.TrayContextMenuStrip.Renderer Is DaldeDorContextMenuRenderer, "the menus use the two renderers")
        ' The tray menu draws any item's text in yellow, whatever colour the item asks for.
        Using bmp As New Bitmap(60, 20), g As Graphics = Graphics.FromImage(bmp)
            ' The renderer is called directly on a 60x20 off-screen bitmap, and the item asks for
            ' Color.Black. Any yellow pixel found can therefore only come from the renderer
            ' replacing the requested colour.
            f.TrayContextMenuStrip.Renderer.DrawItemText(New ToolStripItemTextRenderEventArgs(g, f.tmnuExit, "Exit", New Rectangle(0, 0, 60, 20), Color.Black, f.Font, TextFormatFlags.Default))
            ' 1200 is 60 * 20, so i Mod 60 walks the columns and i \ 60 the rows, visiting every
            ' pixel once. For example, i = 61 reads pixel (1, 1).
            Check(Enumerable.Range(0, 1200).Any(Function(i) bmp.GetPixel(i Mod 60, i \ 60).ToArgb() = Color.FromArgb(254, 213, 40).ToArgb()), "yellow tray menu text")
        End Using
        Check(f.Settings.EnableSounds AndAlso Not f.Settings.LogMessages, "enablesounds and logmsg each load into their own setting")
        ' Joining the three fields with "|" checks them in one assertion, and a failure shows the
        ' whole triple so the field that differs is visible.
        Equal("alice|alice123|" & Serial, f.txtNick.Text & "|" & f.txtPass.Text & "|" & f.txtSerial.Text, "restored fields")
        Check(f.cbRN.Checked AndAlso f.cbRP.Checked AndAlso f.cbRS.Checked, "the remember boxes are ticked")
        ' Restored fields stay read-only while their remember box is ticked.
        ' LoginCheckboxes_WriteTheirKeys shows that unticking cbRN makes the nick editable again.
        Check(Not f.txtNick.Enabled AndAlso Not f.txtPass.Enabled AndAlso Not f.txtSerial.Enabled, "restored fields are locked")
        ' With masksrl set to "1", the serial box draws an 'x' for each character instead of the
        ' digits.
        Equal("x"c, f.txtSerial.PasswordChar, "the serial is masked")
    End Sub

    <Test> Public Sub Start_NothingSavedLeavesFieldsEmpty()
        Dim f As frmMain = StartMain()
        ' cbRN stays disabled because its nick field is empty, the same rule
        ' LoginFields_ClearingOrCuttingResetsTheirKeys shows when a filled field is cleared.
        Check(f.Visible AndAlso f.txtNick.Text = "" AndAlso f.txtNick.Enabled AndAlso Not f.cbRN.Enabled, "empty, open fields")
        ' A PasswordChar of ChrW(0) turns masking off in a WinForms TextBox, so the serial shows
        ' in clear.
        Equal(ChrW(0), f.txtSerial.PasswordChar, "an unmasked serial")
        Equal(0, Dialogs.Count, "dialogs")
    End Sub

    <Test> Public Sub Start_MissingKeyShowsItsErrorAndCloses()
        ' Keys load in order and stop at the first missing one: pagets comes before msgsnd, and
        ' masksrl after it.
        SetIni("BuddySettings.ini", "general", "pagets", "1")
        SetIni("BuddySettings.ini", "general", "masksrl", "1")
        SetIni("BuddySettings.ini", "general", "msgsnd", Nothing)
        Dim f As frmMain = StartMain()
        Equal("ls_11 Error: Could not read ""msgsnd"" from BuddySettings.ini", LastDialog(), "the error")
        Check(Not f.Visible, "the window closed")
        ' pagets took effect and masksrl did not, which shows loading stops at msgsnd rather than
        ' skipping it and going on.
        Check(f.Settings.ShowPageTimestamp AndAlso Not f.Settings.MaskSerial, "keys before msgsnd applied, keys after it not")
    End Sub

    <Test> Public Sub Settings_DefAndFlagRules()
        ' At load: a flag without a value, a value without its flag, and an invalid value are reset.
        SetIni("BuddySettings.ini", "general", "savenick", "1")
        ' Three faulty pairs are set up here. savenick has no nick, pass has no savepass, and the
        ' serial "12345" is only 5 digits where 22 are needed.
        SetIni("BuddySettings.ini", "general", "pass", "alice123")
        SetIni("BuddySettings.ini", "general", "serial", "12345")
        SetIni("BuddySettings.ini", "general", "saveserial", "1")
        Dim f As frmMain = StartMain()
        ' Every flag reads back "0" and every value "DEF", so "DEF" is what the loader writes for
        ' a cleared value. The expected words follow the key order savenick, nick, savepass, pass,
        ' saveserial, serial.
        Equal("0 DEF 0 DEF 0 DEF", String.Join(" ", {"savenick", "nick", "savepass", "pass", "saveserial", "serial"}.Select(Function(k) Ini("BuddySettings.ini", "general", k))), "after loading")
        ' Nothing is restored, and cbRS is disabled because the serial box ended up empty.
        Check(f.txtPass.Text = "" AndAlso f.txtSerial.Text = "" AndAlso Not f.cbRS.Enabled, "nothing restored")
        ' At save: a flag whose value is empty is written back off.
        f.Settings.SaveLoginNick = True
        f.Settings.Nick = ""
        f.Settings.SaveLoginPass = True
        f.Settings.Password = "alice123"
        ' Save_Settings checks each flag against its value. SaveLoginNick with an empty Nick is
        ' written as "0 DEF", while SaveLoginPass with "alice123" keeps "1 alice123".
        f.Save_Settings()
        Equal("0 DEF 1 alice123", String.Join(" ", {"savenick", "nick", "savepass", "pass"}.Select(Function(k) Ini("BuddySettings.ini", "general", k))), "after saving")
    End Sub

    <Test> Public Sub IniFile_MissingFileSectionOrKeyGivesTheDefault()
        ' The file is built from CurDir(), so the relative "new.ini" read by File.ReadAllLines
        ' below names the same file.
        Dim ini As New IniFile(Path.Combine(CurDir(), "new.ini"))
        ' Reading before the file exists returns the default "d" instead of failing.
        Equal("d", ini.GetString("general", "x", "d"), "a missing file")
        ini.WriteString("general", "x", "1")
        ini.WriteString("2", "nick", "bob")
        ini.WriteString("general", "y", "2")
        ' New keys go to the end of their own section, and new sections go to the end of the file.
        ' So y, written after [2] already exists, still lands under [general], with no blank lines
        ' in between.
        Equal("[general]|x=1|y=2|[2]|nick=bob", String.Join("|", File.ReadAllLines("new.ini")), "the file written")
        ' Section and key lookups ignore case, so "GENERAL"/"X" finds x=1.
        Equal("d|d|1", ini.GetString("3", "x", "d") & "|" & ini.GetString("general", "z", "d") & "|" & ini.GetString("GENERAL", "X", "d"), "a missing section, a missing key, another case")
        ini.DeleteKeyandValue("general", "x")
        ini.DeleteSection("2")
        ' DeleteSection removes the [2] header together with its keys, and deleting x leaves y
        ' alone.
        Equal("[general]|y=2", String.Join("|", File.ReadAllLines("new.ini")), "after the deletes")
    End Sub

    <Test> Public Sub LoginCheckboxes_WriteTheirKeys()
        Dim f As frmMain = StartMain()
        ' The fields are filled first because a remember box writes its field's value when ticked,
        ' and a box with an empty field is disabled.
        Fill(f, "alice", "alice123", Serial)
        ' In this order the boxes write savenick/nick, savepass/pass, saveserial/serial,
        ' autologin, and masksrl.
        For Each cb As CheckBox In {f.cbRN, f.cbRP, f.cbRS, f.cbSMI, f.cbMaskSerial}
            Click(cb)
        Next
        Equal("1 alice 1 alice123 1 " & Serial & " 1 1", String.Join(" ", {"savenick", "nick", "savepass", "pass", "saveserial", "serial", "autologin", "masksrl"}.Select(Function(k) Ini("BuddySettings.ini", "general", k))), "ticked")
        Check(Not f.txtNick.Enabled AndAlso f.txtSerial.PasswordChar = "x"c, "nick locked, serial masked")
        ' A second click unticks each box.
        For Each cb As CheckBox In {f.cbRN, f.cbRP, f.cbRS, f.cbSMI, f.cbMaskSerial}
            Click(cb)
        Next
        ' Unticking writes "0" to each flag and "DEF" to each value, the same cleared form the
        ' loader uses.
        Equal("0 DEF 0 DEF 0 DEF 0 0", String.Join(" ", {"savenick", "nick", "savepass", "pass", "saveserial", "serial", "autologin", "masksrl"}.Select(Function(k) Ini("BuddySettings.ini", "general", k))), "unticked")
        Check(f.txtNick.Enabled, "nick unlocked")
    End Sub

    <Test> Public Sub LoginCheckboxes_InvalidNickIsStoredAsDef()
        Dim f As frmMain = StartMain()
        ' "al-ce" fails the nick character check (see Login_EachCheckShowsItsOwnMessageInOrder).
        ' Ticking cbRN still stores savenick as "1", but the nick itself goes in as "DEF".
        f.txtNick.Text = "al-ce"
        Click(f.cbRN)
        Equal("1 DEF", Ini("BuddySettings.ini", "general", "savenick") & " " & Ini("BuddySettings.ini", "general", "nick"), "savenick and nick")
    End Sub

    <Test> Public Sub LoginFields_ClearingOrCuttingResetsTheirKeys()
        Dim f As frmMain = StartMain()
        Fill(f, "alice", "alice123", Serial)
        For Each cb As CheckBox In {f.cbRN, f.cbRP, f.cbRS}
            Click(cb)
        Next
        ' Each of the next three edits makes its field invalid. The nick becomes empty, the
        ' password shrinks to 7 characters, and the serial drops to 21 digits.
        f.txtNick.Text = ""
        f.txtPass.Text = "alice12"
        f.txtSerial.Text = Serial.Substring(1)
        ' While a box is ticked, editing its field re-checks the value, and an invalid one resets
        ' both keys of the pair.
        Equal("0 DEF 0 DEF 0 DEF", String.Join(" ", {"savenick", "nick", "savepass", "pass", "saveserial", "serial"}.Select(Function(k) Ini("BuddySettings.ini", "general", k))), "reset keys")
        Check(Not f.cbRN.Enabled AndAlso Not f.cbRP.Enabled AndAlso Not f.cbRS.Enabled, "the boxes are disabled")
        f.txtPass.Text = "alice123"
        ' "alice123" is 8 characters, the exact password length the login check requires.
        Check(f.cbRP.Enabled, "8 characters enable Remember Password again")
    End Sub

    <Test> Public Sub SettingsWindow_SavesPageTimestampsAndMessageSound()
        Dim f As frmMain = StartMain()
        f.mnuSettings.PerformClick()
        ' Single() also asserts that exactly one frmSettings is open.
        Dim s As frmSettings = Application.OpenForms.OfType(Of frmSettings).Single()
        Check(s.Visible AndAlso Not s.cbPageTimestamp.Checked AndAlso Not s.cbMessageSound.Checked, "shown with the current values")
        s.cbPageTimestamp.Checked = True
        s.cbMessageSound.Checked = True
        ' Saving writes both keys and updates frmMain.Settings in the same step, as the next two
        ' checks show.
        s.btnSave.PerformClick()
        Equal("1 1", Ini("BuddySettings.ini", "general", "pagets") & " " & Ini("BuddySettings.ini", "general", "msgsnd"), "pagets and msgsnd")
        Check(f.Settings.ShowPageTimestamp AndAlso f.Settings.MessageSound, "frmMain.Settings holds them")
        s.Close()
        ' Closing only hides the window, so the same instance s is reused by the second menu
        ' click.
        Check(Not s.Visible AndAlso Not s.IsDisposed, "closing hides it")
        f.mnuSettings.PerformClick()
        Check(s.Visible AndAlso s.cbPageTimestamp.Checked, "shown again with the saved values")
    End Sub

    <Test> Public Sub AboutWindow_ShowsTextHidesAndShowsAgain()
        Dim f As frmMain = StartMain()
        f.mnuAbout.PerformClick()
        Dim a As frmAbout = Application.OpenForms.OfType(Of frmAbout).Single()
        ' The About text starts with the product name, f.Version, and a "b." suffix.
        Check(a.Visible AndAlso a.Label1.Text.StartsWith("DaldeDor v" & f.Version & "b."), "About shows the text")
        Click(a.pbClose)
        Check(Not a.Visible AndAlso Not a.IsDisposed, "closing hides it")
        f.mnuAbout.PerformClick()
        Check(a.Visible, "About shows it again")
        Dim closing As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
        ' A closing raised with the WindowsShutDown reason must not be cancelled. Only the close
        ' button hides the window instead of closing it.
        Raise(a, "OnFormClosing", closing)
        Check(Not closing.Cancel, "About lets a shutdown close it")
    End Sub

    <Test> Public Sub Exit_AsksAndEndsOnYes()
        Dim f As frmMain = StartMain()
        ' No is set as the answer before the quit question appears.
        Answer(DialogResult.No)
        f.mnuExit.PerformClick()
        Equal("Are you sure you want to quit?", LastDialog(), "the question")
        Check(f.Visible, "No keeps the program")
        Click(f.pbClose)
        ' Dialogs.Count staying at 1 shows the close button hid the window without asking the quit
        ' question again.
        Check(Not f.Visible AndAlso Not f.IsDisposed AndAlso Dialogs.Count = 1, "after a No, the close button hides without asking")
        Answer(DialogResult.Yes)
        f.tmnuExit.PerformClick()
        ' The form is disposed some time after the Yes, so the test waits instead of checking at
        ' once.
        WaitFor(Function() f.IsDisposed, "Yes from the tray to end the program")
    End Sub

    <Test> Public Sub CloseButton_HidesToTrayAndRestores()
        Dim f As frmMain = StartMain()
        Click(f.pbClose)
        ' tmnuRestore is enabled only while the window is hidden to the tray.
        Check(Not f.Visible AndAlso f.tmnuRestore.Enabled, "hidden to the tray")
        f.tmnuRestore.PerformClick()
        Check(f.Visible AndAlso f.gbLogin.Visible AndAlso Not f.tmnuRestore.Enabled, "Restore brings it back")
        Click(f.pbClose)
        Raise(f.TrayNotifyIcon, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Check(f.Visible, "a double-click on the tray icon brings it back")
        Click(f.pbMin)
        ' The minimized state is reported only after a delay, hence the wait.
        WaitFor(Function() f.WindowState = FormWindowState.Minimized, "the minimize button")
    End Sub

    <Test> Public Sub Windows_DragByTheirTitleStrip()
        Dim f As frmMain = StartMain()
        f.mnuAbout.PerformClick()
        ' The page is placed by hand at (100, 100) so the window manager does not choose its spot.
        Dim page As New frmPage With {.ChattingTo = "bob", .StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100)}
        page.Show()
        Pump(200)
        Dim about As frmAbout = Application.OpenForms.OfType(Of frmAbout).Single()
        ' Each pair is a form to move and the control that receives the mouse events. For the main
        ' form that control is gbLogin, and for About and the page it is the form itself.
        For Each target As Object() In New Object()() {New Object() {f, f.gbLogin}, New Object() {about, about}, New Object() {page, page}}
            Dim form As Form = CType(target(0), Form)
            ' Mono reports the place the window manager gave only some time after it is shown.
            WaitFor(Function() form.Location = form.PointToScreen(Point.Empty), form.Name & "'s place")
            Dim start As Point = form.Location
            ' A press below the strip does not drag, also when Mono hands it on from a disabled
            ' field in the field's own coordinates (main form).
            Cursor.Position = form.PointToScreen(New Point(10, 40))
            ' The main form's event reports y = 10 while the cursor sits at y = 40. Since no drag
            ' may follow, the strip test cannot rely on the event's own y alone.
            Raise(target(1), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, If(form Is f, 10, 40), 0))
            ' If the press had started a drag, this move to (40, 70) would shift the form by (30,
            ' 30).
            Raise(target(1), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 70, 0))
            Equal(start, form.Location, form.Name & " after a press below the strip")
            Cursor.Position = form.PointToScreen(New Point(10, 10))
            Raise(target(1), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            Raise(target(1), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 30, 0))
            ' A press at (10, 10) and a move to (40, 30) give an offset of (30, 20), which is
            ' added to the form's starting location.
            Equal(New Point(start.X + 30, start.Y + 20), form.Location, form.Name & " dragged")
            ' Releasing the button ends this form's drag before the next pair is tried.
            Raise(target(1), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 10, 0))
        Next
    End Sub
End Module
