''' <summary>
''' Shows the raw lines that pass between DaldeDor and the server.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class frmRawData
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtRaw As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtRaw = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtRaw
        '
        Me.txtRaw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRaw.Multiline = True
        Me.txtRaw.Name = "txtRaw"
        Me.txtRaw.ReadOnly = True
        Me.txtRaw.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'frmRawData
        '
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.Controls.Add(Me.txtRaw)
        Me.Name = "frmRawData"
        Me.Text = "Raw Data"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Each call adds one line after the earlier text, and AppendText scrolls the box to its end.
    ''' </summary>
    Public Sub Display_Raw_Text(ByVal text As String)
        txtRaw.AppendText(text & Environment.NewLine)
    End Sub
End Class
