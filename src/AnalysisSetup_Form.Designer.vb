<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.LST_Sections = New System.Windows.Forms.ListBox()
        Me.PNL_Section = New System.Windows.Forms.Panel()
        Me.LBL_NoPanel = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.PNL_Section.SuspendLayout()
        Me.SuspendLayout()
        '
        'LST_Sections
        '
        Me.LST_Sections.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.LST_Sections.IntegralHeight = False
        Me.LST_Sections.ItemHeight = 20
        Me.LST_Sections.Location = New System.Drawing.Point(8, 8)
        Me.LST_Sections.Name = "LST_Sections"
        Me.LST_Sections.Size = New System.Drawing.Size(340, 650)
        '
        'PNL_Section
        '
        Me.PNL_Section.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PNL_Section.Controls.Add(Me.LBL_NoPanel)
        Me.PNL_Section.Location = New System.Drawing.Point(356, 8)
        Me.PNL_Section.Name = "PNL_Section"
        Me.PNL_Section.Size = New System.Drawing.Size(776, 650)
        '
        'LBL_NoPanel
        '
        Me.LBL_NoPanel.AutoSize = True
        Me.LBL_NoPanel.Location = New System.Drawing.Point(12, 12)
        Me.LBL_NoPanel.Name = "LBL_NoPanel"
        Me.LBL_NoPanel.Text = "This program has no panel for this section; it keeps the settings of the model file."
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.Location = New System.Drawing.Point(970, 668)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(75, 25)
        Me.BTN_OK.Text = "OK"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(1055, 668)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        Me.BTN_Cancel.Text = "Cancel"
        '
        'AnalysisSetup_Form
        '
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(1140, 702)
        Me.Controls.Add(Me.LST_Sections)
        Me.Controls.Add(Me.PNL_Section)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AnalysisSetup_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Analysis Setup"
        Me.PNL_Section.ResumeLayout(False)
        Me.PNL_Section.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LST_Sections As System.Windows.Forms.ListBox
    Friend WithEvents PNL_Section As System.Windows.Forms.Panel
    Friend WithEvents LBL_NoPanel As System.Windows.Forms.Label
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
