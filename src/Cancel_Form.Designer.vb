<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Cancel_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.LBL_Message = New System.Windows.Forms.Label()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.LBL_Message.Location = New System.Drawing.Point(12, 12)
        Me.LBL_Message.Size = New System.Drawing.Size(376, 40)
        Me.LBL_Message.Name = "LBL_Message"
        Me.BTN_Cancel.Location = New System.Drawing.Point(163, 60)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "Cancel"
        Me.ClientSize = New System.Drawing.Size(400, 95)
        Me.ControlBox = False
        Me.Controls.Add(Me.LBL_Message)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Cancel_Form"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Message As System.Windows.Forms.Label
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
