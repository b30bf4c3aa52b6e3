<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmPage
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPage))
        Me.btnSend = New System.Windows.Forms.Button()
        Me.txtChat = New System.Windows.Forms.TextBox()
        Me.pbMin = New System.Windows.Forms.PictureBox()
        Me.pbClose = New System.Windows.Forms.PictureBox()
        Me.ilMin = New System.Windows.Forms.ImageList(Me.components)
        Me.ilClose = New System.Windows.Forms.ImageList(Me.components)
        Me.txtSend = New System.Windows.Forms.TextBox()
        CType(Me.pbMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.btnSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSend.Font = New System.Drawing.Font("Franklin Gothic Medium", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.btnSend.Location = New System.Drawing.Point(341, 367)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(46, 20)
        Me.btnSend.TabIndex = 1
        Me.btnSend.Text = "Send"
        Me.btnSend.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSend.UseVisualStyleBackColor = False
        '
        'txtChat
        '
        Me.txtChat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChat.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.txtChat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtChat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.txtChat.Location = New System.Drawing.Point(13, 44)
        Me.txtChat.Multiline = True
        Me.txtChat.Name = "txtChat"
        Me.txtChat.ReadOnly = True
        Me.txtChat.Size = New System.Drawing.Size(374, 317)
        Me.txtChat.TabIndex = 2
        '
        'pbMin
        '
        Me.pbMin.BackColor = System.Drawing.Color.Transparent
        Me.pbMin.Location = New System.Drawing.Point(338, 3)
        Me.pbMin.Name = "pbMin"
        Me.pbMin.Size = New System.Drawing.Size(28, 15)
        Me.pbMin.TabIndex = 5
        Me.pbMin.TabStop = False
        '
        'pbClose
        '
        Me.pbClose.BackColor = System.Drawing.Color.Transparent
        Me.pbClose.Location = New System.Drawing.Point(367, 3)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(28, 15)
        Me.pbClose.TabIndex = 7
        Me.pbClose.TabStop = False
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
        'txtSend
        '
        Me.txtSend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSend.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.txtSend.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.txtSend.Location = New System.Drawing.Point(13, 368)
        Me.txtSend.Name = "txtSend"
        Me.txtSend.Size = New System.Drawing.Size(322, 19)
        Me.txtSend.TabIndex = 8
        '
        'frmPage
        '
        Me.AcceptButton = Me.btnSend
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(400, 400)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtSend)
        Me.Controls.Add(Me.pbClose)
        Me.Controls.Add(Me.pbMin)
        Me.Controls.Add(Me.txtChat)
        Me.Controls.Add(Me.btnSend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(400, 400)
        Me.MinimumSize = New System.Drawing.Size(400, 400)
        Me.Name = "frmPage"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.pbMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtChat As System.Windows.Forms.TextBox
    Friend WithEvents pbMin As System.Windows.Forms.PictureBox
    Friend WithEvents pbClose As System.Windows.Forms.PictureBox
    Friend WithEvents ilMin As System.Windows.Forms.ImageList
    Friend WithEvents ilClose As System.Windows.Forms.ImageList
    Friend WithEvents txtSend As System.Windows.Forms.TextBox
End Class
