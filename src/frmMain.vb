' Defines the main window's designer-side state and its setup. Dispose releases the designer
' component container before the base form cleans up. The fields hold the menus, tray icon, login
' and buddy-list panels, skin images, buddy and block counters, and window-drag state. The
' constructor runs InitializeComponent first, then creates the socket client, the lists, the page
' array and the helper forms, so they exist before any handler runs.
Option Explicit On

Imports System
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports Microsoft.Win32
Imports System.Diagnostics
<System.Runtime.InteropServices.ComVisible(False)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer adds no container-owned parts, so the check
        ' avoids a null call. When disposing is False, the call comes from finalization and
        ' managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every path, so the base form always frees its window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses. Each field
    ''' stays Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrayNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents gbLogin As System.Windows.Forms.Panel
    Friend WithEvents cbRP As System.Windows.Forms.CheckBox
    Friend WithEvents cbRS As System.Windows.Forms.CheckBox
    Friend WithEvents cbRN As System.Windows.Forms.CheckBox
    Friend WithEvents cbSMI As System.Windows.Forms.CheckBox
    Friend WithEvents lblNick As System.Windows.Forms.Label
    Friend WithEvents txtNick As System.Windows.Forms.TextBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents gbBuddyList As System.Windows.Forms.Panel
    Friend WithEvents TrayContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmnuRestore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tvBuddy As System.Windows.Forms.TreeView
    Friend WithEvents pbLogin As System.Windows.Forms.PictureBox
    Friend WithEvents tmnuSignin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmnuSignOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ttLogin As System.Windows.Forms.ToolTip
    Friend WithEvents pbNickIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pbSerialIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pbPassIcon As System.Windows.Forms.PictureBox
    Friend WithEvents cmsBuddyList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmnuChat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmnuBlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmnuUnblock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrCheckBuddies As System.Windows.Forms.Timer
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents btnAddBuddy As System.Windows.Forms.Button
    Friend WithEvents cbMaskSerial As System.Windows.Forms.CheckBox
    Friend WithEvents ilMin As System.Windows.Forms.ImageList
    Friend WithEvents ilClose As System.Windows.Forms.ImageList
    Friend WithEvents pbClose As System.Windows.Forms.PictureBox
    Friend WithEvents pbMin As System.Windows.Forms.PictureBox
    Friend WithEvents gbConnect As System.Windows.Forms.Panel
    Friend WithEvents pbConnecting As System.Windows.Forms.PictureBox
    Friend WithEvents lblConnecting As System.Windows.Forms.Label

    ''' <summary>
    ''' Public, so code outside this form can read and change it directly.
    ''' </summary>
    Public Settings As Settings_Structure

    Private AboutForm As frmAbout
    Private SettingsForm As frmSettings
    Private RawForm As frmRawData

    ''' <summary>
    ''' Numeric fields and flags start at 0 and False, and the constructor changes none of them.
    ''' </summary>
    Public Version As Double
    Public Exits As Boolean

    Public TrayExits As Boolean

    ''' <summary>
    ''' All of these images and the pen start as Nothing because the constructor does not load them.
    ''' Code that draws with them must assign them first or check for Nothing.
    ''' </summary>
    Private Login_Mouse_Over As Image
    Private Login_Mouse_Out As Image
    Private Login_Mouse_Click As Image
    Private Popup_Skin As Image
    Private Popup_Close_Button As Image
    Private RedXError_Picture As Image
    Private RenYellow As System.Drawing.Pen
    Private RenegadeColors As RenegadeColorsClass

    ''' <summary>
    ''' The buddy counters below start at 0 and hold nothing until something outside the constructor
    ''' updates them.
    ''' </summary>
    Private intCurBuddy As Integer
    Private strExtendedBuddies As String

    ''' <summary>
    ''' WOLBuddies, BuddyCheck, Buddies and Blocks are built in the constructor, so other code can
    ''' call Add on them without a null check.
    ''' </summary>
    Private WOLBuddies As ArrayList

    Private CanAddBuddies As Boolean
    Private CheckBuddies As Boolean

    Private Get_Buddy_Status As Boolean
    Private BuddyCheck As ArrayList

    Private intBuddies As Integer
    Private BuddiesOnline As Integer
    Private BuddiesOffline As Integer
    Private BuddiesBlocked As Integer

    Private Buddies As ArrayList

    ''' <summary>
    ''' Unlike the Blocks list, this array is not built in the constructor and stays Nothing until
    ''' it is assigned.
    ''' </summary>
    Private Blocked As String()
    Private Blocks As ArrayList
    Private strBlocks As String

    'for the pages.
    Private Pages As frmPage()

    'loaded
    Private Loaded As Boolean
    ''' <summary>
    ''' Starts False along with Loaded.
    ''' </summary>
    Private SignedIn As Boolean

    'minimize, maximize, close, etc.
    Private picMin As Image
    ''' <summary>
    ''' Each button image comes in three states, such as picMin, picMin_o and picMin_c.
    ''' </summary>
    Private picMin_o As Image
    Private picMin_c As Image
    Private picMax As Image
    Private picMax_o As Image
    Private picMax_c As Image
    Private picClose As Image
    Private picClose_o As Image
    Private picClose_c As Image

    'drag
    Private dragging As Boolean
    ''' <summary>
    ''' Starts at (0,0) while dragging is False.
    ''' </summary>
    Private start_point As Point

    'settings Ini
    Private RBINI As IniFile
    ''' <summary>
    ''' Both start as Nothing rather than an empty string.
    ''' </summary>
    Private txtPassText As String
    Private txtSerialText As String

    ''' <summary>
    ''' InitializeComponent has to run first so the control fields exist before anything else
    ''' touches the form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The client is created before any sign-in, so later code can use Sock without first
        ' checking it for Nothing.
        Sock = New SocketsClient
        WOLBuddies = New ArrayList
        BuddyCheck = New ArrayList
        Buddies = New ArrayList
        Blocks = New ArrayList
        ' One empty slot: the form Remove_Null_Pages leaves when no page window is open.
        ReDim Pages(0)
        ' The helper forms are created once here and reused, and creating them does not show them.
        RenegadeColors = New RenegadeColorsClass
        AboutForm = New frmAbout
        SettingsForm = New frmSettings
        RawForm = New frmRawData
    End Sub

End Class
