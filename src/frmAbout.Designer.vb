<Global.System.Runtime.InteropServices.ComVisible(False)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ilMin = New System.Windows.Forms.ImageList(Me.components)
        Me.ilClose = New System.Windows.Forms.ImageList(Me.components)
        Me.pbClose = New System.Windows.Forms.PictureBox
        Me.pbMin = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(55, 26)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(132, 90)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Franklin Gothic Medium", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 302)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "DaldeDor"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        Me.pbClose.Location = New System.Drawing.Point(210, 3)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(28, 15)
        Me.pbClose.TabIndex = 9
        Me.pbClose.TabStop = False
        '
        'pbMin
        '
        Me.pbMin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbMin.BackColor = System.Drawing.Color.Transparent
        Me.pbMin.Location = New System.Drawing.Point(181, 3)
        Me.pbMin.Name = "pbMin"
        Me.pbMin.Size = New System.Drawing.Size(28, 15)
        Me.pbMin.TabIndex = 8
        Me.pbMin.TabStop = False
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(242, 430)
        Me.Controls.Add(Me.pbClose)
        Me.Controls.Add(Me.pbMin)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAbout"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Renegade Buddy"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ilMin As System.Windows.Forms.ImageList
    Friend WithEvents ilClose As System.Windows.Forms.ImageList
    Friend WithEvents pbClose As System.Windows.Forms.PictureBox
    Friend WithEvents pbMin As System.Windows.Forms.PictureBox
End Class
