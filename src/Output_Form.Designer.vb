<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Output_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.TAB_Output = New System.Windows.Forms.TabControl()
        Me.TAB_General = New System.Windows.Forms.TabPage()
        Me.TAB_Pipes = New System.Windows.Forms.TabPage()
        Me.TAB_Junctions = New System.Windows.Forms.TabPage()
        Me.TAB_PipeTransient = New System.Windows.Forms.TabPage()
        Me.TAB_JctTransient = New System.Windows.Forms.TabPage()
        Me.TAB_PipeInternal = New System.Windows.Forms.TabPage()
        Me.TAB_MaxMin = New System.Windows.Forms.TabPage()
        Me.TAB_ForceSets = New System.Windows.Forms.TabPage()
        Me.LST_GeneralOutput = New System.Windows.Forms.ListBox()
        Me.GRD_Pipe = New CodeBase.AFTGrid()
        Me.GRD_Jct = New CodeBase.AFTGrid()
        Me.GRD_PipeTransient = New CodeBase.AFTGrid()
        Me.GRD_JctTransient = New CodeBase.AFTGrid()
        Me.GRD_PipeInternal = New CodeBase.AFTGrid()
        Me.GRD_PipeMaxMin = New CodeBase.AFTGrid()
        Me.GRD_ForceSummary = New CodeBase.AFTGrid()
        Me.LBL_TransientStation = New System.Windows.Forms.Label()
        Me.CMB_TransientStation = New CodeBase.RENVEVIAComboBox()
        Me.LBL_TransientJct = New System.Windows.Forms.Label()
        Me.CMB_TransientJct = New CodeBase.RENVEVIAComboBox()
        Me.LBL_InternalPipe = New System.Windows.Forms.Label()
        Me.CMB_InternalPipe = New CodeBase.RENVEVIAComboBox()
        Me.LBL_InternalTime = New System.Windows.Forms.Label()
        Me.CMB_InternalTime = New CodeBase.RENVEVIAComboBox()
        Me.MNU_GridContext = New System.Windows.Forms.ContextMenuStrip()
        Me.MNU_AddToExcelExport = New System.Windows.Forms.ToolStripMenuItem("Add to Excel Export Manager")
        Me.TAB_Output.SuspendLayout()
        Me.SuspendLayout()
        '
        'TAB_Output
        '
        Me.TAB_Output.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_Output.Name = "TAB_Output"
        Me.TAB_Output.TabPages.Add(Me.TAB_General)
        Me.TAB_Output.TabPages.Add(Me.TAB_Pipes)
        Me.TAB_Output.TabPages.Add(Me.TAB_Junctions)
        Me.TAB_Output.TabPages.Add(Me.TAB_PipeTransient)
        Me.TAB_Output.TabPages.Add(Me.TAB_JctTransient)
        Me.TAB_Output.TabPages.Add(Me.TAB_PipeInternal)
        Me.TAB_Output.TabPages.Add(Me.TAB_MaxMin)
        Me.TAB_Output.TabPages.Add(Me.TAB_ForceSets)
        Me.TAB_General.Name = "TAB_General"
        Me.TAB_General.Text = "General"
        Me.TAB_Pipes.Name = "TAB_Pipes"
        Me.TAB_Pipes.Text = "Pipes"
        Me.TAB_Junctions.Name = "TAB_Junctions"
        Me.TAB_Junctions.Text = "Junctions"
        Me.TAB_PipeTransient.Name = "TAB_PipeTransient"
        Me.TAB_PipeTransient.Text = "Pipe Transient"
        Me.TAB_JctTransient.Name = "TAB_JctTransient"
        Me.TAB_JctTransient.Text = "Junction Transient"
        Me.TAB_PipeInternal.Name = "TAB_PipeInternal"
        Me.TAB_PipeInternal.Text = "Pipe Internal"
        Me.TAB_MaxMin.Name = "TAB_MaxMin"
        Me.TAB_MaxMin.Text = "Pipe Max/Min"
        Me.TAB_ForceSets.Name = "TAB_ForceSets"
        Me.TAB_ForceSets.Text = "Force Sets"
        '
        'LST_GeneralOutput
        '
        Me.LST_GeneralOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GeneralOutput.HorizontalScrollbar = True
        Me.LST_GeneralOutput.IntegralHeight = False
        Me.LST_GeneralOutput.Name = "LST_GeneralOutput"
        Me.TAB_General.Controls.Add(Me.LST_GeneralOutput)
        '
        'LBL_TransientStation, CMB_TransientStation
        '
        Me.LBL_TransientStation.AutoSize = True
        Me.LBL_TransientStation.Location = New System.Drawing.Point(8, 11)
        Me.LBL_TransientStation.Name = "LBL_TransientStation"
        Me.LBL_TransientStation.Text = "Station:"
        Me.CMB_TransientStation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TransientStation.Location = New System.Drawing.Point(70, 8)
        Me.CMB_TransientStation.Name = "CMB_TransientStation"
        Me.CMB_TransientStation.Size = New System.Drawing.Size(200, 21)
        Me.TAB_PipeTransient.Controls.Add(Me.LBL_TransientStation)
        Me.TAB_PipeTransient.Controls.Add(Me.CMB_TransientStation)
        '
        'LBL_TransientJct, CMB_TransientJct
        '
        Me.LBL_TransientJct.AutoSize = True
        Me.LBL_TransientJct.Location = New System.Drawing.Point(8, 11)
        Me.LBL_TransientJct.Name = "LBL_TransientJct"
        Me.LBL_TransientJct.Text = "Junction:"
        Me.CMB_TransientJct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TransientJct.Location = New System.Drawing.Point(70, 8)
        Me.CMB_TransientJct.Name = "CMB_TransientJct"
        Me.CMB_TransientJct.Size = New System.Drawing.Size(200, 21)
        Me.TAB_JctTransient.Controls.Add(Me.LBL_TransientJct)
        Me.TAB_JctTransient.Controls.Add(Me.CMB_TransientJct)
        '
        'LBL_InternalPipe, CMB_InternalPipe
        '
        Me.LBL_InternalPipe.AutoSize = True
        Me.LBL_InternalPipe.Location = New System.Drawing.Point(8, 11)
        Me.LBL_InternalPipe.Name = "LBL_InternalPipe"
        Me.LBL_InternalPipe.Text = "Pipe:"
        Me.CMB_InternalPipe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_InternalPipe.Location = New System.Drawing.Point(70, 8)
        Me.CMB_InternalPipe.Name = "CMB_InternalPipe"
        Me.CMB_InternalPipe.Size = New System.Drawing.Size(200, 21)
        Me.TAB_PipeInternal.Controls.Add(Me.LBL_InternalPipe)
        Me.TAB_PipeInternal.Controls.Add(Me.CMB_InternalPipe)
        '
        'LBL_InternalTime, CMB_InternalTime
        '
        Me.LBL_InternalTime.AutoSize = True
        Me.LBL_InternalTime.Location = New System.Drawing.Point(300, 11)
        Me.LBL_InternalTime.Name = "LBL_InternalTime"
        Me.LBL_InternalTime.Text = "Time:"
        Me.CMB_InternalTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_InternalTime.Location = New System.Drawing.Point(362, 8)
        Me.CMB_InternalTime.Name = "CMB_InternalTime"
        Me.CMB_InternalTime.Size = New System.Drawing.Size(200, 21)
        Me.TAB_PipeInternal.Controls.Add(Me.LBL_InternalTime)
        Me.TAB_PipeInternal.Controls.Add(Me.CMB_InternalTime)
        '
        'GRD_Pipe
        '
        Me.GRD_Pipe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_Pipe.Name = "GRD_Pipe"
        Me.GRD_Pipe.ReadOnly = True
        Me.GRD_Pipe.ContextMenuStrip = Me.MNU_GridContext
        Me.GRD_Pipe.Tag = GridTagPipe
        Me.TAB_Pipes.Controls.Add(Me.GRD_Pipe)
        '
        'GRD_Jct
        '
        Me.GRD_Jct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_Jct.Name = "GRD_Jct"
        Me.GRD_Jct.ReadOnly = True
        Me.GRD_Jct.ContextMenuStrip = Me.MNU_GridContext
        Me.GRD_Jct.Tag = GridTagJct
        Me.TAB_Junctions.Controls.Add(Me.GRD_Jct)
        '
        'GRD_PipeTransient
        '
        Me.GRD_PipeTransient.Anchor = CType(15, System.Windows.Forms.AnchorStyles)
        Me.GRD_PipeTransient.Location = New System.Drawing.Point(0, 38)
        Me.GRD_PipeTransient.Size = New System.Drawing.Size(892, 456)
        Me.GRD_PipeTransient.Name = "GRD_PipeTransient"
        Me.GRD_PipeTransient.ReadOnly = True
        Me.GRD_PipeTransient.ContextMenuStrip = Me.MNU_GridContext
        Me.GRD_PipeTransient.Tag = GridTagPipeTransient
        Me.TAB_PipeTransient.Controls.Add(Me.GRD_PipeTransient)
        '
        'GRD_JctTransient
        '
        Me.GRD_JctTransient.Anchor = CType(15, System.Windows.Forms.AnchorStyles)
        Me.GRD_JctTransient.Location = New System.Drawing.Point(0, 38)
        Me.GRD_JctTransient.Size = New System.Drawing.Size(892, 456)
        Me.GRD_JctTransient.Name = "GRD_JctTransient"
        Me.GRD_JctTransient.ReadOnly = True
        Me.GRD_JctTransient.ContextMenuStrip = Me.MNU_GridContext
        Me.GRD_JctTransient.Tag = GridTagJctTransient
        Me.TAB_JctTransient.Controls.Add(Me.GRD_JctTransient)
        '
        'GRD_PipeInternal
        '
        Me.GRD_PipeInternal.Anchor = CType(15, System.Windows.Forms.AnchorStyles)
        Me.GRD_PipeInternal.Location = New System.Drawing.Point(0, 38)
        Me.GRD_PipeInternal.Size = New System.Drawing.Size(892, 456)
        Me.GRD_PipeInternal.Name = "GRD_PipeInternal"
        Me.GRD_PipeInternal.ReadOnly = True
        Me.GRD_PipeInternal.ContextMenuStrip = Me.MNU_GridContext
        Me.GRD_PipeInternal.Tag = GridTagPipeInternal
        Me.TAB_PipeInternal.Controls.Add(Me.GRD_PipeInternal)
        '
        'GRD_PipeMaxMin
        '
        Me.GRD_PipeMaxMin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_PipeMaxMin.Name = "GRD_PipeMaxMin"
        Me.GRD_PipeMaxMin.ReadOnly = True
        Me.GRD_PipeMaxMin.ContextMenuStrip = Me.MNU_GridContext
        Me.GRD_PipeMaxMin.Tag = GridTagPipeMaxMinSummary
        Me.TAB_MaxMin.Controls.Add(Me.GRD_PipeMaxMin)
        '
        'GRD_ForceSummary
        '
        Me.GRD_ForceSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_ForceSummary.Name = "GRD_ForceSummary"
        Me.GRD_ForceSummary.ReadOnly = True
        Me.GRD_ForceSummary.ContextMenuStrip = Me.MNU_GridContext
        Me.GRD_ForceSummary.Tag = GridTagForceSummary
        Me.TAB_ForceSets.Controls.Add(Me.GRD_ForceSummary)
        '
        'MNU_GridContext
        '
        Me.MNU_GridContext.Items.Add(Me.MNU_AddToExcelExport)
        Me.MNU_GridContext.Name = "MNU_GridContext"
        '
        'Output_Form
        '
        Me.ClientSize = New System.Drawing.Size(900, 520)
        Me.Controls.Add(Me.TAB_Output)
        Me.Name = "Output_Form"
        Me.Text = "Output"
        Me.TAB_Output.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents TAB_Output As System.Windows.Forms.TabControl
    Friend WithEvents TAB_General As System.Windows.Forms.TabPage
    Friend WithEvents TAB_Pipes As System.Windows.Forms.TabPage
    Friend WithEvents TAB_Junctions As System.Windows.Forms.TabPage
    Friend WithEvents TAB_PipeTransient As System.Windows.Forms.TabPage
    Friend WithEvents TAB_JctTransient As System.Windows.Forms.TabPage
    Friend WithEvents TAB_PipeInternal As System.Windows.Forms.TabPage
    Friend WithEvents TAB_MaxMin As System.Windows.Forms.TabPage
    Friend WithEvents TAB_ForceSets As System.Windows.Forms.TabPage
    Friend WithEvents LST_GeneralOutput As System.Windows.Forms.ListBox
    Friend WithEvents GRD_Pipe As CodeBase.AFTGrid
    Friend WithEvents GRD_Jct As CodeBase.AFTGrid
    Friend WithEvents GRD_PipeTransient As CodeBase.AFTGrid
    Friend WithEvents GRD_JctTransient As CodeBase.AFTGrid
    Friend WithEvents GRD_PipeInternal As CodeBase.AFTGrid
    Friend WithEvents GRD_PipeMaxMin As CodeBase.AFTGrid
    Friend WithEvents GRD_ForceSummary As CodeBase.AFTGrid
    Friend WithEvents LBL_TransientStation As System.Windows.Forms.Label
    Friend WithEvents CMB_TransientStation As CodeBase.RENVEVIAComboBox
    Friend WithEvents LBL_TransientJct As System.Windows.Forms.Label
    Friend WithEvents CMB_TransientJct As CodeBase.RENVEVIAComboBox
    Friend WithEvents LBL_InternalPipe As System.Windows.Forms.Label
    Friend WithEvents CMB_InternalPipe As CodeBase.RENVEVIAComboBox
    Friend WithEvents LBL_InternalTime As System.Windows.Forms.Label
    Friend WithEvents CMB_InternalTime As CodeBase.RENVEVIAComboBox
    Friend WithEvents MNU_GridContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MNU_AddToExcelExport As System.Windows.Forms.ToolStripMenuItem
End Class
