<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GraphTabber_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.PNL_Choose = New System.Windows.Forms.Panel()
        Me.OPT_PFAGraph = New System.Windows.Forms.RadioButton()
        Me.FRM_PFA = New System.Windows.Forms.GroupBox()
        Me.LST_Stations = New System.Windows.Forms.CheckedListBox()
        Me.LBL_PressureUnits = New System.Windows.Forms.Label()
        Me.CMB_PressureUnits = New System.Windows.Forms.ComboBox()
        Me.LBL_FlowUnits = New System.Windows.Forms.Label()
        Me.CMB_FlowUnits = New System.Windows.Forms.ComboBox()
        Me.OPT_ForceGraph = New System.Windows.Forms.RadioButton()
        Me.FRM_Force = New System.Windows.Forms.GroupBox()
        Me.LST_ForceSets = New System.Windows.Forms.CheckedListBox()
        Me.LBL_ForceUnits = New System.Windows.Forms.Label()
        Me.CMB_ForceUnits = New System.Windows.Forms.ComboBox()
        Me.CHK_Momentum = New System.Windows.Forms.CheckBox()
        Me.CHK_Friction = New System.Windows.Forms.CheckBox()
        Me.BTN_Draw = New System.Windows.Forms.Button()
        Me.LBL_GraphName = New System.Windows.Forms.Label()
        Me.TXT_GraphName = New System.Windows.Forms.TextBox()
        Me.BTN_AddToList = New System.Windows.Forms.Button()
        Me.PIC_Graph = New System.Windows.Forms.PictureBox()
        Me.PNL_Choose.SuspendLayout()
        Me.FRM_PFA.SuspendLayout()
        Me.FRM_Force.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNL_Choose
        '
        Me.PNL_Choose.AutoScroll = True
        Me.PNL_Choose.Controls.Add(Me.OPT_PFAGraph)
        Me.PNL_Choose.Controls.Add(Me.FRM_PFA)
        Me.PNL_Choose.Controls.Add(Me.OPT_ForceGraph)
        Me.PNL_Choose.Controls.Add(Me.FRM_Force)
        Me.PNL_Choose.Controls.Add(Me.BTN_Draw)
        Me.PNL_Choose.Controls.Add(Me.LBL_GraphName)
        Me.PNL_Choose.Controls.Add(Me.TXT_GraphName)
        Me.PNL_Choose.Controls.Add(Me.BTN_AddToList)
        Me.PNL_Choose.Dock = System.Windows.Forms.DockStyle.Left
        Me.PNL_Choose.Name = "PNL_Choose"
        Me.PNL_Choose.Size = New System.Drawing.Size(262, 590)
        '
        'OPT_PFAGraph
        '
        Me.OPT_PFAGraph.AutoSize = True
        Me.OPT_PFAGraph.Checked = True
        Me.OPT_PFAGraph.Location = New System.Drawing.Point(10, 8)
        Me.OPT_PFAGraph.Name = "OPT_PFAGraph"
        Me.OPT_PFAGraph.Text = "Pressure frequency response"
        '
        'FRM_PFA
        '
        Me.FRM_PFA.Controls.Add(Me.LST_Stations)
        Me.FRM_PFA.Controls.Add(Me.LBL_PressureUnits)
        Me.FRM_PFA.Controls.Add(Me.CMB_PressureUnits)
        Me.FRM_PFA.Controls.Add(Me.LBL_FlowUnits)
        Me.FRM_PFA.Controls.Add(Me.CMB_FlowUnits)
        Me.FRM_PFA.Location = New System.Drawing.Point(8, 32)
        Me.FRM_PFA.Name = "FRM_PFA"
        Me.FRM_PFA.Size = New System.Drawing.Size(244, 220)
        Me.FRM_PFA.Text = "Pipe stations"
        '
        'LST_Stations
        '
        Me.LST_Stations.CheckOnClick = True
        Me.LST_Stations.IntegralHeight = False
        Me.LST_Stations.Location = New System.Drawing.Point(8, 20)
        Me.LST_Stations.Name = "LST_Stations"
        Me.LST_Stations.Size = New System.Drawing.Size(228, 130)
        '
        'LBL_PressureUnits
        '
        Me.LBL_PressureUnits.AutoSize = True
        Me.LBL_PressureUnits.Location = New System.Drawing.Point(8, 161)
        Me.LBL_PressureUnits.Name = "LBL_PressureUnits"
        Me.LBL_PressureUnits.Text = "Pressure units"
        '
        'CMB_PressureUnits
        '
        Me.CMB_PressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PressureUnits.Location = New System.Drawing.Point(126, 158)
        Me.CMB_PressureUnits.Name = "CMB_PressureUnits"
        Me.CMB_PressureUnits.Size = New System.Drawing.Size(110, 21)
        '
        'LBL_FlowUnits
        '
        Me.LBL_FlowUnits.AutoSize = True
        Me.LBL_FlowUnits.Location = New System.Drawing.Point(8, 191)
        Me.LBL_FlowUnits.Name = "LBL_FlowUnits"
        Me.LBL_FlowUnits.Text = "Over flow at pulse in"
        '
        'CMB_FlowUnits
        '
        Me.CMB_FlowUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_FlowUnits.Location = New System.Drawing.Point(126, 188)
        Me.CMB_FlowUnits.Name = "CMB_FlowUnits"
        Me.CMB_FlowUnits.Size = New System.Drawing.Size(110, 21)
        '
        'OPT_ForceGraph
        '
        Me.OPT_ForceGraph.AutoSize = True
        Me.OPT_ForceGraph.Location = New System.Drawing.Point(10, 262)
        Me.OPT_ForceGraph.Name = "OPT_ForceGraph"
        Me.OPT_ForceGraph.Text = "Force vs frequency"
        '
        'FRM_Force
        '
        Me.FRM_Force.Controls.Add(Me.LST_ForceSets)
        Me.FRM_Force.Controls.Add(Me.LBL_ForceUnits)
        Me.FRM_Force.Controls.Add(Me.CMB_ForceUnits)
        Me.FRM_Force.Controls.Add(Me.CHK_Momentum)
        Me.FRM_Force.Controls.Add(Me.CHK_Friction)
        Me.FRM_Force.Enabled = False
        Me.FRM_Force.Location = New System.Drawing.Point(8, 286)
        Me.FRM_Force.Name = "FRM_Force"
        Me.FRM_Force.Size = New System.Drawing.Size(244, 168)
        Me.FRM_Force.Text = "Force sets"
        '
        'LST_ForceSets
        '
        Me.LST_ForceSets.CheckOnClick = True
        Me.LST_ForceSets.IntegralHeight = False
        Me.LST_ForceSets.Location = New System.Drawing.Point(8, 20)
        Me.LST_ForceSets.Name = "LST_ForceSets"
        Me.LST_ForceSets.Size = New System.Drawing.Size(228, 60)
        '
        'LBL_ForceUnits
        '
        Me.LBL_ForceUnits.AutoSize = True
        Me.LBL_ForceUnits.Location = New System.Drawing.Point(8, 91)
        Me.LBL_ForceUnits.Name = "LBL_ForceUnits"
        Me.LBL_ForceUnits.Text = "Force units"
        '
        'CMB_ForceUnits
        '
        Me.CMB_ForceUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ForceUnits.Location = New System.Drawing.Point(126, 88)
        Me.CMB_ForceUnits.Name = "CMB_ForceUnits"
        Me.CMB_ForceUnits.Size = New System.Drawing.Size(110, 21)
        '
        'CHK_Momentum
        '
        Me.CHK_Momentum.AutoSize = True
        Me.CHK_Momentum.Checked = True
        Me.CHK_Momentum.Location = New System.Drawing.Point(10, 116)
        Me.CHK_Momentum.Name = "CHK_Momentum"
        Me.CHK_Momentum.Text = "Include momentum"
        '
        'CHK_Friction
        '
        Me.CHK_Friction.AutoSize = True
        Me.CHK_Friction.Checked = True
        Me.CHK_Friction.Location = New System.Drawing.Point(10, 140)
        Me.CHK_Friction.Name = "CHK_Friction"
        Me.CHK_Friction.Text = "Include friction"
        '
        'BTN_Draw
        '
        Me.BTN_Draw.Location = New System.Drawing.Point(8, 464)
        Me.BTN_Draw.Name = "BTN_Draw"
        Me.BTN_Draw.Size = New System.Drawing.Size(244, 28)
        Me.BTN_Draw.Text = "Show Graph"
        '
        'LBL_GraphName
        '
        Me.LBL_GraphName.AutoSize = True
        Me.LBL_GraphName.Location = New System.Drawing.Point(8, 504)
        Me.LBL_GraphName.Name = "LBL_GraphName"
        Me.LBL_GraphName.Text = "Graph name"
        '
        'TXT_GraphName
        '
        Me.TXT_GraphName.Location = New System.Drawing.Point(8, 522)
        Me.TXT_GraphName.Name = "TXT_GraphName"
        Me.TXT_GraphName.Size = New System.Drawing.Size(244, 20)
        '
        'BTN_AddToList
        '
        Me.BTN_AddToList.Location = New System.Drawing.Point(8, 550)
        Me.BTN_AddToList.Name = "BTN_AddToList"
        Me.BTN_AddToList.Size = New System.Drawing.Size(244, 28)
        Me.BTN_AddToList.Text = "Add to Graph List"
        '
        'PIC_Graph
        '
        Me.PIC_Graph.BackColor = System.Drawing.Color.White
        Me.PIC_Graph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Graph.Name = "PIC_Graph"
        '
        'GraphTabber_Form
        '
        Me.ClientSize = New System.Drawing.Size(780, 590)
        Me.Controls.Add(Me.PIC_Graph)
        Me.Controls.Add(Me.PNL_Choose)
        Me.Name = "GraphTabber_Form"
        Me.Text = "Graph Results"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.FRM_PFA.ResumeLayout(False)
        Me.FRM_PFA.PerformLayout()
        Me.FRM_Force.ResumeLayout(False)
        Me.FRM_Force.PerformLayout()
        Me.PNL_Choose.ResumeLayout(False)
        Me.PNL_Choose.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents PNL_Choose As System.Windows.Forms.Panel
    Friend WithEvents OPT_PFAGraph As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_PFA As System.Windows.Forms.GroupBox
    Friend WithEvents LST_Stations As System.Windows.Forms.CheckedListBox
    Friend WithEvents LBL_PressureUnits As System.Windows.Forms.Label
    Friend WithEvents CMB_PressureUnits As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_FlowUnits As System.Windows.Forms.Label
    Friend WithEvents CMB_FlowUnits As System.Windows.Forms.ComboBox
    Friend WithEvents OPT_ForceGraph As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_Force As System.Windows.Forms.GroupBox
    Friend WithEvents LST_ForceSets As System.Windows.Forms.CheckedListBox
    Friend WithEvents LBL_ForceUnits As System.Windows.Forms.Label
    Friend WithEvents CMB_ForceUnits As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_Momentum As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Friction As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_Draw As System.Windows.Forms.Button
    Friend WithEvents LBL_GraphName As System.Windows.Forms.Label
    Friend WithEvents TXT_GraphName As System.Windows.Forms.TextBox
    Friend WithEvents BTN_AddToList As System.Windows.Forms.Button
    Friend WithEvents PIC_Graph As System.Windows.Forms.PictureBox
End Class
