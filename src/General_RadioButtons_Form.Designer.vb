<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class General_RadioButtons_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.LBL_GeneralOptions = New System.Windows.Forms.Label()
        Me.OPT_GeneralOptions_Option1 = New System.Windows.Forms.RadioButton()
        Me.OPT_GeneralOptions_Option2 = New System.Windows.Forms.RadioButton()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_GeneralOptions
        '
        Me.LBL_GeneralOptions.Location = New System.Drawing.Point(12, 12)
        Me.LBL_GeneralOptions.Name = "LBL_GeneralOptions"
        Me.LBL_GeneralOptions.Size = New System.Drawing.Size(336, 36)
        '
        'OPT_GeneralOptions_Option1
        '
        Me.OPT_GeneralOptions_Option1.Checked = True
        Me.OPT_GeneralOptions_Option1.Location = New System.Drawing.Point(24, 54)
        Me.OPT_GeneralOptions_Option1.Name = "OPT_GeneralOptions_Option1"
        Me.OPT_GeneralOptions_Option1.Size = New System.Drawing.Size(320, 22)
        '
        'OPT_GeneralOptions_Option2
        '
        Me.OPT_GeneralOptions_Option2.Location = New System.Drawing.Point(24, 80)
        Me.OPT_GeneralOptions_Option2.Name = "OPT_GeneralOptions_Option2"
        Me.OPT_GeneralOptions_Option2.Size = New System.Drawing.Size(320, 22)
        '
        'BTN_OK
        '
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(192, 114)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(75, 25)
        Me.BTN_OK.Text = "OK"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(273, 114)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        Me.BTN_Cancel.Text = "Cancel"
        '
        'General_RadioButtons_Form
        '
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(360, 150)
        Me.Controls.Add(Me.LBL_GeneralOptions)
        Me.Controls.Add(Me.OPT_GeneralOptions_Option1)
        Me.Controls.Add(Me.OPT_GeneralOptions_Option2)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "General_RadioButtons_Form"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_GeneralOptions As System.Windows.Forms.Label
    Friend WithEvents OPT_GeneralOptions_Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_GeneralOptions_Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
