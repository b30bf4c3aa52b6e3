' A borderless chat window for one private conversation with the user named in ChattingTo. It
' draws its own border, title bar and control frames, lets the title strip drag the window, and
' swaps the minimize and close images on hover and press. Typed text has its line breaks and
' trailing spaces removed, is echoed into the transcript under the local nick, and is sent through
' frmMain.Send as a PAGE command. Incoming text arrives through Display_Text, which appends it
' under the partner's name and, when the window's controls lack focus, plays a sound and flashes
' the taskbar entry.
Imports System.Runtime.InteropServices

Public Class frmPage
    ''' <summary>
    ''' Name of the conversation partner. It is lowercased both as the transcript label and as the
    ''' PAGE target.
    ''' </summary>
    Public ChattingTo As String

    Private RenegadeColors As New RenegadeColorsClass

    'Windows API Declarations
    Public Structure FLASHWINFO
        ''' <summary>
        ''' Must hold the structure's own byte size; Display_Text sets it from Marshal.SizeOf before
        ''' calling FlashWindowEx.
        ''' </summary>
        Public cbSize As Integer
        Public hwnd As IntPtr
        Public dwFlags As Integer
        Public uCount As Integer
        Public dwTimeout As Integer
    End Structure

    ' Taken from the VB help at http://msdn.microsoft.com/library/default.asp?url=/library/en-us/vbcon98/html/vafctflashwindow.asp
    Const FLASHW_CAPTION As Integer = &H1
    Const FLASHW_TRAY As Integer = &H2
    ''' <summary>
    ''' FLASHW_ALL is caption and tray combined: &amp;H1 Or &amp;H2 gives &amp;H3.
    ''' </summary>
    Const FLASHW_ALL As Integer = &H3

    ' taken from http://www.codeproject.com/KB/dotnet/FlashTaskBar.aspx
    Private Declare Function FlashWindowEx Lib "user32.dll" (ByRef pfwi As FLASHWINFO) As Integer

    ''' <summary>
    ''' Each button has three images: plain, _o while the pointer is over it, and _c while pressed.
    ''' Load fills them from image list positions 0, 1 and 2.
    ''' </summary>
    Private picMin As Image
    Private picMin_o As Image
    Private picMin_c As Image
    Private picMax As Image
    Private picMax_o As Image
    Private picMax_c As Image
    Private picClose As Image
    Private picClose_o As Image
    Private picClose_c As Image

    Private Sub frmPage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnSend.ForeColor = RenegadeColors.cTextColor
        btnSend.BackColor = RenegadeColors.cBkColor

        picMin = ilMin.Images.Item(0)
        picMin_o = ilMin.Images.Item(1)
        picMin_c = ilMin.Images.Item(2)
        pbMin.Image = picMin

        picClose = ilClose.Images.Item(0)
        picClose_o = ilClose.Images.Item(1)
        picClose_c = ilClose.Images.Item(2)
        pbClose.Image = picClose
    End Sub

    Private dragging As Boolean
    ''' <summary>
    ''' Cursor position inside the form when the drag began, kept so the window moves without
    ''' jumping.
    ''' </summary>
    Private start_point As Point

    Private Sub frmPage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Only left presses within the top 20 pixels start a drag; this is the same height as the
        ' painted title strip.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso e.Location.Y <= 20 Then
            Me.dragging = True
            Me.start_point = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmPage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If e.Location.Y <= 20 Then
                Me.dragging = False
            End If
        End If
    End Sub

    Private Sub frmPage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Me.dragging Then
            ' e.X and e.Y are client coordinates, so they are converted to screen coordinates
            ' before the grab offset is subtracted.
            Dim new_point As Point = PointToScreen(New Point(e.X, e.Y))

            ' Example: a grab at (40,10) with the cursor now at screen (540,310) puts the form at
            ' (500,300), which keeps the grab point under the cursor.
            Me.Location = New Point(new_point.X - Me.start_point.X, new_point.Y - Me.start_point.Y)
        End If
    End Sub

    Private Sub frmPage_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        Dim formBorderPen As New Pen(RenegadeColors.cLineColor, 3)
        Dim mainBorderPen As New Pen(RenegadeColors.cLineColor, 2)
        Dim titleBrush As New SolidBrush(Color.FromArgb(50, 255, 174, 40))
        Dim titleTextBrush As New SolidBrush(RenegadeColors.cLineColor)
        Dim titleFont As New Font("Franklin Gothic Medium", 8.25!, FontStyle.Bold, GraphicsUnit.Point, 0)

        ' Inset by 1 and shrunk by 3 so the 3-pixel pen stays inside the form's edges.
        g.DrawRectangle(formBorderPen, New Rectangle(1, 1, Me.Size.Width - 3, Me.Size.Height - 3))
        g.FillRectangle(titleBrush, New Rectangle(3, 3, Me.Size.Width - 2, 20))
        g.DrawString(Me.Text, titleFont, titleTextBrush, 5, 5)
        ' Frames are one pixel smaller than the controls, so the right and bottom lines fall on
        ' each control's last pixel.
        g.DrawRectangle(formBorderPen, New Rectangle(txtChat.Location, New Size(txtChat.Size.Width - 1, txtChat.Size.Height - 1)))
        g.DrawRectangle(formBorderPen, New Rectangle(txtSend.Location, New Size(txtSend.Size.Width - 1, txtSend.Size.Height - 1)))

        g.DrawRectangle(mainBorderPen, New Rectangle(btnSend.Location, btnSend.Size))

        ' These pens, brushes and the font are created on every paint, so they are released here.
        formBorderPen.Dispose()
        mainBorderPen.Dispose()
        titleBrush.Dispose()
        titleTextBrush.Dispose()
        titleFont.Dispose()
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' Empty input sends nothing, but focus still returns to the input box below.
        If txtSend.Text = "" Then
        Else
            ' Removing line breaks keeps a pasted multi-line message on one PAGE line.
            If txtSend.Text.Contains(ControlChars.Lf) Then txtSend.Text = txtSend.Text.Replace(ControlChars.Lf, "")
            If txtSend.Text.Contains(ControlChars.Cr) Then txtSend.Text = txtSend.Text.Replace(ControlChars.Cr, "")
            txtSend.Text = txtSend.Text.TrimEnd(" "c)

            If frmMain.Settings.ShowPageTimestamp = True Then
                With txtChat
                    ' Example echo: "bob (14:05:09): hi".
                    .Text += LCase(frmMain.Settings.Nick) & " (" & Format(Date.Now, "HH:mm:ss") & "): " & txtSend.Text & Environment.NewLine
                End With
            Else
                With txtChat
                    .Text += LCase(frmMain.Settings.Nick) & ": " & txtSend.Text & Environment.NewLine
                End With
            End If


            ' Example: ChattingTo "Alice" and text "hi" produce "PAGE alice:hi".
            frmMain.Send(String.Format("PAGE {0}:{1}", LCase(ChattingTo), txtSend.Text))
            txtSend.Text = ""
        End If
        txtSend.Focus()
    End Sub
    Private Sub txtSend_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSend.KeyPress
        ' Marking Enter as handled stops it from reaching the box, then it sends through the same
        ' click path.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            btnSend.PerformClick()
        End If
    End Sub

    Private Sub txtSend_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSend.TextChanged
        ' Caps input at 199 characters. Pasting 250 keeps the first 199 and beeps. The
        ' reassignment raises TextChanged again, but at length 199 it does nothing.
        If txtSend.Text.Length > 199 Then
            txtSend.Text = txtSend.Text.Substring(0, 199)
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Beep)
        End If
    End Sub

    Public Sub Display_Text(ByVal strText As String)
        ' Empty incoming text gives no sound, no flash and no line.
        If strText = "" Then Exit Sub

        ' The sound and the flash happen only when none of the four controls has focus.
        If Me.Focused = False And txtChat.Focused = False And txtSend.Focused = False And btnSend.Focused = False Then
            If frmMain.Settings.MessageSound Then My.Computer.Audio.Play(My.Resources.yo, AudioPlayMode.Background)
            Dim fInfo As New FLASHWINFO

            fInfo.cbSize = Marshal.SizeOf(fInfo)
            fInfo.hwnd = Me.Handle
            ' Flashes only the taskbar button, three times, 1000 ms apart.
            fInfo.dwFlags = FLASHW_TRAY
            fInfo.uCount = 3
            fInfo.dwTimeout = 1000
            FlashWindowEx(fInfo)
        End If

        If frmMain.Settings.ShowPageTimestamp = True Then
            With txtChat
                .Text += LCase(ChattingTo) & " (" & Format(Date.Now, "HH:mm:ss") & "): " & strText & Environment.NewLine
            End With
        Else
            With txtChat
                .Text += LCase(ChattingTo) & ": " & strText & Environment.NewLine
            End With
        End If
    End Sub

    Private Sub pbMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMin.Click
        ' Resets the image before minimizing so the button does not reappear in its hover or
        ' pressed state.
        pbMin.Image = picMin
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub pbMin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbMin.MouseDown
        pbMin.Image = picMin_c
    End Sub

    Private Sub pbMin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbMin.MouseUp
        ' On release the pointer is still over the button, so the hover image is shown.
        pbMin.Image = picMin_o
    End Sub

    Private Sub pbMin_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMin.MouseEnter
        pbMin.Image = picMin_o
    End Sub

    Private Sub pbMin_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMin.MouseLeave
        pbMin.Image = picMin
    End Sub

    Private Sub pbClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbClose.Click
        ' Restores the plain image before closing, as the minimize button does.
        pbClose.Image = picClose
        Me.Close()
    End Sub

    Private Sub pbClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbClose.MouseDown
        pbClose.Image = picClose_c
    End Sub

    Private Sub pbClose_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbClose.MouseUp
        pbClose.Image = picClose_o
    End Sub

    Private Sub pbClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbClose.MouseEnter
        pbClose.Image = picClose_o
    End Sub

    Private Sub pbClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbClose.MouseLeave
        pbClose.Image = picClose
    End Sub

    Private Sub txtChat_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles txtChat.Paint

    End Sub
End Class
