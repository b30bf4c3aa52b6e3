' Keeps the main form's login controls and the shared Settings object in step with the "general"
' section of BuddySettings.ini, and polls buddy status on a timer. Load_Settings reads each key in
' a fixed order and treats "(none)" as a read failure; a failure shows a coded message, sets
' Exits, closes the splash and this form, and stops. Only a full pass sets Loaded. For the
' remembered nick, password and serial, "DEF" marks that nothing is stored, and both load and save
' keep each value consistent with its save flag. Save_Settings writes Settings back key by key and
' also stops at its first unreadable key.
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each ls_ number identifies which key failed. CBool on the stored text accepts "1"/"0" as
    ''' well as "True"/"False", so "1" becomes True and "0" becomes False. Any other text raises an
    ''' InvalidCastException instead of taking the message path.
    ''' </summary>
    Public Sub Load_Settings()
        Dim FRAW, AULS, SHPT, AUP, EMPS, SOL As String
        'General settings
        Dim firstrun As String = BSRead("general", "firstrun")
        ' firstrun is read before anything else, so an unreadable file aborts the load before any
        ' control or Settings field is changed.
        If firstrun <> "(none)" Then
            Settings.FirstRun = CBool(firstrun)
        Else
            ' This is the abort pattern every failure below repeats: a message, Exits = True, the
            ' splash and this form closed, and an exit without reaching Loaded = True.
            MsgBox("ls_1 Error: Could not read ""firstrun"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        Dim logmsgload As String
        Dim nickload As String = BSRead("general", "nick")
        Dim savenickload As String
        ' The save flag is read with INIRead from BuddySettings.ini in the current working
        ' directory, so the file it checks depends on CurDir() at the moment of the call.
        If nickload <> "(none)" Then
            savenickload = INIRead("general", "savenick", CurDir() & "\BuddySettings.ini")
            If savenickload <> "(none)" Then
                ' When saving is on there are three outcomes. "DEF" means nothing is stored, so
                ' only the flag is reset. A nick that passes Valid_Nick is shown and its box
                ' locked. Anything else is wiped to "DEF"/"0", so the next load takes the save-off
                ' branch. Example: nick "DEF" with savenick "1" gives an empty box, a disabled
                ' cbRN and savenick rewritten as "0".
                If CBool(savenickload) Then
                    If nickload = "DEF" Then
                        txtNick.Text = ""
                        cbRN.Checked = False
                        cbRN.Enabled = False
                        Settings.SaveLoginNick = False
                        INIWrite("general", "savenick", CurDir() & "\BuddySettings.ini", "0")
                    ElseIf Valid_Nick(nickload) Then ' Check valid nick
                        txtNick.Text = nickload
                        cbRN.Checked = True
                        ' Only the text box is locked here; cbRN is left enabled, so the user can
                        ' still uncheck remembering.
                        txtNick.Enabled = False
                        Settings.SaveLoginNick = True
                    Else
                        txtNick.Text = ""
                        cbRN.Checked = False
                        cbRN.Enabled = False
                        Settings.SaveLoginNick = False
                        INIWrite("general", "savenick", CurDir() & "\BuddySettings.ini", "0")
                        INIWrite("general", "nick", CurDir() & "\BuddySettings.ini", "DEF")
                    End If
                Else
                    ' With remembering off, any stored nick is overwritten with "DEF" and the flag
                    ' with "0", so no nick stays on disk.
                    txtNick.Text = ""
                    cbRN.Checked = False
                    cbRN.Enabled = False
                    Settings.SaveLoginNick = False
                    INIWrite("general", "nick", CurDir() & "\BuddySettings.ini", "DEF")
                    INIWrite("general", "savenick", CurDir() & "\BuddySettings.ini", "0")
                End If
            Else
                MsgBox("ls_2 Error: Could not read ""savenick"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                Exits = True
                frmSplash.Close()
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("ls_3 Error: Could not read ""nick"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        ' This follows the same three-way logic as the nick, using Valid_Password, txtPass and
        ' cbRP; a valid stored password is put into txtPass as read.
        Dim passload As String = BSRead("general", "pass")
        Dim savepassload As String
        If passload <> "(none)" Then
            savepassload = INIRead("general", "savepass", CurDir() & "\BuddySettings.ini")
            If savepassload <> "(none)" Then
                If CBool(savepassload) Then
                    ' A stored "DEF" only turns the flag back to "0"; the password key already
                    ' holds the marker, so it is not rewritten.
                    If passload = "DEF" Then
                        txtPass.Text = ""
                        cbRP.Checked = False
                        cbRP.Enabled = False
                        Settings.SaveLoginPass = False
                        INIWrite("general", "savepass", CurDir() & "\BuddySettings.ini", "0")
                    ElseIf Valid_Password(passload) Then ' Check valid pass
                        txtPass.Text = passload
                        cbRP.Checked = True
                        txtPass.Enabled = False
                        Settings.SaveLoginPass = True
                    Else
                        txtPass.Text = ""
                        cbRP.Checked = False
                        cbRP.Enabled = False
                        Settings.SaveLoginPass = False
                        INIWrite("general", "pass", CurDir() & "\BuddySettings.ini", "DEF")
                        INIWrite("general", "savepass", CurDir() & "\BuddySettings.ini", "0")
                    End If
                Else
                    ' With saving off, the stored password is replaced by "DEF", so a value left
                    ' from an earlier run is dropped here.
                    txtPass.Text = ""
                    cbRP.Checked = False
                    cbRP.Enabled = False
                    Settings.SaveLoginPass = False
                    INIWrite("general", "pass", CurDir() & "\BuddySettings.ini", "DEF")
                    INIWrite("general", "savepass", CurDir() & "\BuddySettings.ini", "0")
                End If
            Else
                MsgBox("ls_4 Error: Could not read ""savepass"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                Exits = True
                frmSplash.Close()
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("ls_5 Error: Could not read ""pass"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        Dim saveserialload As String
        ' This is the same pattern again for the serial, using Valid_Serial, txtSerial and cbRS;
        ' masking of txtSerial is decided later from masksrl.
        Dim serialload As String = BSRead("general", "serial")
        If serialload <> "(none)" Then
            saveserialload = INIRead("general", "saveserial", CurDir() & "\BuddySettings.ini")
            If saveserialload <> "(none)" Then
                If CBool(saveserialload) Then
                    If serialload = "DEF" Then
                        txtSerial.Text = ""
                        cbRS.Checked = False
                        cbRS.Enabled = False
                        Settings.SaveLoginSerial = False
                        INIWrite("general", "saveserial", CurDir() & "\BuddySettings.ini", "0")
                    ElseIf Valid_Serial(serialload) Then ' Check valid serial
                        txtSerial.Text = serialload
                        cbRS.Checked = True
                        txtSerial.Enabled = False
                        Settings.SaveLoginSerial = True
                    Else
                        txtSerial.Text = ""
                        cbRS.Checked = False
                        cbRS.Enabled = False
                        Settings.SaveLoginSerial = False
                        INIWrite("general", "serial", CurDir() & "\BuddySettings.ini", "DEF")
                        INIWrite("general", "saveserial", CurDir() & "\BuddySettings.ini", "0")
                    End If
                Else
                    ' With saving off, the serial goes back to "DEF" and its flag to "0", the same
                    ' as for nick and password.
                    txtSerial.Text = ""
                    cbRS.Checked = False
                    cbRS.Enabled = False
                    Settings.SaveLoginSerial = False
                    INIWrite("general", "serial", CurDir() & "\BuddySettings.ini", "DEF")
                    INIWrite("general", "saveserial", CurDir() & "\BuddySettings.ini", "0")
                End If
            Else
                MsgBox("ls_6 Error: Could not read ""saveserial"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                Exits = True
                frmSplash.Close()
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("ls_7 Error: Could not read ""serial"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        ' autologin is the only plain flag that is also mirrored into a control (cbSMI); the flags
        ' after it only set their Settings field.
        AULS = BSRead("general", "autologin")
        If AULS <> "(none)" Then
            Settings.AutoLogin = CBool(AULS)
            Me.cbSMI.Checked = CBool(AULS)
        Else
            MsgBox("ls_8 Error: Could not read ""autologin"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        ' pagets, rawdata, msgsnd, autoupdate, enablesounds and logmsg are each read, converted
        ' with CBool and stored, and any one of them being unreadable aborts the load.
        SHPT = BSRead("general", "pagets")
        If SHPT <> "(none)" Then
            Settings.ShowPageTimestamp = CBool(SHPT)
        Else
            MsgBox("ls_9 Error: Could not read ""pagets"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        FRAW = BSRead("general", "rawdata")
        If FRAW <> "(none)" Then
            Settings.ShowRawData = CBool(FRAW)
        Else
            MsgBox("ls_10 Error: Could not read ""rawdata"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        EMPS = BSRead("general", "msgsnd")
        If EMPS <> "(none)" Then
            Settings.MessageSound = CBool(EMPS)
        Else
            MsgBox("ls_11 Error: Could not read ""msgsnd"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        AUP = BSRead("general", "autoupdate")
        If AUP <> "(none)" Then
            Settings.AutoUpdate = CBool(AUP)
        Else
            MsgBox("ls_12 Error: Could not read ""autoupdate"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        SOL = BSRead("general", "enablesounds")
        If SOL <> "(none)" Then
            Settings.EnableSounds = CBool(SOL)
        Else
            MsgBox("ls_13 Error: Could not read ""enablesounds"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        logmsgload = BSRead("general", "logmsg")
        If logmsgload <> "(none)" Then
            Settings.LogMessages = CBool(logmsgload)
        Else
            MsgBox("ls_14 Error: Could not read ""logmsg"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        ' masksrl sets both the checkbox and txtSerial.PasswordChar, so the box shows or hides the
        ' serial to match the stored setting as soon as loading finishes.
        Dim serialmaskload As String = BSRead("general", "masksrl")
        If serialmaskload <> "(none)" Then
            Settings.MaskSerial = CBool(serialmaskload)
            If Settings.MaskSerial = True Then
                cbMaskSerial.Checked = True
                ' With "x" as PasswordChar, each typed or loaded serial character is displayed as
                ' x.
                txtSerial.PasswordChar = "x"
            Else
                cbMaskSerial.Checked = False
                txtSerial.PasswordChar = ""
            End If
        Else
            MsgBox("ls_15 Error: Could not read ""masksrl"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        ' startup is applied straight to the registry on every load, not just stored, so the Run
        ' entry follows the ini value each time settings are loaded.
        Dim startupload As String = BSRead("general", "startup")
        If startupload <> "(none)" Then
            Settings.StartUp = CBool(startupload)
            If Settings.StartUp = True Then
                ' CreateSubKey opens the current user's Run key, creating it if it is absent, and
                ' returns it writable. The result of OpenSubKey is not kept, so the write goes
                ' through regKey. Windows starts the programs listed under this key when the user
                ' logs on.
                Dim regKey As RegistryKey
                ' Create the key
                regKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
                ' Open the key
                regKey.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                ' Add the value
                regKey.SetValue("DaldeDor", Application.ExecutablePath)
                regKey.Close()
            Else
                ' The same key is opened the same way so that the entry can be removed when
                ' startup is off.
                Dim regKey As RegistryKey
                ' Create the key
                regKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
                ' Open the Key for writting
                regKey.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                ' GetValue returns the "(NONE)" default when the value is absent. Checking first
                ' avoids DeleteValue, which throws when the named value does not exist.
                If regKey.GetValue("DaldeDor", "(NONE)").ToString() <> "(NONE)" Then
                    ' Delete the value
                    regKey.DeleteValue("DaldeDor")
                End If
                regKey.Close()
            End If
        Else
            MsgBox("ls_16 Error: Could not read ""startup"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            frmSplash.Close()
            Me.Close()
            Exit Sub
        End If
        ' This is reached only when all sixteen keys were read, so Loaded = True means every
        ' Settings field above was set from the file.
        Loaded = True
    End Sub

    ''' <summary>
    ''' Only the three remember flags with their values, plus autologin, pagets, msgsnd and masksrl,
    ''' are written; the other keys Load_Settings reads are left as they are. Each key is read first
    ''' only to confirm it exists. Writes made before a failure stay in the file, so an abort can
    ''' leave it partly updated.
    ''' </summary>
    Public Sub Save_Settings()
        Dim savenickload, savepassload, saveserialload As String
        Dim AUL, SHPT, EMPS, serialmaskload As String
        savenickload = BSRead("general", "savenick")
        If savenickload <> "(none)" Then
            ' The flag is written before the value so that the empty-value branch can overwrite it
            ' with "0". Example: SaveLoginNick True with Settings.Nick "" writes savenick "1",
            ' then "0", and nick "DEF", which the next load treats as remembering off.
            BSWrite("general", "savenick", c10s(Settings.SaveLoginNick))
            If Settings.SaveLoginNick Then
                Dim nickload As String = BSRead("general", "nick")
                If nickload <> "(none)" Then
                    If Settings.Nick <> "" Then
                        BSWrite("general", "nick", Settings.Nick)
                    Else
                        BSWrite("general", "savenick", "0")
                        BSWrite("general", "nick", "DEF")
                    End If
                Else
                    MsgBox("ss_1 Error: Could not read ""nick"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                    ' Unlike Load_Settings, this failure path closes only this form and leaves
                    ' frmSplash alone.
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Else
                Dim nickload As String = BSRead("general", "nick")
                If nickload <> "(none)" Then
                    ' With remembering off, the nick on disk becomes "DEF" whatever Settings.Nick
                    ' holds.
                    BSWrite("general", "nick", "DEF")
                Else
                    MsgBox("ss_2 Error: Could not read ""nick"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox("ss_3 Error: Could not read ""savenick"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Exit Sub
        End If
        savepassload = BSRead("general", "savepass")
        If savepassload <> "(none)" Then
            ' This follows the same order as the nick: the flag is written first, then either the
            ' password or, if Settings.Password is empty, "DEF" with the flag forced back to "0".
            BSWrite("general", "savepass", c10s(Settings.SaveLoginPass))
            If Settings.SaveLoginPass Then
                Dim passload As String = BSRead("general", "pass")
                If passload <> "(none)" Then
                    If Settings.Password <> "" Then
                        BSWrite("general", "pass", Settings.Password)
                    Else
                        BSWrite("general", "savepass", "0")
                        BSWrite("general", "pass", "DEF")
                    End If
                Else
                    MsgBox("ss_4 Error: Could not read ""pass"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Else
                Dim passload As String = BSRead("general", "pass")
                If passload <> "(none)" Then
                    ' With remembering off, the password on disk becomes "DEF" whatever
                    ' Settings.Password holds.
                    BSWrite("general", "pass", "DEF")
                Else
                    MsgBox("ss_5 Error: Could not read ""pass"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox("ss_6 Error: Could not read ""savepass"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Exit Sub
        End If
        saveserialload = BSRead("general", "saveserial")
        If saveserialload <> "(none)" Then
            ' This follows the same order for the serial; an empty Settings.Serial turns
            ' saveserial back to "0" even when SaveLoginSerial is True.
            BSWrite("general", "saveserial", c10s(Settings.SaveLoginSerial))
            If Settings.SaveLoginSerial Then
                Dim serialload As String = BSRead("general", "serial")
                If serialload <> "(none)" Then
                    If Settings.Serial <> "" Then
                        BSWrite("general", "serial", Settings.Serial)
                    Else
                        BSWrite("general", "saveserial", "0")
                        BSWrite("general", "serial", "DEF")
                    End If
                Else
                    MsgBox("ss_7 Error: Could not read ""serial"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            Else
                Dim serialload As String = BSRead("general", "serial")
                If serialload <> "(none)" Then
                    ' With remembering off, the serial on disk becomes "DEF" whatever
                    ' Settings.Serial holds.
                    BSWrite("general", "serial", "DEF")
                Else
                    MsgBox("ss_8 Error: Could not read ""serial"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
                    Exits = True
                    Me.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox("ss_9 Error: Could not read ""saveserial"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Exit Sub
        End If
        ' The remaining flags only need the key to exist. Each is written through c10s from its
        ' Settings field, in the same order Load_Settings reads them.
        AUL = BSRead("general", "autologin")
        If AUL <> "(none)" Then
            BSWrite("general", "autologin", c10s(Settings.AutoLogin))
        Else
            MsgBox("ss_10 Error: Could not read ""autologin"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Exit Sub
        End If
        SHPT = BSRead("general", "pagets")
        If SHPT <> "(none)" Then
            BSWrite("general", "pagets", c10s(Settings.ShowPageTimestamp))
        Else
            MsgBox("ls_11 Error: Could not read ""pagets"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Exit Sub
        End If
        EMPS = BSRead("general", "msgsnd")
        If EMPS <> "(none)" Then
            BSWrite("general", "msgsnd", c10s(Settings.MessageSound))
        Else
            MsgBox("ss_12 Error: Could not read ""msgsnd"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Exit Sub
        End If
        serialmaskload = BSRead("general", "masksrl")
        If serialmaskload <> "(none)" Then
            BSWrite("general", "masksrl", c10s(Settings.MaskSerial))
        Else
            MsgBox("ss_12 Error: Could not read ""masksrl"" from BuddySettings.ini", MsgBoxStyle.Critical, "Settings Load Error")
            Exits = True
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' On each tick, while the socket is connected, Check_Buddies runs only when Get_Buddy_Status
    ''' is False, so a tick does nothing while it is True. Once the socket is disconnected, the
    ''' timer stops itself, and nothing in this handler starts it again.
    ''' </summary>
    Private Sub tmrCheckBuddies_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCheckBuddies.Tick
        If Sock.Connected() Then
            If Not Me.Get_Buddy_Status Then
                Check_Buddies()
            End If
        Else
            tmrCheckBuddies.Stop()
            tmrCheckBuddies.Enabled = False
        End If
    End Sub
End Class
