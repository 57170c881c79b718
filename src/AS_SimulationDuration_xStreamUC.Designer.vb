<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_SimulationDuration_xStreamUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FRM_SimulationMode = New System.Windows.Forms.GroupBox()
        Me.LBL_SimModeDescription = New System.Windows.Forms.Label()
        Me.OPT_SimMode_Transient = New System.Windows.Forms.RadioButton()
        Me.OPT_SimMode_ArrowSteady = New System.Windows.Forms.RadioButton()
        Me.FRM_SimulationTime = New System.Windows.Forms.GroupBox()
        Me.TXT_DesignAlertMaxTime = New System.Windows.Forms.TextBox()
        Me.CMB_DesignAlertMaxTimeUnits = New RENVEVIAUnitComboBox()
        Me.LBL_DesignAlertMaxTime = New System.Windows.Forms.Label()
        Me.CMB_DesignAlertName = New RENVEVIAComboBox()
        Me.LBL_DesignAlertName = New System.Windows.Forms.Label()
        Me.OPT_EndOnDesignAlert = New System.Windows.Forms.RadioButton()
        Me.TXT_EventMaxTime = New System.Windows.Forms.TextBox()
        Me.CMB_EventMaxTimeUnits = New RENVEVIAUnitComboBox()
        Me.LBL_EventMaxTime = New System.Windows.Forms.Label()
        Me.CMB_EventName = New RENVEVIAComboBox()
        Me.LBL_EventName = New System.Windows.Forms.Label()
        Me.OPT_EndOnEvent = New System.Windows.Forms.RadioButton()
        Me.OPT_EndOnTime = New System.Windows.Forms.RadioButton()
        Me.PIC_Undefined = New System.Windows.Forms.PictureBox()
        Me.TXT_StartTime = New System.Windows.Forms.TextBox()
        Me.TXT_StopTime = New System.Windows.Forms.TextBox()
        Me.CMB_TimeUnits = New RENVEVIAUnitComboBox()
        Me.LBL_StartTime = New System.Windows.Forms.Label()
        Me.LBL_StopTime = New System.Windows.Forms.Label()
        Me.FRM_SimulationMode.SuspendLayout()
        Me.FRM_SimulationTime.SuspendLayout()
        CType(Me.PIC_Undefined, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FRM_SimulationMode
        '
        Me.FRM_SimulationMode.Controls.Add(Me.LBL_SimModeDescription)
        Me.FRM_SimulationMode.Controls.Add(Me.OPT_SimMode_Transient)
        Me.FRM_SimulationMode.Controls.Add(Me.OPT_SimMode_ArrowSteady)
        Me.FRM_SimulationMode.Location = New System.Drawing.Point(16, 4)
        Me.FRM_SimulationMode.Name = "FRM_SimulationMode"
        Me.FRM_SimulationMode.Size = New System.Drawing.Size(534, 94)
        Me.FRM_SimulationMode.TabIndex = 6
        Me.FRM_SimulationMode.TabStop = False
        Me.FRM_SimulationMode.Text = "Time Simulation"
        '
        'LBL_SimModeDescription
        '
        Me.LBL_SimModeDescription.ForeColor = System.Drawing.Color.Blue
        Me.LBL_SimModeDescription.Location = New System.Drawing.Point(11, 42)
        Me.LBL_SimModeDescription.Name = "LBL_SimModeDescription"
        Me.LBL_SimModeDescription.Size = New System.Drawing.Size(517, 43)
        Me.LBL_SimModeDescription.TabIndex = 24
        Me.LBL_SimModeDescription.Text = "Description"
        '
        'OPT_SimMode_Transient
        '
        Me.OPT_SimMode_Transient.AutoSize = True
        Me.OPT_SimMode_Transient.Location = New System.Drawing.Point(140, 19)
        Me.OPT_SimMode_Transient.Name = "OPT_SimMode_Transient"
        Me.OPT_SimMode_Transient.Size = New System.Drawing.Size(69, 17)
        Me.OPT_SimMode_Transient.TabIndex = 23
        Me.OPT_SimMode_Transient.TabStop = True
        Me.OPT_SimMode_Transient.Text = "Transient"
        Me.OPT_SimMode_Transient.UseVisualStyleBackColor = True
        '
        'OPT_SimMode_ArrowSteady
        '
        Me.OPT_SimMode_ArrowSteady.AutoSize = True
        Me.OPT_SimMode_ArrowSteady.Location = New System.Drawing.Point(14, 19)
        Me.OPT_SimMode_ArrowSteady.Name = "OPT_SimMode_ArrowSteady"
        Me.OPT_SimMode_ArrowSteady.Size = New System.Drawing.Size(97, 17)
        Me.OPT_SimMode_ArrowSteady.TabIndex = 0
        Me.OPT_SimMode_ArrowSteady.TabStop = True
        Me.OPT_SimMode_ArrowSteady.Text = "Arrow™ Steady"
        Me.OPT_SimMode_ArrowSteady.UseVisualStyleBackColor = True
        '
        'FRM_SimulationTime
        '
        Me.FRM_SimulationTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SimulationTime.Controls.Add(Me.TXT_DesignAlertMaxTime)
        Me.FRM_SimulationTime.Controls.Add(Me.CMB_DesignAlertMaxTimeUnits)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_DesignAlertMaxTime)
        Me.FRM_SimulationTime.Controls.Add(Me.CMB_DesignAlertName)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_DesignAlertName)
        Me.FRM_SimulationTime.Controls.Add(Me.OPT_EndOnDesignAlert)
        Me.FRM_SimulationTime.Controls.Add(Me.TXT_EventMaxTime)
        Me.FRM_SimulationTime.Controls.Add(Me.CMB_EventMaxTimeUnits)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_EventMaxTime)
        Me.FRM_SimulationTime.Controls.Add(Me.CMB_EventName)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_EventName)
        Me.FRM_SimulationTime.Controls.Add(Me.OPT_EndOnEvent)
        Me.FRM_SimulationTime.Controls.Add(Me.OPT_EndOnTime)
        Me.FRM_SimulationTime.Controls.Add(Me.PIC_Undefined)
        Me.FRM_SimulationTime.Controls.Add(Me.TXT_StartTime)
        Me.FRM_SimulationTime.Controls.Add(Me.TXT_StopTime)
        Me.FRM_SimulationTime.Controls.Add(Me.CMB_TimeUnits)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_StartTime)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_StopTime)
        Me.FRM_SimulationTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SimulationTime.Location = New System.Drawing.Point(16, 104)
        Me.FRM_SimulationTime.Name = "FRM_SimulationTime"
        Me.FRM_SimulationTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SimulationTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SimulationTime.Size = New System.Drawing.Size(528, 250)
        Me.FRM_SimulationTime.TabIndex = 7
        Me.FRM_SimulationTime.TabStop = False
        Me.FRM_SimulationTime.Text = "Simulation Duration"
        '
        'TXT_DesignAlertMaxTime
        '
        Me.TXT_DesignAlertMaxTime.AcceptsReturn = True
        Me.TXT_DesignAlertMaxTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesignAlertMaxTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DesignAlertMaxTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DesignAlertMaxTime.Location = New System.Drawing.Point(118, 215)
        Me.TXT_DesignAlertMaxTime.MaxLength = 0
        Me.TXT_DesignAlertMaxTime.Name = "TXT_DesignAlertMaxTime"
        Me.TXT_DesignAlertMaxTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DesignAlertMaxTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_DesignAlertMaxTime.TabIndex = 20
        '
        'CMB_DesignAlertMaxTimeUnits
        '
        Me.CMB_DesignAlertMaxTimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_DesignAlertMaxTimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_DesignAlertMaxTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DesignAlertMaxTimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_DesignAlertMaxTimeUnits.Location = New System.Drawing.Point(186, 215)
        Me.CMB_DesignAlertMaxTimeUnits.Name = "CMB_DesignAlertMaxTimeUnits"
        Me.CMB_DesignAlertMaxTimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_DesignAlertMaxTimeUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_DesignAlertMaxTimeUnits.TabIndex = 21
        '
        'LBL_DesignAlertMaxTime
        '
        Me.LBL_DesignAlertMaxTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DesignAlertMaxTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DesignAlertMaxTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DesignAlertMaxTime.Location = New System.Drawing.Point(34, 217)
        Me.LBL_DesignAlertMaxTime.Name = "LBL_DesignAlertMaxTime"
        Me.LBL_DesignAlertMaxTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DesignAlertMaxTime.Size = New System.Drawing.Size(86, 13)
        Me.LBL_DesignAlertMaxTime.TabIndex = 19
        Me.LBL_DesignAlertMaxTime.Text = "Maximum Time:"
        '
        'CMB_DesignAlertName
        '
        Me.CMB_DesignAlertName.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_DesignAlertName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_DesignAlertName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DesignAlertName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_DesignAlertName.Location = New System.Drawing.Point(118, 188)
        Me.CMB_DesignAlertName.Name = "CMB_DesignAlertName"
        Me.CMB_DesignAlertName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_DesignAlertName.Size = New System.Drawing.Size(294, 21)
        Me.CMB_DesignAlertName.TabIndex = 18
        '
        'LBL_DesignAlertName
        '
        Me.LBL_DesignAlertName.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DesignAlertName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DesignAlertName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DesignAlertName.Location = New System.Drawing.Point(34, 191)
        Me.LBL_DesignAlertName.Name = "LBL_DesignAlertName"
        Me.LBL_DesignAlertName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DesignAlertName.Size = New System.Drawing.Size(70, 13)
        Me.LBL_DesignAlertName.TabIndex = 17
        Me.LBL_DesignAlertName.Text = "Alert Name:"
        '
        'OPT_EndOnDesignAlert
        '
        Me.OPT_EndOnDesignAlert.AutoSize = True
        Me.OPT_EndOnDesignAlert.Location = New System.Drawing.Point(12, 168)
        Me.OPT_EndOnDesignAlert.Name = "OPT_EndOnDesignAlert"
        Me.OPT_EndOnDesignAlert.Size = New System.Drawing.Size(212, 17)
        Me.OPT_EndOnDesignAlert.TabIndex = 16
        Me.OPT_EndOnDesignAlert.TabStop = True
        Me.OPT_EndOnDesignAlert.Text = "End Simulation Based on a Design Alert"
        Me.OPT_EndOnDesignAlert.UseVisualStyleBackColor = True
        '
        'TXT_EventMaxTime
        '
        Me.TXT_EventMaxTime.AcceptsReturn = True
        Me.TXT_EventMaxTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EventMaxTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_EventMaxTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_EventMaxTime.Location = New System.Drawing.Point(118, 140)
        Me.TXT_EventMaxTime.MaxLength = 0
        Me.TXT_EventMaxTime.Name = "TXT_EventMaxTime"
        Me.TXT_EventMaxTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_EventMaxTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_EventMaxTime.TabIndex = 14
        '
        'CMB_EventMaxTimeUnits
        '
        Me.CMB_EventMaxTimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventMaxTimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventMaxTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventMaxTimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventMaxTimeUnits.Location = New System.Drawing.Point(186, 140)
        Me.CMB_EventMaxTimeUnits.Name = "CMB_EventMaxTimeUnits"
        Me.CMB_EventMaxTimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventMaxTimeUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_EventMaxTimeUnits.TabIndex = 15
        '
        'LBL_EventMaxTime
        '
        Me.LBL_EventMaxTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_EventMaxTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventMaxTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventMaxTime.Location = New System.Drawing.Point(34, 142)
        Me.LBL_EventMaxTime.Name = "LBL_EventMaxTime"
        Me.LBL_EventMaxTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventMaxTime.Size = New System.Drawing.Size(86, 13)
        Me.LBL_EventMaxTime.TabIndex = 13
        Me.LBL_EventMaxTime.Text = "Maximum Time:"
        '
        'CMB_EventName
        '
        Me.CMB_EventName.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventName.Location = New System.Drawing.Point(118, 113)
        Me.CMB_EventName.Name = "CMB_EventName"
        Me.CMB_EventName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventName.Size = New System.Drawing.Size(294, 21)
        Me.CMB_EventName.TabIndex = 12
        '
        'LBL_EventName
        '
        Me.LBL_EventName.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_EventName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventName.Location = New System.Drawing.Point(34, 116)
        Me.LBL_EventName.Name = "LBL_EventName"
        Me.LBL_EventName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventName.Size = New System.Drawing.Size(70, 13)
        Me.LBL_EventName.TabIndex = 11
        Me.LBL_EventName.Text = "Event Name:"
        '
        'OPT_EndOnEvent
        '
        Me.OPT_EndOnEvent.AutoSize = True
        Me.OPT_EndOnEvent.Location = New System.Drawing.Point(12, 93)
        Me.OPT_EndOnEvent.Name = "OPT_EndOnEvent"
        Me.OPT_EndOnEvent.Size = New System.Drawing.Size(189, 17)
        Me.OPT_EndOnEvent.TabIndex = 10
        Me.OPT_EndOnEvent.TabStop = True
        Me.OPT_EndOnEvent.Text = "End Simulation Based on an Event"
        Me.OPT_EndOnEvent.UseVisualStyleBackColor = True
        '
        'OPT_EndOnTime
        '
        Me.OPT_EndOnTime.AutoSize = True
        Me.OPT_EndOnTime.Location = New System.Drawing.Point(12, 21)
        Me.OPT_EndOnTime.Name = "OPT_EndOnTime"
        Me.OPT_EndOnTime.Size = New System.Drawing.Size(169, 17)
        Me.OPT_EndOnTime.TabIndex = 9
        Me.OPT_EndOnTime.TabStop = True
        Me.OPT_EndOnTime.Text = "End Simulation Based on Time"
        Me.OPT_EndOnTime.UseVisualStyleBackColor = True
        '
        'PIC_Undefined
        '
        Me.PIC_Undefined.Location = New System.Drawing.Point(444, 16)
        Me.PIC_Undefined.Name = "PIC_Undefined"
        Me.PIC_Undefined.Size = New System.Drawing.Size(16, 16)
        Me.PIC_Undefined.TabIndex = 4
        Me.PIC_Undefined.TabStop = False
        Me.PIC_Undefined.Visible = False
        '
        'TXT_StartTime
        '
        Me.TXT_StartTime.AcceptsReturn = True
        Me.TXT_StartTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StartTime.Location = New System.Drawing.Point(104, 44)
        Me.TXT_StartTime.MaxLength = 0
        Me.TXT_StartTime.Name = "TXT_StartTime"
        Me.TXT_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StartTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_StartTime.TabIndex = 1
        '
        'TXT_StopTime
        '
        Me.TXT_StopTime.AcceptsReturn = True
        Me.TXT_StopTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StopTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StopTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StopTime.Location = New System.Drawing.Point(104, 67)
        Me.TXT_StopTime.MaxLength = 0
        Me.TXT_StopTime.Name = "TXT_StopTime"
        Me.TXT_StopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StopTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_StopTime.TabIndex = 4
        '
        'CMB_TimeUnits
        '
        Me.CMB_TimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TimeUnits.Location = New System.Drawing.Point(172, 44)
        Me.CMB_TimeUnits.Name = "CMB_TimeUnits"
        Me.CMB_TimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TimeUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_TimeUnits.TabIndex = 2
        '
        'LBL_StartTime
        '
        Me.LBL_StartTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_StartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_StartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_StartTime.Location = New System.Drawing.Point(34, 46)
        Me.LBL_StartTime.Name = "LBL_StartTime"
        Me.LBL_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_StartTime.Size = New System.Drawing.Size(70, 13)
        Me.LBL_StartTime.TabIndex = 0
        Me.LBL_StartTime.Text = "&Start Time:"
        '
        'LBL_StopTime
        '
        Me.LBL_StopTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_StopTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_StopTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_StopTime.Location = New System.Drawing.Point(34, 69)
        Me.LBL_StopTime.Name = "LBL_StopTime"
        Me.LBL_StopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_StopTime.Size = New System.Drawing.Size(70, 13)
        Me.LBL_StopTime.TabIndex = 3
        Me.LBL_StopTime.Text = "Stop Tim&e:"
        '
        'AS_SimulationDuration_xStreamUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FRM_SimulationTime)
        Me.Controls.Add(Me.FRM_SimulationMode)
        Me.MinimumSize = New System.Drawing.Size(280, 141)
        Me.Name = "AS_SimulationDuration_xStreamUC"
        Me.Size = New System.Drawing.Size(553, 368)
        Me.FRM_SimulationMode.ResumeLayout(False)
        Me.FRM_SimulationMode.PerformLayout()
        Me.FRM_SimulationTime.ResumeLayout(False)
        Me.FRM_SimulationTime.PerformLayout()
        CType(Me.PIC_Undefined, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FRM_SimulationMode As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_SimModeDescription As System.Windows.Forms.Label
    Friend WithEvents OPT_SimMode_Transient As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_SimMode_ArrowSteady As System.Windows.Forms.RadioButton
    Public WithEvents FRM_SimulationTime As System.Windows.Forms.GroupBox
    Public WithEvents TXT_DesignAlertMaxTime As System.Windows.Forms.TextBox
    Public WithEvents CMB_DesignAlertMaxTimeUnits As RENVEVIAUnitComboBox
    Public WithEvents LBL_DesignAlertMaxTime As System.Windows.Forms.Label
    Public WithEvents CMB_DesignAlertName As RENVEVIAComboBox
    Public WithEvents LBL_DesignAlertName As System.Windows.Forms.Label
    Friend WithEvents OPT_EndOnDesignAlert As System.Windows.Forms.RadioButton
    Public WithEvents TXT_EventMaxTime As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventMaxTimeUnits As RENVEVIAUnitComboBox
    Public WithEvents LBL_EventMaxTime As System.Windows.Forms.Label
    Public WithEvents CMB_EventName As RENVEVIAComboBox
    Public WithEvents LBL_EventName As System.Windows.Forms.Label
    Friend WithEvents OPT_EndOnEvent As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_EndOnTime As System.Windows.Forms.RadioButton
    Friend WithEvents PIC_Undefined As System.Windows.Forms.PictureBox
    Public WithEvents TXT_StartTime As System.Windows.Forms.TextBox
    Public WithEvents TXT_StopTime As System.Windows.Forms.TextBox
    Public WithEvents CMB_TimeUnits As RENVEVIAUnitComboBox
    Public WithEvents LBL_StartTime As System.Windows.Forms.Label
    Public WithEvents LBL_StopTime As System.Windows.Forms.Label

End Class
