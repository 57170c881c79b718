<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class General_ProgressBar_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.LBL_Info = New System.Windows.Forms.Label()
        Me.PBR_Progress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LBL_Info
        '
        Me.LBL_Info.Location = New System.Drawing.Point(12, 12)
        Me.LBL_Info.Name = "LBL_Info"
        Me.LBL_Info.Size = New System.Drawing.Size(376, 20)
        '
        'PBR_Progress
        '
        Me.PBR_Progress.Location = New System.Drawing.Point(12, 40)
        Me.PBR_Progress.Name = "PBR_Progress"
        Me.PBR_Progress.Size = New System.Drawing.Size(376, 23)
        '
        'General_ProgressBar_Form
        '
        Me.ClientSize = New System.Drawing.Size(400, 78)
        Me.Controls.Add(Me.LBL_Info)
        Me.Controls.Add(Me.PBR_Progress)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "General_ProgressBar_Form"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Info As System.Windows.Forms.Label
    Friend WithEvents PBR_Progress As System.Windows.Forms.ProgressBar
End Class
