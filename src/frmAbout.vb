' Shows an about window whose title bar, border and minimize and close buttons are drawn and
' handled by the form itself. Load fills the label text and takes each button's normal, hover and
' pressed images from its image list, and the button mouse handlers swap among those images. Paint
' draws the frame, the tinted title strip, the title text and the divider on each repaint. The
' mouse handlers share the dragging flag and start_point to move the form, and closing only hides
' it, so the same instance and its cached images are reused.
Imports System.Drawing.Drawing2D

Public Class frmAbout
    ''' <summary>
    ''' Supplies the text color set in Load and the line color used by every pen and the text brush
    ''' in Paint.
    ''' </summary>
    Dim RenegadeColors As New RenegadeColorsClass

    'Window-moving variables
    Dim dragging As Boolean
    ''' <summary>
    ''' Grab point in client coordinates, kept fixed under the cursor while dragging.
    ''' </summary>
    Dim start_point As Point

    'min-max-close-buttons
    Dim picMin As Image
    Dim picMin_o As Image
    Dim picMin_c As Image
    Dim picMax As Image
    Dim picMax_o As Image
    Dim picMax_c As Image
    Dim picClose As Image
    Dim picClose_o As Image
    Dim picClose_c As Image

    Private Sub frmAbout_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user's close, including the one pbClose raises, is cancelled and turned into a hide,
        ' so this instance and its state survive and can be shown again. Exit and shutdown pass.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label1.ForeColor = RenegadeColors.cTextColor

        'Setup min/max/close buttons
        'min
        picMin = ilMin.Images.Item(0)
        ' Each image list holds the normal, hover and pressed images at indices 0, 1 and 2, so
        ' each list needs at least three images.
        picMin_o = ilMin.Images.Item(1)
        picMin_c = ilMin.Images.Item(2)
        pbMin.Image = picMin

        'close
        picClose = ilClose.Images.Item(0)
        picClose_o = ilClose.Images.Item(1)
        picClose_c = ilClose.Images.Item(2)
        pbClose.Image = picClose

        ' A Version of "1.2" gives "DaldeDor v1.2b.".
        Label1.Text = "DaldeDor v" & frmMain.Version & "b." & _
        ControlChars.NewLine & _
        "Developed by Sample Studio" & _
        ControlChars.NewLine & _
        "www.sample-studio.example" & _
        ControlChars.NewLine & "++++++++++" & ControlChars.NewLine & _
        "I started this project due to the fact that the Renegade buddy list is too small and lacking many features." & _
        ControlChars.NewLine & _
        "I will strive to perfect this project and keep it alive as long as I physically can." & _
        ControlChars.NewLine & "----------" & ControlChars.NewLine & _
        "~Greetz~" & ControlChars.NewLine & "*Team Alpha" & _
        ControlChars.NewLine & "(www.team-alpha.example)" & _
        ControlChars.NewLine & "For their vast help with programming." & _
        ControlChars.NewLine & "*PlayerOne's brother (helper1)" & _
        ControlChars.NewLine & "For help debugging my Cipher" & _
        ControlChars.NewLine & "*tester01/tester02" & _
        ControlChars.NewLine & "for always being there to help me" & _
        ControlChars.NewLine & "*The Beta testers" & _
        ControlChars.NewLine & "For just being so awesome and helpful."
    End Sub

    Private Sub frmAbout_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' A left press in the title bar starts dragging the form.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso e.Location.Y <= 20 Then
            dragging = True
            start_point = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmAbout_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' MouseMove keeps the grab point under the cursor, so a drag started in the top 20 pixels
        ' normally ends there too, and the flag is cleared.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'Button 1 was released

            'Is the mouse still in the title bar?
            If e.Location.Y <= 20 Then
                'The mouse is still in the title bar

                'Stop dragging the form
                dragging = False
            End If
        End If
    End Sub

    Private Sub frmAbout_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If dragging = True Then
            'Drag the form periodically
            Dim pt As Point = Me.PointToScreen(New Point(e.X, e.Y))
            ' Subtracting the grab offset from the cursor's screen position keeps the same spot
            ' under the cursor; a grab at (10, 8) with the cursor at screen (500, 300) puts the
            ' form at (490, 292).
            Me.Location = New Point(pt.X - start_point.X, pt.Y - start_point.Y)
        End If
    End Sub

    Private Sub frmAbout_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics

        'Create three pens
        Dim label_pen As Pen = New Pen(RenegadeColors.cLineColor, 2)
        Dim clear_pen As Pen = New Pen(Color.Transparent, 2)
        Dim form_border_pen As Pen = New Pen(RenegadeColors.cLineColor, 3)

        'declare backcolors
        Dim TitleBackColor As SolidBrush = New SolidBrush(Color.FromArgb(50, 255, 174, 40))

        'declare textbrushes
        Dim TextBrush As SolidBrush = New SolidBrush(RenegadeColors.cLineColor)

        'draw outer rectangle
        g.DrawRectangle(label_pen, New Rectangle(Label1.Location, Me.Label1.size))

        ' A 3-pixel pen centered on this path draws the border inside the client area; for a
        ' 300-pixel-wide form the edges run at x 1 and x 298.
        g.DrawRectangle(form_border_pen, New Rectangle(1, 1, Me.Size.Width - 3, Me.Size.Height - 3))

        ' The alpha of 50 makes the title strip a light tint over the back color; the strip covers
        ' y 3 to 23, and the divider below is drawn at y 23.
        g.FillRectangle(TitleBackColor, New Rectangle(3, 3, Me.Size.Width - 2, 20))

        'Print title text
        Dim TitleFont As New Font("Franklin Gothic Medium", 8.25, FontStyle.Bold, GraphicsUnit.Point, 0)
        ' The form's own Text is drawn here as the title, so changing Text changes the drawn
        ' title.
        g.DrawString(Me.Text, TitleFont, TextBrush, 5, 5)
        TitleFont.Dispose()

        Dim line_pen As New Pen(RenegadeColors.cLineColor, 2)
        g.DrawLine(line_pen, 0, 23, Me.Size.Width - 2, 23)
        line_pen.Dispose()

        'Get rid of the three pens
        label_pen.Dispose()
        form_border_pen.Dispose()
        clear_pen.Dispose()

        'Get rid of the two solid brushes.
        TitleBackColor.Dispose()
        TextBrush.Dispose()
    End Sub

    Private Sub pbMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMin.Click
        ' MouseUp has just set the hover image, so the normal image is set here; otherwise a
        ' restored form could still show it.
        pbMin.Image = picMin
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub pbMin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbMin.MouseDown
        ' Pressed image shows while the button is held; MouseUp then shows the hover image because
        ' the cursor is still over it.
        pbMin.Image = picMin_c
    End Sub

    Private Sub pbMin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbMin.MouseUp
        pbMin.Image = picMin_o
    End Sub

    Private Sub pbMin_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMin.MouseEnter
        pbMin.Image = picMin_o
    End Sub

    Private Sub pbMin_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMin.MouseLeave
        pbMin.Image = picMin
    End Sub

    Private Sub pbClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbClose.Click
        ' The normal image is set before closing because the form is only hidden by FormClosing
        ' and shows this image when it is shown again.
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
        ' Hover image on enter; MouseLeave sets the normal image back.
        pbClose.Image = picClose_o
    End Sub

    Private Sub pbClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbClose.MouseLeave
        pbClose.Image = picClose
    End Sub
End Class
