<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class General_Info_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.LBL_Header = New System.Windows.Forms.Label()
        Me.LST_Info = New System.Windows.Forms.ListBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.LBL_Header.Location = New System.Drawing.Point(12, 9)
        Me.LBL_Header.Size = New System.Drawing.Size(560, 20)
        Me.LBL_Header.Name = "LBL_Header"
        Me.LST_Info.Anchor = CType(15, System.Windows.Forms.AnchorStyles)
        Me.LST_Info.HorizontalScrollbar = True
        Me.LST_Info.Location = New System.Drawing.Point(12, 32)
        Me.LST_Info.Size = New System.Drawing.Size(560, 280)
        Me.LST_Info.Name = "LST_Info"
        Me.BTN_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(497, 324)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "OK"
        Me.BTN_Help.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_Help.Location = New System.Drawing.Point(12, 324)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.Text = "Help"
        Me.AcceptButton = Me.BTN_OK
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.LBL_Header)
        Me.Controls.Add(Me.LST_Info)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Help)
        Me.Name = "General_Info_Form"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Header As System.Windows.Forms.Label
    Friend WithEvents LST_Info As System.Windows.Forms.ListBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Help As System.Windows.Forms.Button
End Class
