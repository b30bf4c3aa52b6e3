Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win.Misc

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
    'Form Controls
    'End Forms Controls
    'Main Form Variables
    Private WithEvents Sock As SocketsClient
#End Region

#Region "Main Form Events"
    ''' <summary>
    ''' Startup order matters: the file check creates RBINI before Load_Settings reads through it.
    ''' Auto-login runs last, after the tray items and flags are set.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set the form name
        Me.Text = String.Format("DaldeDor v{0}b", Version)
        'Set Exit State
        Exits = False
        TrayExits = False
        ' Keeps the checkbox Click handlers from writing to the INI until Loaded is set True.
        Loaded = False

        'Setup the context menus
        Me.TrayContextMenuStrip.Renderer = New DaldeDorContextMenuRenderer
        Me.MainMenuStrip.Renderer = New DaldeDorMenuRenderer

        'Initialize Buddy Tree Counter
        intBuddies = 0

        'Check that INIs are present
        Check_File_System()
        If Exits = True Then Exit Sub

        'Setup the Graphics
        'Set Login Mouse Overs
        Login_Mouse_Over = ImageList1.Images.Item(0)
        ' ImageList1 must hold the login images in the order over, out, click at indexes 0, 1 and
        ' 2.
        Login_Mouse_Out = ImageList1.Images.Item(1)
        Login_Mouse_Click = ImageList1.Images.Item(2)
        'Pre-set login mouse to out
        pbLogin.Image = Login_Mouse_Out
        'Red X Error
        RedXError_Picture = ImageList2.Images.Item(0)
        'Minimize Button
        picMin = ilMin.Images.Item(0)
        ' ilMin and ilClose must each hold normal, over and click images at indexes 0, 1 and 2.
        picMin_o = ilMin.Images.Item(1)
        picMin_c = ilMin.Images.Item(2)
        pbMin.Image = picMin
        'Close Button
        picClose = ilClose.Images.Item(0)
        picClose_o = ilClose.Images.Item(1)
        picClose_c = ilClose.Images.Item(2)
        pbClose.Image = picClose

        'Prepare for Auto-Login
        Settings.ShowRawData = False
        'Load Settings
        Load_Settings()
        If Exits = True Then Exit Sub

        'Check auto display of raw data form
        If Settings.ShowRawData = True Then RawForm.Show()
        'Set Restore from Tray Icon to disabled
        tmnuRestore.Enabled = False
        'Set Signout to disabled
        tmnuSignOut.Enabled = False
        'Set the CanAddBuddies Flag
        CanAddBuddies = False

        'Auto Login
        If Settings.AutoLogin = True Then Login()
    End Sub

    ''' <summary>
    ''' Decides between really closing and hiding to the tray. The branches are checked in order:
    ''' system or Application.Exit closes first, then Exits, then TrayExits. Anything else is the
    ''' xClose button or Alt+F4, which is cancelled and hidden instead.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Handles xClose Button Call and Alt+F4
        'Check for an irregular window close
        If e.CloseReason = CloseReason.WindowsShutDown Or e.CloseReason = CloseReason.TaskManagerClosing Or e.CloseReason = CloseReason.ApplicationExitCall Then
            'Close all open windows
            If Sock.Connected = True Then Send("QUIT")
            If AboutForm.Created Then AboutForm.Close()
            If RawForm.Created Then RawForm.Close()
            If SettingsForm.Created Then SettingsForm.Close()
            Dim intPages As Integer
            For intPages = 0 To UBound(Pages)
                If Not Pages(intPages) Is Nothing Then
                    If Pages(intPages).Created Then Pages(intPages).Close()
                End If
            Next intPages
            'Close the tray icon handle
            TrayNotifyIcon.Dispose()
            ' Leaves before the veto at the end of the method, so this close goes through.
            Exit Sub
        End If

        'Check for a regular button soft-exit
        If Exits = True Then
            'Called via Menu Bar > Exit
            'Close all open windows
            If Sock.Connected = True Then Send("QUIT")
            If AboutForm.Created Then AboutForm.Close()
            If RawForm.Created Then RawForm.Close()
            If SettingsForm.Created Then SettingsForm.Close()
            Dim intPages As Integer
            For intPages = 0 To UBound(Pages)
                If Not Pages(intPages) Is Nothing Then
                    If Pages(intPages).Created Then Pages(intPages).Close()
                End If
            Next intPages
            'Close the tray icon handle
            TrayNotifyIcon.Dispose()
            ' Exits is set only where a settings or file check fails, so this exit closes without
            ' asking.
            Exit Sub
        End If

        'Check for tray icon exit request
        If TrayExits = True Then
            'Message Box Thing
            If MessageBox.Show("Are you sure you want to quit?", "DaldeDor", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                'Close all open windows
                If Sock.Connected = True Then Send("QUIT")
                If AboutForm.Created Then AboutForm.Close()
                If RawForm.Created Then RawForm.Close()
                If SettingsForm.Created Then SettingsForm.Close()
                Dim intPages As Integer
                For intPages = 0 To UBound(Pages)
                    If Not Pages(intPages) Is Nothing Then
                        If Pages(intPages).Created Then Pages(intPages).Close()
                    End If
                Next intPages
                'Close the tray icon handle
                TrayNotifyIcon.Dispose()
            Else
                ' Cleared so a later xClose press hides the window again instead of asking to
                ' quit.
                TrayExits = False
                'Veto
                e.Cancel = True   'deny the request
            End If
            Exit Sub
        End If

        'Called with the xClose Button
        'Veto: Called when xClose Button is called
        e.Cancel = True   'deny the request
        'Override xClose Button
        ShowInTaskbar = False
        ' Restore is enabled only while the window is hidden; both restore paths disable it again.
        tmnuRestore.Enabled = True
        'Reset Closer Buttons
        pbClose.Image = picClose
        pbMin.Image = picMin
        Me.Hide()
    End Sub
#End Region

    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim MyGraphics As Graphics = e.Graphics
        Dim fieldPen As New Pen(cLineColor, 3)
        Dim formBorderPen As New Pen(cLineColor, 3)
        Dim clearPen As New Pen(Color.Transparent, 2)
        Dim titleBrush As New SolidBrush(Color.FromArgb(50, 255, 174, 40))
        Dim titleTextBrush As New SolidBrush(cLineColor)

        'Draw Window Form
        MyGraphics.DrawRectangle(formBorderPen, 1, 1, Size.Width - 3, Size.Height - 3)
        ' The header band runs from y = 3 to y = 23, where the divider line is drawn.
        MyGraphics.FillRectangle(titleBrush, 3, 3, Size.Width - 2, 20)
        Dim titleFont As New Font("Franklin Gothic Medium", 8.25, FontStyle.Bold, GraphicsUnit.Point, 0)
        MyGraphics.DrawString(Text, titleFont, titleTextBrush, 5, 5)

        'Draw the taskbar divider
        Dim dividerPen As New Pen(cLineColor, 2)
        MyGraphics.DrawLine(dividerPen, 0, 23, Size.Width - 2, 23)

        'logic for controls
        If gbLogin.Visible = True Then
            'Draw Login Items
            MyGraphics.DrawRectangle(fieldPen, Me.txtNick.Location.X, Me.txtNick.Location.Y, Me.txtNick.Size.Width, Me.txtNick.Size.Height)
            MyGraphics.DrawRectangle(fieldPen, Me.txtPass.Location.X, Me.txtPass.Location.Y, Me.txtPass.Size.Width, Me.txtPass.Size.Height)
            MyGraphics.DrawRectangle(fieldPen, Me.txtSerial.Location.X, Me.txtSerial.Location.Y, Me.txtSerial.Size.Width, Me.txtSerial.Size.Height)
            ' clearPen is fully transparent, so this rectangle leaves the pixels around pbLogin
            ' unchanged.
            MyGraphics.DrawRectangle(clearPen, Me.pbLogin.Location.X, Me.pbLogin.Location.Y, Me.pbLogin.Size.Width, Me.pbLogin.Size.Height)
        End If

        'clear gdi memory and elements
        fieldPen.Dispose()
        formBorderPen.Dispose()
        clearPen.Dispose()
        titleBrush.Dispose()
        titleTextBrush.Dispose()
        titleFont.Dispose()
        dividerPen.Dispose()
    End Sub

    Private Sub gbBuddyList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbBuddyList.MouseClick
        'Deselect Treeview items and unbold them
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Only left clicks below the 20 px header band clear the tree selection. Clicks inside
            ' tvBuddy go to the tree itself and do not reach this handler.
            If e.Location.Y > 20 Then
                If Not tvBuddy.SelectedNode Is Nothing Then
                    tvBuddy.SelectedNode = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Size and Text here belong to the form, not to gbBuddyList. The frame and title are sized
    ''' from the form while being drawn on the group box surface.
    ''' </summary>
    Private Sub gbBuddyList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles gbBuddyList.Paint
        Dim MyGraphics As Graphics = e.Graphics
        Dim fieldPen As New Pen(cLineColor, 3)
        Dim formBorderPen As New Pen(cLineColor, 3)
        Dim clearPen As New Pen(Color.Transparent, 2)
        Dim titleBrush As New SolidBrush(Color.FromArgb(50, 255, 174, 40))
        Dim titleTextBrush As New SolidBrush(cLineColor)

        'Draw Buddy Window Form
        MyGraphics.DrawRectangle(formBorderPen, 1, 1, Size.Width - 3, Size.Height - 3)
        MyGraphics.FillRectangle(titleBrush, 3, 3, Size.Width - 2, 20)
        Dim titleFont As New Font("Franklin Gothic Medium", 8.25, FontStyle.Bold, GraphicsUnit.Point, 0)
        MyGraphics.DrawString(Text, titleFont, titleTextBrush, 5, 5)

        'Draw Task Bar Divider
        Dim dividerPen As New Pen(cLineColor, 2)
        MyGraphics.DrawLine(dividerPen, 0, 23, Size.Width - 2, 23)

        'clear gdi memory and elements
        fieldPen.Dispose()
        formBorderPen.Dispose()
        clearPen.Dispose()
        titleBrush.Dispose()
        titleTextBrush.Dispose()
        titleFont.Dispose()
        dividerPen.Dispose()
    End Sub

    Private Sub mnuSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        SettingsForm.Show()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        AboutForm.Show()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Sets TrayExits, not Exits, so leaving from the menu bar also asks for confirmation.
        TrayExits = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' The same pattern is used for nick, password and serial. Checking the box with an empty field
    ''' unchecks it again. A saved value locks its textbox so the text cannot drift from the stored
    ''' value.
    ''' </summary>
    Private Sub cbRN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRN.Click
        Dim strSave As String = ""
        Dim strValue As String = ""

        'Only manipulate settings if control is enabled
        If Me.cbRN.Enabled = False Then Exit Sub
        'Check valid checkbox settings
        If Me.cbRN.Checked = True Then
            ' A nick must be present before it can be remembered.
            If Me.txtNick.Text <> "" Then
                ' Locked while remembered; unchecking unlocks it.
                Me.txtNick.Enabled = False
                Settings.SaveLoginNick = True
            Else
                Me.cbRN.Checked = False
                Settings.SaveLoginNick = False
                Me.txtNick.Enabled = True
            End If
        Else
            Me.txtNick.Enabled = True
            Settings.SaveLoginNick = False
        End If
        'Write to INI
        If Loaded = True Then
            'Read INI
            strSave = BSRead("general", "savenick")
            'Check for valid INI
            If strSave <> "(none)" Then
                'Write New Setting
                BSWrite("general", "savenick", c10s(Settings.SaveLoginNick))
                'If supposed to save, make sure there is a nickname
                If Settings.SaveLoginNick = True Then
                    ' Each key is read before it is written, to confirm it exists; BSRead returns
                    ' "(none)" when it cannot read it.
                    strValue = BSRead("general", "nick")
                    If strValue <> "(none)" Then
                        'Valid INI, Check for valid setting

                        'check for valid nick
                        If Valid_Nick(Me.txtNick.Text) Then
                            BSWrite("general", "nick", Me.txtNick.Text)
                        Else
                            ' "DEF" is the placeholder stored when a nick fails Valid_Nick or
                            ' saving is off.
                            BSWrite("general", "nick", "DEF")
                        End If
                    Else
                        MsgBox("cbRN1 Error: Could not read ""nick"" " & _
                              "from BuddySettings.ini", _
                              MsgBoxStyle.Critical, _
                              "Settings Load Error")
                        ' Exits is set before Close so FormClosing takes the no-prompt branch
                        ' instead of hiding the window.
                        Exits = True
                        Me.Close()
                        Exit Sub
                    End If
                Else
                    strValue = BSRead("general", "nick")
                    If strValue <> "(none)" Then
                        'Valid INI, Check for valid setting
                        BSWrite("general", "nick", "DEF")
                    Else
                        MsgBox("cbRN2 Error: Could not read ""nick"" " & _
                              "from BuddySettings.ini", _
                              MsgBoxStyle.Critical, _
                              "Settings Load Error")
                        Exits = True
                        Me.Close()
                        Exit Sub
                    End If
                End If
            Else
                MsgBox("cbRN3 Error: Could not read ""savenick"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cbRP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRP.Click
        Dim strSave As String = ""
        Dim strValue As String = ""

        'Only manipulate settings if control is enabled
        If Me.cbRP.Enabled = False Then Exit Sub
        'Check valid checkbox settings
        If Me.cbRP.Checked = True Then
            If Me.txtPass.Text <> "" Then
                Me.txtPass.Enabled = False
                Settings.SaveLoginPass = True
            Else
                Me.cbRP.Checked = False
                Settings.SaveLoginPass = False
                Me.txtPass.Enabled = True
            End If
        Else
            Me.txtPass.Enabled = True
            Settings.SaveLoginPass = False
        End If
        'Write to INI
        If Loaded = True Then
            'Read INI
            strSave = BSRead("general", "savepass")
            'Check for valid INI
            If strSave <> "(none)" Then
                'Write New Setting
                BSWrite("general", "savepass", c10s(Settings.SaveLoginPass))
                'If supposed to save, make sure there is a Password
                If Settings.SaveLoginPass = True Then
                    ' The password is written to the INI as typed, only if it passes
                    ' Valid_Password.
                    strValue = BSRead("general", "pass")
                    If strValue <> "(none)" Then
                        'Valid INI, Check for valid setting

                        'check for valid pass
                        If Valid_Password(Me.txtPass.Text) Then
                            BSWrite("general", "pass", Me.txtPass.Text)
                        Else
                            ' A password that fails validation is replaced by "DEF" rather than
                            ' stored.
                            BSWrite("general", "pass", "DEF")
                        End If
                    Else
                        MsgBox("cbRN1 Error: Could not read ""pass"" " & _
                              "from BuddySettings.ini", _
                              MsgBoxStyle.Critical, _
                              "Settings Load Error")
                        Exits = True
                        Me.Close()
                        Exit Sub
                    End If
                Else
                    strValue = BSRead("general", "pass")
                    If strValue <> "(none)" Then
                        'Valid INI, Check for valid setting
                        BSWrite("general", "pass", "DEF")
                    Else
                        MsgBox("cbRN2 Error: Could not read ""pass"" " & _
                              "from BuddySettings.ini", _
                              MsgBoxStyle.Critical, _
                              "Settings Load Error")
                        Exits = True
                        Me.Close()
                        Exit Sub
                    End If
                End If
            Else
                MsgBox("cbRN3 Error: Could not read ""savepass"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cbRS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRS.Click
        Dim strSave As String = ""
        Dim strValue As String = ""

        'Only manipulate settings if control is enabled
        If Me.cbRS.Enabled = False Then Exit Sub
        'Check valid checkbox settings
        If Me.cbRS.Checked = True Then
            If Me.txtSerial.Text <> "" Then
                Me.txtSerial.Enabled = False
                Settings.SaveLoginSerial = True
            Else
                Me.cbRS.Checked = False
                Settings.SaveLoginSerial = False
                Me.txtSerial.Enabled = True
            End If
        Else
            Me.txtSerial.Enabled = True
            Settings.SaveLoginSerial = False
        End If
        'Write to INI
        If Loaded = True Then
            'Read INI
            strSave = BSRead("general", "saveserial")
            'Check for valid INI
            If strSave <> "(none)" Then
                'Write New Setting
                BSWrite("general", "saveserial", c10s(Settings.SaveLoginSerial))
                'If supposed to save, make sure there is a Serial
                If Settings.SaveLoginSerial = True Then
                    strValue = BSRead("general", "serial")
                    If strValue <> "(none)" Then
                        'Valid INI, Check for valid setting

                        'check for valid serial
                        If Valid_Serial(Me.txtSerial.Text) Then
                            ' The serial is written only if it passes Valid_Serial; otherwise
                            ' "DEF" is stored.
                            BSWrite("general", "serial", Me.txtSerial.Text)
                        Else
                            BSWrite("general", "serial", "DEF")
                        End If
                    Else
                        MsgBox("cbRS1 Error: Could not read ""serial"" " & _
                              "from BuddySettings.ini", _
                              MsgBoxStyle.Critical, _
                              "Settings Load Error")
                        Exits = True
                        Me.Close()
                        Exit Sub
                    End If
                Else
                    strValue = BSRead("general", "serial")
                    If strValue <> "(none)" Then
                        'Valid INI, Check for valid setting
                        BSWrite("general", "serial", "DEF")
                    Else
                        MsgBox("cbRS2 Error: Could not read ""serial"" " & _
                              "from BuddySettings.ini", _
                              MsgBoxStyle.Critical, _
                              "Settings Load Error")
                        Exits = True
                        Me.Close()
                        Exit Sub
                    End If
                End If
            Else
                MsgBox("cbRS3 Error: Could not read ""saveserial"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cbSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSMI.Click
        Dim strSave As String = ""

        'Only manipulate settings if control is enabled
        If Me.cbSMI.Enabled = False Then Exit Sub
        'Check valid checkbox settings
        If Me.cbSMI.Checked = True Then
            ' Only stored here; frmMain_Load acts on AutoLogin at the next start.
            Settings.AutoLogin = True
        Else
            Settings.AutoLogin = False
        End If
        'Write Settings to INI
        If Loaded = True Then
            'Read INI
            strSave = BSRead("general", "autologin")
            'Check for valid INI
            If strSave <> "(none)" Then
                'Write New Setting
                BSWrite("general", "autologin", c10s(Settings.AutoLogin))
            Else
                MsgBox("cbSMI1 Error: Could not read ""autologin"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cbMaskSerial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMaskSerial.Click
        Dim strSave As String = ""

        'Only manipulate settings if control is enabled
        If Me.cbMaskSerial.Enabled = False Then Exit Sub
        'Check valid checkbox settings
        If Me.cbMaskSerial.Checked = True Then
            Settings.MaskSerial = True
            ' Each character of the serial is shown as an x while masking is on.
            Me.txtSerial.PasswordChar = "x"c

        Else
            Settings.MaskSerial = False
            ' Nothing converts to Char zero, which turns masking off and shows the serial as
            ' typed.
            Me.txtSerial.PasswordChar = Nothing
        End If
        'Write Settings to INI
        If Loaded = True Then
            'Read INI
            strSave = BSRead("general", "masksrl")
            'Check for valid INI
            If strSave <> "(none)" Then
                'Write New Setting
                BSWrite("general", "masksrl", c10s(Settings.MaskSerial))
            Else
                MsgBox("cbMaskSerial Error: Could not read ""masksrl"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub pbLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLogin.Click
        ' Played in the background so Login is not held up by the sound.
        My.Computer.Audio.Play(My.Resources.click, AudioPlayMode.Background)
        Login()
    End Sub

    Private Sub pbLogin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbLogin.MouseDown
        pbLogin.Image = Login_Mouse_Click
    End Sub

    Private Sub pbLogin_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbLogin.MouseEnter
        pbLogin.Image = Login_Mouse_Over
        My.Computer.Audio.Play(My.Resources.mouseover, AudioPlayMode.Background)
    End Sub

    Private Sub pbLogin_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbLogin.MouseLeave
        pbLogin.Image = Login_Mouse_Out
    End Sub

    ''' <summary>
    ''' Clearing the nick resets savenick to "0" and nick to "DEF" through INIRead and INIWrite
    ''' directly. Unlike the checkbox handlers, this does not wait for Loaded.
    ''' </summary>
    Private Sub txtNick_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNick.TextChanged
        Dim strCheck As String

        'Check if tool tip is open, then hide it
        Me.ttLogin.Hide(Me.txtNick)

        'logic: if textbox is blank then disable, else enable
        If Me.txtNick.Text = "" Then
            'Reset Checkbox
            Me.cbRN.Checked = False
            'Disable Checkbox
            Me.cbRN.Enabled = False
            'Read INI Setting
            strCheck = INIRead("general", "savenick", CurDir() & "\BuddySettings.ini")
            'Check for valid INI
            If strCheck <> "(none)" Then
                'Reset INI Flag
                INIWrite("general", "savenick", CurDir() & "\BuddySettings.ini", "0")
                'Read INI Setting
                strCheck = INIRead("general", "nick", CurDir() & "\BuddySettings.ini")
                'Check for valid INI
                If strCheck <> "(none)" Then
                    'Reset INI Nick value
                    INIWrite("general", "nick", CurDir() & "\BuddySettings.ini", "DEF")
                Else
                    ' A missing key is treated as fatal. The app closes without a prompt because
                    ' Exits is set.
                    MsgBox("tntc_1 Error: Could not read ""nick"" " & _
                          "from BuddySettings.ini", _
                          MsgBoxStyle.Critical, _
                          "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Else
                MsgBox("tntc_2 Error: Could not read ""savenick"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        Else
            Me.cbRN.Enabled = True
        End If
    End Sub

    Private Sub txtPass_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPass.KeyPress
    End Sub

    Private Sub txtPass_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPass.TextChanged
        Dim strCheck As String

        'Check if tool tip is open, then hide it
        Me.ttLogin.Hide(Me.txtPass)

        ' Only the exact lengths 7 and 8 change anything. Deleting from 8 to 7 characters, or
        ' typing up to 7, disables the checkbox and wipes the saved password to "DEF". Reaching 8
        ' enables it again. Other lengths leave the checkbox as it was, so pasting a long password
        ' into an empty box keeps it disabled.
        If Me.txtPass.Text.Length = 7 Then
            'Reset Checkbox
            Me.cbRP.Checked = False
            'Disable Checkbox
            Me.cbRP.Enabled = False
            'Read INI Setting
            strCheck = INIRead("general", "savepass", CurDir() & "\BuddySettings.ini")
            'Check for valid INI
            If strCheck <> "(none)" Then
                'Reset INI Flag
                INIWrite("general", "savepass", CurDir() & "\BuddySettings.ini", "0")
                'Read INI Setting
                strCheck = INIRead("general", "pass", CurDir() & "\BuddySettings.ini")
                'Check for valid INI
                If strCheck <> "(none)" Then
                    'Reset INI Pass Value
                    INIWrite("general", "pass", CurDir() & "\BuddySettings.ini", "DEF")
                Else
                    MsgBox("tptc_1 Error: Could not read ""pass"" " & _
                          "from BuddySettings.ini", _
                          MsgBoxStyle.Critical, _
                          "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Else
                MsgBox("tptc_2 Error: Could not read ""savepass"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        ElseIf Me.txtPass.Text.Length = 8 Then
            ' Reached only when the length is exactly 8. Other lengths from 9 upward never
            ' re-enable the checkbox.
            Me.cbRP.Enabled = True
        End If
    End Sub

    Private Sub txtSerial_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerial.TextChanged
        Dim strCheck As String

        'Logic in case the textbox is changed and set to zero
        If Me.txtSerial.Text = "" Then
            'Reset Checkbox
            Me.cbRS.Checked = False
            'Disable Checkbox
            Me.cbRS.Enabled = False
        End If

        'Check if tool tip is open, then hide it
        Me.ttLogin.Hide(Me.txtSerial)

        ' Same threshold pattern as the password: exactly 21 characters disables the checkbox and
        ' resets the stored serial, and exactly 22 enables it. The empty check above also disables
        ' it when the field is cleared.
        If Me.txtSerial.Text.Length = 21 Then
            'Reset Checkbox
            Me.cbRS.Checked = False
            'Disable Checkbox
            Me.cbRS.Enabled = False
            'Read INI Setting
            strCheck = INIRead("general", "saveserial", CurDir() & "\BuddySettings.ini")
            'Check for valid INI
            If strCheck <> "(none)" Then
                'Reset INI Flag
                INIWrite("general", "saveserial", CurDir() & "\BuddySettings.ini", "0")
                'Read INI Setting
                strCheck = INIRead("general", "serial", CurDir() & "\BuddySettings.ini")
                'Check for valid INI
                If strCheck <> "(none)" Then
                    'Reset INI Serial value
                    INIWrite("general", "serial", CurDir() & "\BuddySettings.ini", "DEF")
                Else
                    MsgBox("tstc_1 Error: Could not read ""serial"" " & _
                          "from BuddySettings.ini", _
                          MsgBoxStyle.Critical, _
                          "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Else
                MsgBox("tstc_2 Error: Could not read ""saveserial"" " & _
                      "from BuddySettings.ini", _
                      MsgBoxStyle.Critical, _
                      "Settings Load Error")
                Exits = True
                Me.Close()
                Exit Sub
            End If
        ElseIf Me.txtSerial.Text.Length = 22 Then
            ' A serial pasted whole at another length leaves the checkbox disabled.
            Me.cbRS.Enabled = True
        End If
    End Sub

#Region "Tray Menu Events"
    ''' <summary>
    ''' Double-clicking the tray icon and choosing Restore do the same thing. The group shown
    ''' depends on whether the socket is connected: the buddy list when connected, the login form
    ''' otherwise.
    ''' </summary>
    Private Sub TrayNotifyIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrayNotifyIcon.MouseDoubleClick
        'Show the form
        Me.Show()
        WindowState = FormWindowState.Normal
        ShowInTaskbar = True
        Me.Focus()
        tmnuRestore.Enabled = False
        'Set the right taskbar icon
        If Sock.Connected = True Then
            Me.gbLogin.Visible = False
            Me.gbBuddyList.Visible = True
        Else
            Me.gbLogin.Visible = True
            Me.gbBuddyList.Visible = False
        End If
        'Bring the min and close buttons to the top and reset them
        pbMin.BringToFront()
        pbClose.BringToFront()
        ' The buttons may still show their over or click image from before the window was hidden.
        pbMin.Image = picMin
        pbClose.Image = picClose
    End Sub

    Private Sub tmnuRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuRestore.Click
        'Show the form
        Me.Show()
        WindowState = FormWindowState.Normal
        ShowInTaskbar = True
        Me.Focus()
        tmnuRestore.Enabled = False
        'Set the right taskbar icon
        If Sock.Connected = True Then
            Me.gbLogin.Visible = False
            Me.gbBuddyList.Visible = True
        Else
            Me.gbLogin.Visible = True
            Me.gbBuddyList.Visible = False
        End If
        'Bring the min and close buttons to the top and reset them
        pbMin.BringToFront()
        pbClose.BringToFront()
        pbMin.Image = picMin
        pbClose.Image = picClose
    End Sub

    ''' <summary>
    ''' Sign-in is disabled before Login runs so a second click cannot start another login. Nothing
    ''' in this handler enables it again.
    ''' </summary>
    Private Sub tmnuSignin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuSignin.Click
        'Make sure user is not already signed in.
        'SignedIn variable is changed according to the login and signout events.
        If Me.SignedIn = False Then
            'Disable the Signin Menu Item
            tmnuSignin.Enabled = False
            'Login
            Login()
        End If
        'Else do nothing
    End Sub

    Private Sub tmnuSignOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuSignOut.Click
        'Make sure user is signed in
        If Sock.Connected = True Then
            'Disable the Signout Menu Item
            tmnuSignOut.Enabled = False
            'Send the Signout Packet
            Send("QUIT")
        End If
        'Else do nothing
    End Sub

    Private Sub tmnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmnuExit.Click
        ' Routed through FormClosing, which asks before closing and cancels if the answer is No.
        Me.TrayExits = True
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' All three INI files must exist in the current directory, not the executable's folder. The
    ''' first missing file shows a message, closes the splash and the form, and returns.
    ''' </summary>
    Public Sub Check_File_System()
        'Check for BuddySettings.ini
        If FileIO.FileSystem.FileExists(CurDir() & "\BuddySettings.ini") = False Then
            MessageBox.Show("Error: BuddySettings.ini is missing.")
            ' Set before Close so FormClosing closes without the veto.
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        'Setup the class
        RBINI = New IniFile(CurDir() & "\BuddySettings.ini")

        'Check for Buddies.ini
        If FileIO.FileSystem.FileExists(CurDir() & "\Buddies.ini") = False Then
            MessageBox.Show("Error: Buddies.ini is missing.")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If

        'Check for Blocks.ini
        If FileIO.FileSystem.FileExists(CurDir() & "\Blocks.ini") = False Then
            MessageBox.Show("Error: Blocks.ini is missing.")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
    End Sub

End Class
