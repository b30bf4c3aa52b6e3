Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim nOnline As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Online")
        Dim nOffline As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Offline")
        Dim nBlocked As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Blocked")
        Dim UltraDesktopAlert_Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraDesktopAlert_Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraDesktopAlert_Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraDesktopAlert_Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraDesktopAlert_Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraDesktopAlert_Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.TrayNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TrayContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmnuRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.tmnuSignin = New System.Windows.Forms.ToolStripMenuItem
        Me.tmnuSignOut = New System.Windows.Forms.ToolStripMenuItem
        Me.tmnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.gbLogin = New System.Windows.Forms.Panel
        Me.cbMaskSerial = New System.Windows.Forms.CheckBox
        Me.pbSerialIcon = New System.Windows.Forms.PictureBox
        Me.pbPassIcon = New System.Windows.Forms.PictureBox
        Me.pbNickIcon = New System.Windows.Forms.PictureBox
        Me.pbLogin = New System.Windows.Forms.PictureBox
        Me.cbRP = New System.Windows.Forms.CheckBox
        Me.cbRS = New System.Windows.Forms.CheckBox
        Me.cbRN = New System.Windows.Forms.CheckBox
        Me.lblNick = New System.Windows.Forms.Label
        Me.txtNick = New System.Windows.Forms.TextBox
        Me.lblPass = New System.Windows.Forms.Label
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.lblSerial = New System.Windows.Forms.Label
        Me.txtSerial = New System.Windows.Forms.TextBox
        Me.cbSMI = New System.Windows.Forms.CheckBox
        Me.PictureBox = New System.Windows.Forms.PictureBox
        Me.gbBuddyList = New System.Windows.Forms.Panel
        Me.btnAddBuddy = New System.Windows.Forms.Button
        Me.tvBuddy = New System.Windows.Forms.TreeView
        Me.cmsBuddyList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmnuChat = New System.Windows.Forms.ToolStripMenuItem
        Me.tmnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.tmnuBlock = New System.Windows.Forms.ToolStripMenuItem
        Me.tmnuUnblock = New System.Windows.Forms.ToolStripMenuItem
        Me.ttLogin = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrCheckBuddies = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Alert = New Infragistics.Win.Misc.UltraDesktopAlert(Me.components)
        Me.ilMin = New System.Windows.Forms.ImageList(Me.components)
        Me.ilClose = New System.Windows.Forms.ImageList(Me.components)
        Me.pbClose = New System.Windows.Forms.PictureBox()
        Me.pbMin = New System.Windows.Forms.PictureBox()
        Me.gbConnect = New System.Windows.Forms.Panel()
        Me.lblConnecting = New System.Windows.Forms.Label()
        Me.pbConnecting = New System.Windows.Forms.PictureBox()
        Me.MenuStrip.SuspendLayout()
        Me.TrayContextMenuStrip.SuspendLayout()
        Me.gbLogin.SuspendLayout()
        CType(Me.pbSerialIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbPassIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbNickIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLogin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBuddyList.SuspendLayout()
        Me.cmsBuddyList.SuspendLayout()
        CType(Me.Alert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbConnect.SuspendLayout()
        CType(Me.pbConnecting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.AllowMerge = False
        Me.MenuStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.MenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuAbout})
        Me.MenuStrip.Location = New System.Drawing.Point(3, 23)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(147, 24)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "Menu"
        '
        'mnuFile
        '
        Me.mnuFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(4, Byte), Integer))
        Me.mnuFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettings, Me.mnuExit})
        Me.mnuFile.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold)
        Me.mnuFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(41, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuSettings
        '
        Me.mnuSettings.BackColor = System.Drawing.Color.Transparent
        Me.mnuSettings.BackgroundImage = Global.DaldeDor.My.Resources.Resources.menu_p1
        Me.mnuSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(134, 22)
        Me.mnuSettings.Text = "Settings"
        '
        'mnuExit
        '
        Me.mnuExit.BackColor = System.Drawing.Color.Transparent
        Me.mnuExit.BackgroundImage = Global.DaldeDor.My.Resources.Resources.menu_p2
        Me.mnuExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuExit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(134, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuView
        '
        Me.mnuView.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(4, Byte), Integer))
        Me.mnuView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuView.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold)
        Me.mnuView.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(45, 20)
        Me.mnuView.Text = "View"
        '
        'mnuAbout
        '
        Me.mnuAbout.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(4, Byte), Integer))
        Me.mnuAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuAbout.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold)
        Me.mnuAbout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(53, 20)
        Me.mnuAbout.Text = "About"
        '
        'TrayNotifyIcon
        '
        Me.TrayNotifyIcon.ContextMenuStrip = Me.TrayContextMenuStrip
        Me.TrayNotifyIcon.Icon = CType(resources.GetObject("TrayNotifyIcon.Icon"), System.Drawing.Icon)
        Me.TrayNotifyIcon.Text = "DaldeDor"
        Me.TrayNotifyIcon.Visible = True
        '
        'TrayContextMenuStrip
        '
        Me.TrayContextMenuStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.TrayContextMenuStrip.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TrayContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmnuRestore, Me.tmnuSignin, Me.tmnuSignOut, Me.tmnuExit})
        Me.TrayContextMenuStrip.Name = "TrayContextMenuStrip"
        Me.TrayContextMenuStrip.ShowImageMargin = False
        Me.TrayContextMenuStrip.Size = New System.Drawing.Size(111, 92)
        '
        'tmnuRestore
        '
        Me.tmnuRestore.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.tmnuRestore.Name = "tmnuRestore"
        Me.tmnuRestore.Size = New System.Drawing.Size(110, 22)
        Me.tmnuRestore.Text = "Restore"
        '
        'tmnuSignin
        '
        Me.tmnuSignin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.tmnuSignin.Name = "tmnuSignin"
        Me.tmnuSignin.Size = New System.Drawing.Size(110, 22)
        Me.tmnuSignin.Text = "Sign In"
        '
        'tmnuSignOut
        '
        Me.tmnuSignOut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.tmnuSignOut.Name = "tmnuSignOut"
        Me.tmnuSignOut.Size = New System.Drawing.Size(110, 22)
        Me.tmnuSignOut.Text = "Sign Out"
        '
        'tmnuExit
        '
        Me.tmnuExit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.tmnuExit.Name = "tmnuExit"
        Me.tmnuExit.Size = New System.Drawing.Size(110, 22)
        Me.tmnuExit.Text = "Exit"
        '
        'gbLogin
        '
        Me.gbLogin.BackColor = System.Drawing.Color.Transparent
        Me.gbLogin.Controls.Add(Me.cbMaskSerial)
        Me.gbLogin.Controls.Add(Me.pbSerialIcon)
        Me.gbLogin.Controls.Add(Me.pbPassIcon)
        Me.gbLogin.Controls.Add(Me.pbNickIcon)
        Me.gbLogin.Controls.Add(Me.pbLogin)
        Me.gbLogin.Controls.Add(Me.cbRP)
        Me.gbLogin.Controls.Add(Me.cbRS)
        Me.gbLogin.Controls.Add(Me.cbRN)
        Me.gbLogin.Controls.Add(Me.lblNick)
        Me.gbLogin.Controls.Add(Me.txtNick)
        Me.gbLogin.Controls.Add(Me.lblPass)
        Me.gbLogin.Controls.Add(Me.txtPass)
        Me.gbLogin.Controls.Add(Me.lblSerial)
        Me.gbLogin.Controls.Add(Me.txtSerial)
        Me.gbLogin.Controls.Add(Me.cbSMI)
        Me.gbLogin.Controls.Add(Me.PictureBox)
        Me.gbLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbLogin.Location = New System.Drawing.Point(0, 0)
        Me.gbLogin.Name = "gbLogin"
        Me.gbLogin.Size = New System.Drawing.Size(292, 566)
        Me.gbLogin.TabIndex = 1
        '
        'cbMaskSerial
        '
        Me.cbMaskSerial.AutoSize = True
        Me.cbMaskSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMaskSerial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cbMaskSerial.Location = New System.Drawing.Point(80, 390)
        Me.cbMaskSerial.Name = "cbMaskSerial"
        Me.cbMaskSerial.Size = New System.Drawing.Size(133, 17)
        Me.cbMaskSerial.TabIndex = 30
        Me.cbMaskSerial.Text = "Mask Serial (Cover-Up)"
        Me.cbMaskSerial.UseVisualStyleBackColor = True
        '
        'pbSerialIcon
        '
        Me.pbSerialIcon.Location = New System.Drawing.Point(35, 363)
        Me.pbSerialIcon.Name = "pbSerialIcon"
        Me.pbSerialIcon.Size = New System.Drawing.Size(20, 20)
        Me.pbSerialIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbSerialIcon.TabIndex = 29
        Me.pbSerialIcon.TabStop = False
        Me.pbSerialIcon.Visible = False
        '
        'pbPassIcon
        '
        Me.pbPassIcon.Location = New System.Drawing.Point(66, 320)
        Me.pbPassIcon.Name = "pbPassIcon"
        Me.pbPassIcon.Size = New System.Drawing.Size(20, 20)
        Me.pbPassIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbPassIcon.TabIndex = 28
        Me.pbPassIcon.TabStop = False
        Me.pbPassIcon.Visible = False
        '
        'pbNickIcon
        '
        Me.pbNickIcon.Location = New System.Drawing.Point(66, 278)
        Me.pbNickIcon.Name = "pbNickIcon"
        Me.pbNickIcon.Size = New System.Drawing.Size(20, 20)
        Me.pbNickIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbNickIcon.TabIndex = 27
        Me.pbNickIcon.TabStop = False
        Me.pbNickIcon.Visible = False
        '
        'pbLogin
        '
        Me.pbLogin.Location = New System.Drawing.Point(84, 517)
        Me.pbLogin.Name = "pbLogin"
        Me.pbLogin.Size = New System.Drawing.Size(124, 32)
        Me.pbLogin.TabIndex = 26
        Me.pbLogin.TabStop = False
        '
        'cbRP
        '
        Me.cbRP.AutoSize = True
        Me.cbRP.BackColor = System.Drawing.Color.Transparent
        Me.cbRP.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cbRP.Location = New System.Drawing.Point(70, 441)
        Me.cbRP.Name = "cbRP"
        Me.cbRP.Size = New System.Drawing.Size(145, 19)
        Me.cbRP.TabIndex = 12
        Me.cbRP.Text = "Remember Password"
        Me.cbRP.UseVisualStyleBackColor = False
        '
        'cbRS
        '
        Me.cbRS.AutoSize = True
        Me.cbRS.BackColor = System.Drawing.Color.Transparent
        Me.cbRS.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cbRS.Location = New System.Drawing.Point(70, 464)
        Me.cbRS.Name = "cbRS"
        Me.cbRS.Size = New System.Drawing.Size(115, 19)
        Me.cbRS.TabIndex = 23
        Me.cbRS.Text = "Remeber Serial"
        Me.cbRS.UseVisualStyleBackColor = False
        '
        'cbRN
        '
        Me.cbRN.AutoSize = True
        Me.cbRN.BackColor = System.Drawing.Color.Transparent
        Me.cbRN.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cbRN.Location = New System.Drawing.Point(70, 418)
        Me.cbRN.Name = "cbRN"
        Me.cbRN.Size = New System.Drawing.Size(147, 19)
        Me.cbRN.TabIndex = 15
        Me.cbRN.Text = "Remember Nickname"
        Me.cbRN.UseVisualStyleBackColor = False
        '
        'lblNick
        '
        Me.lblNick.AutoSize = True
        Me.lblNick.BackColor = System.Drawing.Color.Transparent
        Me.lblNick.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNick.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.lblNick.Location = New System.Drawing.Point(113, 259)
        Me.lblNick.Name = "lblNick"
        Me.lblNick.Size = New System.Drawing.Size(67, 15)
        Me.lblNick.TabIndex = 16
        Me.lblNick.Text = "Nickname:"
        '
        'txtNick
        '
        Me.txtNick.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.txtNick.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNick.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNick.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.txtNick.Location = New System.Drawing.Point(92, 278)
        Me.txtNick.MaxLength = 9
        Me.txtNick.Name = "txtNick"
        Me.txtNick.Size = New System.Drawing.Size(109, 20)
        Me.txtNick.TabIndex = 17
        Me.txtNick.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPass
        '
        Me.lblPass.AutoSize = True
        Me.lblPass.BackColor = System.Drawing.Color.Transparent
        Me.lblPass.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPass.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.lblPass.Location = New System.Drawing.Point(114, 304)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.Size = New System.Drawing.Size(65, 15)
        Me.lblPass.TabIndex = 18
        Me.lblPass.Text = "Password:"
        '
        'txtPass
        '
        Me.txtPass.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.txtPass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPass.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPass.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.txtPass.Location = New System.Drawing.Point(92, 320)
        Me.txtPass.MaxLength = 8
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(109, 20)
        Me.txtPass.TabIndex = 19
        Me.txtPass.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.BackColor = System.Drawing.Color.Transparent
        Me.lblSerial.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.lblSerial.Location = New System.Drawing.Point(93, 347)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(106, 15)
        Me.lblSerial.TabIndex = 20
        Me.lblSerial.Text = "Renegade Serial:"
        '
        'txtSerial
        '
        Me.txtSerial.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.txtSerial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSerial.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.txtSerial.Location = New System.Drawing.Point(61, 363)
        Me.txtSerial.MaxLength = 22
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.Size = New System.Drawing.Size(170, 20)
        Me.txtSerial.TabIndex = 21
        Me.txtSerial.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbSMI
        '
        Me.cbSMI.AutoSize = True
        Me.cbSMI.BackColor = System.Drawing.Color.Transparent
        Me.cbSMI.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSMI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cbSMI.Location = New System.Drawing.Point(70, 487)
        Me.cbSMI.Name = "cbSMI"
        Me.cbSMI.Size = New System.Drawing.Size(159, 19)
        Me.cbSMI.TabIndex = 13
        Me.cbSMI.Text = "Sign me in automaticly"
        Me.cbSMI.UseVisualStyleBackColor = False
        '
        'PictureBox
        '
        Me.PictureBox.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox.Image = CType(resources.GetObject("PictureBox.Image"), System.Drawing.Image)
        Me.PictureBox.Location = New System.Drawing.Point(64, 54)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(165, 190)
        Me.PictureBox.TabIndex = 14
        Me.PictureBox.TabStop = False
        '
        'gbBuddyList
        '
        Me.gbBuddyList.BackColor = System.Drawing.Color.Transparent
        Me.gbBuddyList.Controls.Add(Me.btnAddBuddy)
        Me.gbBuddyList.Controls.Add(Me.tvBuddy)
        Me.gbBuddyList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbBuddyList.Location = New System.Drawing.Point(0, 0)
        Me.gbBuddyList.Name = "gbBuddyList"
        Me.gbBuddyList.Size = New System.Drawing.Size(292, 566)
        Me.gbBuddyList.TabIndex = 2
        Me.gbBuddyList.Visible = False
        '
        'btnAddBuddy
        '
        Me.btnAddBuddy.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.btnAddBuddy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddBuddy.Font = New System.Drawing.Font("Franklin Gothic Medium", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddBuddy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.btnAddBuddy.Location = New System.Drawing.Point(99, 54)
        Me.btnAddBuddy.Name = "btnAddBuddy"
        Me.btnAddBuddy.Size = New System.Drawing.Size(99, 21)
        Me.btnAddBuddy.TabIndex = 1
        Me.btnAddBuddy.Text = "+ Add Buddy +"
        Me.btnAddBuddy.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddBuddy.UseVisualStyleBackColor = False
        '
        'tvBuddy
        '
        Me.tvBuddy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tvBuddy.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.tvBuddy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvBuddy.ContextMenuStrip = Me.cmsBuddyList
        Me.tvBuddy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tvBuddy.ItemHeight = 17
        Me.tvBuddy.Location = New System.Drawing.Point(3, 76)
        Me.tvBuddy.Name = "tvBuddy"
        nOnline.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        nOnline.ForeColor = System.Drawing.Color.Green
        nOnline.Name = "nOnline"
        nOnline.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        nOnline.Text = "Online"
        nOffline.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        nOffline.ForeColor = System.Drawing.Color.Black
        nOffline.Name = "nOffline"
        nOffline.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        nOffline.Text = "Offline"
        nBlocked.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        nBlocked.ForeColor = System.Drawing.Color.Red
        nBlocked.Name = "nBlocked"
        nBlocked.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        nBlocked.Text = "Blocked"
        Me.tvBuddy.Nodes.AddRange(New System.Windows.Forms.TreeNode() {nOnline, nOffline, nBlocked})
        Me.tvBuddy.Size = New System.Drawing.Size(286, 486)
        Me.tvBuddy.TabIndex = 0
        '
        'cmsBuddyList
        '
        Me.cmsBuddyList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmnuChat, Me.tmnuDelete, Me.tmnuBlock, Me.tmnuUnblock})
        Me.cmsBuddyList.Name = "cmsBuddyList"
        Me.cmsBuddyList.Size = New System.Drawing.Size(123, 92)
        '
        'tmnuChat
        '
        Me.tmnuChat.Name = "tmnuChat"
        Me.tmnuChat.Size = New System.Drawing.Size(122, 22)
        Me.tmnuChat.Text = "Chat"
        '
        'tmnuDelete
        '
        Me.tmnuDelete.Name = "tmnuDelete"
        Me.tmnuDelete.Size = New System.Drawing.Size(122, 22)
        Me.tmnuDelete.Text = "Delete"
        '
        'tmnuBlock
        '
        Me.tmnuBlock.Name = "tmnuBlock"
        Me.tmnuBlock.Size = New System.Drawing.Size(122, 22)
        Me.tmnuBlock.Text = "Block"
        '
        'tmnuUnblock
        '
        Me.tmnuUnblock.Name = "tmnuUnblock"
        Me.tmnuUnblock.Size = New System.Drawing.Size(122, 22)
        Me.tmnuUnblock.Text = "Unblock"
        '
        'ttLogin
        '
        Me.ttLogin.ToolTipIcon = System.Windows.Forms.ToolTipIcon.[Error]
        '
        'tmrCheckBuddies
        '
        Me.tmrCheckBuddies.Enabled = True
        Me.tmrCheckBuddies.Interval = 10000
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "login_over.PNG")
        Me.ImageList1.Images.SetKeyName(1, "login_out.PNG")
        Me.ImageList1.Images.SetKeyName(2, "login_click.PNG")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "redx.png")
        '
        'Alert
        '
        Me.Alert.AllowMove = Infragistics.Win.DefaultableBoolean.[False]
        Me.Alert.AnimationScrollDirectionShow = Infragistics.Win.Misc.AnimationScrollDirection.UpAndLeft
        Me.Alert.AnimationSpeed = Infragistics.Win.Misc.AnimationSpeed.Medium
        Me.Alert.AnimationStyleAutoClose = Infragistics.Win.Misc.AnimationStyle.ScrollHorizontal
        Me.Alert.AnimationStyleShow = Infragistics.Win.Misc.AnimationStyle.ScrollHorizontal
        UltraDesktopAlert_Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        UltraDesktopAlert_Appearance7.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        UltraDesktopAlert_Appearance7.FontData.Name = "Franklin Gothic Medium"
        UltraDesktopAlert_Appearance7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance7.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance7.Image = resources.GetObject("Appearance7.Image")
        Me.Alert.Appearance = UltraDesktopAlert_Appearance7
        Me.Alert.AutoClose = Infragistics.Win.DefaultableBoolean.[True]
        Me.Alert.AutoCloseDelay = 6000
        UltraDesktopAlert_Appearance4.FontData.BoldAsString = "False"
        UltraDesktopAlert_Appearance4.FontData.Name = "Franklin Gothic Medium"
        UltraDesktopAlert_Appearance4.FontData.SizeInPoints = 12.0!
        UltraDesktopAlert_Appearance4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance4.TextHAlignAsString = "Center"
        Me.Alert.CaptionAppearance = UltraDesktopAlert_Appearance4
        UltraDesktopAlert_Appearance9.FontData.BoldAsString = "False"
        UltraDesktopAlert_Appearance9.FontData.Name = "Franklin Gothic Medium"
        UltraDesktopAlert_Appearance9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Alert.CaptionHotTrackAppearance = UltraDesktopAlert_Appearance9
        Me.Alert.CloseButtonVisible = Infragistics.Win.DefaultableBoolean.[True]
        UltraDesktopAlert_Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Alert.GripAreaAppearance = UltraDesktopAlert_Appearance3
        Me.Alert.MultipleWindowDisplayStyle = Infragistics.Win.Misc.MultipleWindowDisplayStyle.Cascade
        Me.Alert.Opacity = 1.0!
        Me.Alert.Style = Infragistics.Win.Misc.DesktopAlertStyle.Office2007
        UltraDesktopAlert_Appearance5.FontData.BoldAsString = "False"
        UltraDesktopAlert_Appearance5.FontData.Name = "Arial"
        UltraDesktopAlert_Appearance5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance5.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance5.TextHAlignAsString = "Center"
        Me.Alert.TextAppearance = UltraDesktopAlert_Appearance5
        UltraDesktopAlert_Appearance6.FontData.BoldAsString = "True"
        UltraDesktopAlert_Appearance6.FontData.Name = "Arial"
        UltraDesktopAlert_Appearance6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance6.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        UltraDesktopAlert_Appearance6.TextHAlignAsString = "Center"
        Me.Alert.TextHotTrackAppearance = UltraDesktopAlert_Appearance6
        '
        'ilMin
        '
        Me.ilMin.ImageStream = CType(resources.GetObject("ilMin.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilMin.TransparentColor = System.Drawing.Color.Transparent
        Me.ilMin.Images.SetKeyName(0, "min2.png")
        Me.ilMin.Images.SetKeyName(1, "min2_o.png")
        Me.ilMin.Images.SetKeyName(2, "min2_c.png")
        '
        'ilClose
        '
        Me.ilClose.ImageStream = CType(resources.GetObject("ilClose.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilClose.TransparentColor = System.Drawing.Color.Transparent
        Me.ilClose.Images.SetKeyName(0, "close2.png")
        Me.ilClose.Images.SetKeyName(1, "close2_o.png")
        Me.ilClose.Images.SetKeyName(2, "close2_c.png")
        '
        'pbClose
        '
        Me.pbClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClose.BackColor = System.Drawing.Color.Transparent
        Me.pbClose.Location = New System.Drawing.Point(260, 3)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(28, 15)
        Me.pbClose.TabIndex = 32
        Me.pbClose.TabStop = False
        '
        'pbMin
        '
        Me.pbMin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbMin.BackColor = System.Drawing.Color.Transparent
        Me.pbMin.Location = New System.Drawing.Point(231, 3)
        Me.pbMin.Name = "pbMin"
        Me.pbMin.Size = New System.Drawing.Size(28, 15)
        Me.pbMin.TabIndex = 31
        Me.pbMin.TabStop = False
        '
        'gbConnect
        '
        Me.gbConnect.BackColor = System.Drawing.Color.Transparent
        Me.gbConnect.Controls.Add(Me.lblConnecting)
        Me.gbConnect.Controls.Add(Me.pbConnecting)
        Me.gbConnect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbConnect.Location = New System.Drawing.Point(0, 0)
        Me.gbConnect.Name = "gbConnect"
        Me.gbConnect.Size = New System.Drawing.Size(292, 566)
        Me.gbConnect.TabIndex = 31
        Me.gbConnect.Visible = False
        '
        'lblConnecting
        '
        Me.lblConnecting.AutoSize = True
        Me.lblConnecting.Font = New System.Drawing.Font("Franklin Gothic Medium", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnecting.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.lblConnecting.Location = New System.Drawing.Point(106, 303)
        Me.lblConnecting.Name = "lblConnecting"
        Me.lblConnecting.Size = New System.Drawing.Size(80, 17)
        Me.lblConnecting.TabIndex = 1
        Me.lblConnecting.Text = "Connecting..."
        '
        'pbConnecting
        '
        Me.pbConnecting.Image = CType(resources.GetObject("pbConnecting.Image"), System.Drawing.Image)
        Me.pbConnecting.Location = New System.Drawing.Point(121, 250)
        Me.pbConnecting.Name = "pbConnecting"
        Me.pbConnecting.Size = New System.Drawing.Size(50, 50)
        Me.pbConnecting.TabIndex = 0
        Me.pbConnecting.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(292, 566)
        Me.Controls.Add(Me.pbClose)
        Me.Controls.Add(Me.pbMin)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.gbLogin)
        Me.Controls.Add(Me.gbBuddyList)
        Me.Controls.Add(Me.gbConnect)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DaldeDor v0.0"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.TrayContextMenuStrip.ResumeLayout(False)
        Me.gbLogin.ResumeLayout(False)
        Me.gbLogin.PerformLayout()
        CType(Me.pbSerialIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbPassIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbNickIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLogin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBuddyList.ResumeLayout(False)
        Me.cmsBuddyList.ResumeLayout(False)
        CType(Me.Alert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbConnect.ResumeLayout(False)
        Me.gbConnect.PerformLayout()
        CType(Me.pbConnecting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
