<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class CaesarIIForceFileForm
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.GRD_ForcePairData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.BTN_SelectGridPair_All = New System.Windows.Forms.Button()
        Me.BTN_SelectGridPair_Invert = New System.Windows.Forms.Button()
        Me.BTN_SelectGridPair_None = New System.Windows.Forms.Button()
        Me.OPT_DisplayPairs_ShowAll = New System.Windows.Forms.RadioButton()
        Me.OPT_DisplayPairs_AppliedOnly = New System.Windows.Forms.RadioButton()
        Me.FRM_TimeFrameForce = New System.Windows.Forms.GroupBox()
        Me.OPT_StartStopTimeForce_AllTimes = New System.Windows.Forms.RadioButton()
        Me.OPT_StartStopTimeForce_UserSpecified = New System.Windows.Forms.RadioButton()
        Me.FRM_StartStopTimeForce = New System.Windows.Forms.GroupBox()
        Me.TXT_StartTimeForce = New System.Windows.Forms.TextBox()
        Me.TXT_StopTimeforce = New System.Windows.Forms.TextBox()
        Me.LBL_TimeUnits = New System.Windows.Forms.Label()
        Me.CMB_TimeUnits = New RENVEVIAUnitComboBox()
        Me.LBL_TimeStepSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_TimeStepSize = New System.Windows.Forms.Label()
        Me.CHK_Export_Unit_Vector = New System.Windows.Forms.CheckBox()
        Me.FRM_DataPoints = New System.Windows.Forms.GroupBox()
        Me.LBL_TransientControlFrequency = New System.Windows.Forms.Label()
        Me.LBL_TransientControlStepSize = New System.Windows.Forms.Label()
        Me.OPT_OutFileFrequency_EveryStep = New System.Windows.Forms.RadioButton()
        Me.OPT_OutFileFrequency_IntermediateSteps = New System.Windows.Forms.RadioButton()
        Me.CMB_OutputFrequency = New RENVEVIAComboBox()
        Me.LBL_ForcePairsSelected = New System.Windows.Forms.Label()
        Me.LBL_NumberSelected = New System.Windows.Forms.Label()
        Me.LBL_DataPoints = New System.Windows.Forms.Label()
        Me.LBL_NumberDataPoints = New System.Windows.Forms.Label()
        Me.FRM_ApplyMomentum = New System.Windows.Forms.GroupBox()
        Me.CHK_Momentum = New System.Windows.Forms.CheckBox()
        Me.CHK_Friction = New System.Windows.Forms.CheckBox()
        Me.BTN_IncludeFriction = New System.Windows.Forms.Button()
        Me.BTN_ForceDefault = New System.Windows.Forms.Button()
        Me.FRM_OutputUnits = New System.Windows.Forms.GroupBox()
        Me.CMB_OutputTimeUnits = New RENVEVIAUnitComboBox()
        Me.CMB_OutputForceUnits = New RENVEVIAUnitComboBox()
        Me.FRM_ForceAnalysisType = New System.Windows.Forms.GroupBox()
        Me.OPT_SpectrumAnalysis = New System.Windows.Forms.RadioButton()
        Me.OPT_TimeHistoryAnalysis = New System.Windows.Forms.RadioButton()
        Me.LST_ForceWarnings = New CodeBase.AFTListBox()
        Me.CMD_ForceWarningHelp = New System.Windows.Forms.Button()
        Me.BTN_CreateForceFile = New System.Windows.Forms.Button()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.BTN_Done = New System.Windows.Forms.Button()
        Me.FRM_TimeFrameForce.SuspendLayout()
        Me.FRM_StartStopTimeForce.SuspendLayout()
        Me.FRM_DataPoints.SuspendLayout()
        Me.FRM_ApplyMomentum.SuspendLayout()
        Me.FRM_OutputUnits.SuspendLayout()
        Me.FRM_ForceAnalysisType.SuspendLayout()
        Me.SuspendLayout()
        Me.GRD_ForcePairData.Location = New System.Drawing.Point(8, 8)
        Me.GRD_ForcePairData.Size = New System.Drawing.Size(984, 250)
        Me.GRD_ForcePairData.Name = "GRD_ForcePairData"
        Me.GRD_ForcePairData.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.GRD_ForcePairData)
        Me.BTN_SelectGridPair_All.Location = New System.Drawing.Point(8, 264)
        Me.BTN_SelectGridPair_All.Size = New System.Drawing.Size(90, 25)
        Me.BTN_SelectGridPair_All.Name = "BTN_SelectGridPair_All"
        Me.BTN_SelectGridPair_All.Text = "Select All"
        Me.Controls.Add(Me.BTN_SelectGridPair_All)
        Me.BTN_SelectGridPair_Invert.Location = New System.Drawing.Point(104, 264)
        Me.BTN_SelectGridPair_Invert.Size = New System.Drawing.Size(90, 25)
        Me.BTN_SelectGridPair_Invert.Name = "BTN_SelectGridPair_Invert"
        Me.BTN_SelectGridPair_Invert.Text = "Invert"
        Me.Controls.Add(Me.BTN_SelectGridPair_Invert)
        Me.BTN_SelectGridPair_None.Location = New System.Drawing.Point(200, 264)
        Me.BTN_SelectGridPair_None.Size = New System.Drawing.Size(90, 25)
        Me.BTN_SelectGridPair_None.Name = "BTN_SelectGridPair_None"
        Me.BTN_SelectGridPair_None.Text = "Select None"
        Me.Controls.Add(Me.BTN_SelectGridPair_None)
        Me.OPT_DisplayPairs_ShowAll.Location = New System.Drawing.Point(320, 266)
        Me.OPT_DisplayPairs_ShowAll.Size = New System.Drawing.Size(150, 22)
        Me.OPT_DisplayPairs_ShowAll.Name = "OPT_DisplayPairs_ShowAll"
        Me.OPT_DisplayPairs_ShowAll.Text = "Show All Force Sets"
        Me.OPT_DisplayPairs_ShowAll.Checked = True
        Me.Controls.Add(Me.OPT_DisplayPairs_ShowAll)
        Me.OPT_DisplayPairs_AppliedOnly.Location = New System.Drawing.Point(480, 266)
        Me.OPT_DisplayPairs_AppliedOnly.Size = New System.Drawing.Size(180, 22)
        Me.OPT_DisplayPairs_AppliedOnly.Name = "OPT_DisplayPairs_AppliedOnly"
        Me.OPT_DisplayPairs_AppliedOnly.Text = "Show Selected Sets Only"
        Me.Controls.Add(Me.OPT_DisplayPairs_AppliedOnly)
        Me.FRM_TimeFrameForce.Location = New System.Drawing.Point(8, 298)
        Me.FRM_TimeFrameForce.Size = New System.Drawing.Size(330, 236)
        Me.FRM_TimeFrameForce.Name = "FRM_TimeFrameForce"
        Me.FRM_TimeFrameForce.Text = "Time Frame"
        Me.Controls.Add(Me.FRM_TimeFrameForce)
        Me.OPT_StartStopTimeForce_AllTimes.Location = New System.Drawing.Point(12, 20)
        Me.OPT_StartStopTimeForce_AllTimes.Size = New System.Drawing.Size(200, 22)
        Me.OPT_StartStopTimeForce_AllTimes.Name = "OPT_StartStopTimeForce_AllTimes"
        Me.OPT_StartStopTimeForce_AllTimes.Text = "All Times"
        Me.FRM_TimeFrameForce.Controls.Add(Me.OPT_StartStopTimeForce_AllTimes)
        Me.OPT_StartStopTimeForce_UserSpecified.Location = New System.Drawing.Point(12, 42)
        Me.OPT_StartStopTimeForce_UserSpecified.Size = New System.Drawing.Size(200, 22)
        Me.OPT_StartStopTimeForce_UserSpecified.Name = "OPT_StartStopTimeForce_UserSpecified"
        Me.OPT_StartStopTimeForce_UserSpecified.Text = "User Specified Times"
        Me.FRM_TimeFrameForce.Controls.Add(Me.OPT_StartStopTimeForce_UserSpecified)
        Me.FRM_StartStopTimeForce.Location = New System.Drawing.Point(28, 66)
        Me.FRM_StartStopTimeForce.Size = New System.Drawing.Size(290, 52)
        Me.FRM_StartStopTimeForce.Name = "FRM_StartStopTimeForce"
        Me.FRM_StartStopTimeForce.Text = "Start Time                         Stop Time"
        Me.FRM_TimeFrameForce.Controls.Add(Me.FRM_StartStopTimeForce)
        Me.TXT_StartTimeForce.Location = New System.Drawing.Point(10, 22)
        Me.TXT_StartTimeForce.Size = New System.Drawing.Size(120, 20)
        Me.TXT_StartTimeForce.Name = "TXT_StartTimeForce"
        Me.FRM_StartStopTimeForce.Controls.Add(Me.TXT_StartTimeForce)
        Me.TXT_StopTimeforce.Location = New System.Drawing.Point(158, 22)
        Me.TXT_StopTimeforce.Size = New System.Drawing.Size(120, 20)
        Me.TXT_StopTimeforce.Name = "TXT_StopTimeforce"
        Me.FRM_StartStopTimeForce.Controls.Add(Me.TXT_StopTimeforce)
        Me.LBL_TimeUnits.Location = New System.Drawing.Point(12, 166)
        Me.LBL_TimeUnits.Size = New System.Drawing.Size(100, 20)
        Me.LBL_TimeUnits.Name = "LBL_TimeUnits"
        Me.LBL_TimeUnits.Text = "Time Units:"
        Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TimeUnits)
        Me.CMB_TimeUnits.Location = New System.Drawing.Point(120, 162)
        Me.CMB_TimeUnits.Size = New System.Drawing.Size(150, 21)
        Me.CMB_TimeUnits.Name = "CMB_TimeUnits"
        Me.CMB_TimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FRM_TimeFrameForce.Controls.Add(Me.CMB_TimeUnits)
        Me.LBL_TimeStepSizeHeader.Location = New System.Drawing.Point(12, 132)
        Me.LBL_TimeStepSizeHeader.Size = New System.Drawing.Size(200, 20)
        Me.LBL_TimeStepSizeHeader.Name = "LBL_TimeStepSizeHeader"
        Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TimeStepSizeHeader)
        Me.LBL_TimeStepSize.Location = New System.Drawing.Point(220, 132)
        Me.LBL_TimeStepSize.Size = New System.Drawing.Size(100, 20)
        Me.LBL_TimeStepSize.Name = "LBL_TimeStepSize"
        Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TimeStepSize)
        Me.CHK_Export_Unit_Vector.Location = New System.Drawing.Point(16, 538)
        Me.CHK_Export_Unit_Vector.Size = New System.Drawing.Size(300, 24)
        Me.CHK_Export_Unit_Vector.Name = "CHK_Export_Unit_Vector"
        Me.CHK_Export_Unit_Vector.Text = "Export Force Unit Vectors"
        Me.Controls.Add(Me.CHK_Export_Unit_Vector)
        Me.FRM_DataPoints.Location = New System.Drawing.Point(346, 298)
        Me.FRM_DataPoints.Size = New System.Drawing.Size(440, 172)
        Me.FRM_DataPoints.Name = "FRM_DataPoints"
        Me.FRM_DataPoints.Text = "Data Points"
        Me.Controls.Add(Me.FRM_DataPoints)
        Me.LBL_TransientControlFrequency.Location = New System.Drawing.Point(12, 20)
        Me.LBL_TransientControlFrequency.Size = New System.Drawing.Size(200, 30)
        Me.LBL_TransientControlFrequency.Name = "LBL_TransientControlFrequency"
        Me.FRM_DataPoints.Controls.Add(Me.LBL_TransientControlFrequency)
        Me.LBL_TransientControlStepSize.Location = New System.Drawing.Point(220, 20)
        Me.LBL_TransientControlStepSize.Size = New System.Drawing.Size(200, 30)
        Me.LBL_TransientControlStepSize.Name = "LBL_TransientControlStepSize"
        Me.FRM_DataPoints.Controls.Add(Me.LBL_TransientControlStepSize)
        Me.OPT_OutFileFrequency_EveryStep.Location = New System.Drawing.Point(12, 54)
        Me.OPT_OutFileFrequency_EveryStep.Size = New System.Drawing.Size(300, 22)
        Me.OPT_OutFileFrequency_EveryStep.Name = "OPT_OutFileFrequency_EveryStep"
        Me.OPT_OutFileFrequency_EveryStep.Text = "Write Every Output Step"
        Me.FRM_DataPoints.Controls.Add(Me.OPT_OutFileFrequency_EveryStep)
        Me.OPT_OutFileFrequency_IntermediateSteps.Location = New System.Drawing.Point(12, 76)
        Me.OPT_OutFileFrequency_IntermediateSteps.Size = New System.Drawing.Size(200, 22)
        Me.OPT_OutFileFrequency_IntermediateSteps.Name = "OPT_OutFileFrequency_IntermediateSteps"
        Me.OPT_OutFileFrequency_IntermediateSteps.Text = "Write Every Nth Output Step, N:"
        Me.FRM_DataPoints.Controls.Add(Me.OPT_OutFileFrequency_IntermediateSteps)
        Me.CMB_OutputFrequency.Location = New System.Drawing.Point(220, 76)
        Me.CMB_OutputFrequency.Size = New System.Drawing.Size(70, 21)
        Me.CMB_OutputFrequency.Name = "CMB_OutputFrequency"
        Me.FRM_DataPoints.Controls.Add(Me.CMB_OutputFrequency)
        Me.LBL_ForcePairsSelected.Location = New System.Drawing.Point(12, 104)
        Me.LBL_ForcePairsSelected.Size = New System.Drawing.Size(200, 30)
        Me.LBL_ForcePairsSelected.Name = "LBL_ForcePairsSelected"
        Me.FRM_DataPoints.Controls.Add(Me.LBL_ForcePairsSelected)
        Me.LBL_NumberSelected.Location = New System.Drawing.Point(220, 104)
        Me.LBL_NumberSelected.Size = New System.Drawing.Size(80, 20)
        Me.LBL_NumberSelected.Name = "LBL_NumberSelected"
        Me.FRM_DataPoints.Controls.Add(Me.LBL_NumberSelected)
        Me.LBL_DataPoints.Location = New System.Drawing.Point(12, 136)
        Me.LBL_DataPoints.Size = New System.Drawing.Size(200, 30)
        Me.LBL_DataPoints.Name = "LBL_DataPoints"
        Me.FRM_DataPoints.Controls.Add(Me.LBL_DataPoints)
        Me.LBL_NumberDataPoints.Location = New System.Drawing.Point(220, 136)
        Me.LBL_NumberDataPoints.Size = New System.Drawing.Size(80, 20)
        Me.LBL_NumberDataPoints.Name = "LBL_NumberDataPoints"
        Me.FRM_DataPoints.Controls.Add(Me.LBL_NumberDataPoints)
        Me.FRM_ApplyMomentum.Location = New System.Drawing.Point(346, 478)
        Me.FRM_ApplyMomentum.Size = New System.Drawing.Size(200, 110)
        Me.FRM_ApplyMomentum.Name = "FRM_ApplyMomentum"
        Me.FRM_ApplyMomentum.Text = "Force Components"
        Me.Controls.Add(Me.FRM_ApplyMomentum)
        Me.CHK_Momentum.Location = New System.Drawing.Point(12, 20)
        Me.CHK_Momentum.Size = New System.Drawing.Size(140, 22)
        Me.CHK_Momentum.Name = "CHK_Momentum"
        Me.CHK_Momentum.Text = "Include Momentum"
        Me.FRM_ApplyMomentum.Controls.Add(Me.CHK_Momentum)
        Me.CHK_Friction.Location = New System.Drawing.Point(12, 44)
        Me.CHK_Friction.Size = New System.Drawing.Size(140, 22)
        Me.CHK_Friction.Name = "CHK_Friction"
        Me.CHK_Friction.Text = "Include Friction"
        Me.FRM_ApplyMomentum.Controls.Add(Me.CHK_Friction)
        Me.BTN_IncludeFriction.Location = New System.Drawing.Point(160, 20)
        Me.BTN_IncludeFriction.Size = New System.Drawing.Size(28, 24)
        Me.BTN_IncludeFriction.Name = "BTN_IncludeFriction"
        Me.BTN_IncludeFriction.Text = "?"
        Me.FRM_ApplyMomentum.Controls.Add(Me.BTN_IncludeFriction)
        Me.BTN_ForceDefault.Location = New System.Drawing.Point(12, 74)
        Me.BTN_ForceDefault.Size = New System.Drawing.Size(120, 25)
        Me.BTN_ForceDefault.Name = "BTN_ForceDefault"
        Me.BTN_ForceDefault.Text = "Set As Default"
        Me.FRM_ApplyMomentum.Controls.Add(Me.BTN_ForceDefault)
        Me.FRM_OutputUnits.Location = New System.Drawing.Point(556, 478)
        Me.FRM_OutputUnits.Size = New System.Drawing.Size(230, 52)
        Me.FRM_OutputUnits.Name = "FRM_OutputUnits"
        Me.FRM_OutputUnits.Text = "Output Units (Time, Force)"
        Me.Controls.Add(Me.FRM_OutputUnits)
        Me.CMB_OutputTimeUnits.Location = New System.Drawing.Point(10, 20)
        Me.CMB_OutputTimeUnits.Size = New System.Drawing.Size(100, 21)
        Me.CMB_OutputTimeUnits.Name = "CMB_OutputTimeUnits"
        Me.CMB_OutputTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FRM_OutputUnits.Controls.Add(Me.CMB_OutputTimeUnits)
        Me.CMB_OutputForceUnits.Location = New System.Drawing.Point(118, 20)
        Me.CMB_OutputForceUnits.Size = New System.Drawing.Size(100, 21)
        Me.CMB_OutputForceUnits.Name = "CMB_OutputForceUnits"
        Me.CMB_OutputForceUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FRM_OutputUnits.Controls.Add(Me.CMB_OutputForceUnits)
        Me.FRM_ForceAnalysisType.Location = New System.Drawing.Point(556, 534)
        Me.FRM_ForceAnalysisType.Size = New System.Drawing.Size(230, 54)
        Me.FRM_ForceAnalysisType.Name = "FRM_ForceAnalysisType"
        Me.FRM_ForceAnalysisType.Text = "Analysis Type"
        Me.Controls.Add(Me.FRM_ForceAnalysisType)
        Me.OPT_SpectrumAnalysis.Location = New System.Drawing.Point(10, 22)
        Me.OPT_SpectrumAnalysis.Size = New System.Drawing.Size(100, 22)
        Me.OPT_SpectrumAnalysis.Name = "OPT_SpectrumAnalysis"
        Me.OPT_SpectrumAnalysis.Text = "Spectrum"
        Me.FRM_ForceAnalysisType.Controls.Add(Me.OPT_SpectrumAnalysis)
        Me.OPT_TimeHistoryAnalysis.Location = New System.Drawing.Point(118, 22)
        Me.OPT_TimeHistoryAnalysis.Size = New System.Drawing.Size(100, 22)
        Me.OPT_TimeHistoryAnalysis.Name = "OPT_TimeHistoryAnalysis"
        Me.OPT_TimeHistoryAnalysis.Text = "Time History"
        Me.FRM_ForceAnalysisType.Controls.Add(Me.OPT_TimeHistoryAnalysis)
        Me.LST_ForceWarnings.Location = New System.Drawing.Point(800, 298)
        Me.LST_ForceWarnings.Size = New System.Drawing.Size(192, 150)
        Me.LST_ForceWarnings.Name = "LST_ForceWarnings"
        Me.LST_ForceWarnings.Visible = False
        Me.Controls.Add(Me.LST_ForceWarnings)
        Me.CMD_ForceWarningHelp.Location = New System.Drawing.Point(800, 452)
        Me.CMD_ForceWarningHelp.Size = New System.Drawing.Size(110, 25)
        Me.CMD_ForceWarningHelp.Name = "CMD_ForceWarningHelp"
        Me.CMD_ForceWarningHelp.Text = "Warning Help"
        Me.CMD_ForceWarningHelp.Visible = False
        Me.Controls.Add(Me.CMD_ForceWarningHelp)
        Me.BTN_CreateForceFile.Location = New System.Drawing.Point(800, 500)
        Me.BTN_CreateForceFile.Size = New System.Drawing.Size(192, 30)
        Me.BTN_CreateForceFile.Name = "BTN_CreateForceFile"
        Me.BTN_CreateForceFile.Text = "Create Force File"
        Me.Controls.Add(Me.BTN_CreateForceFile)
        Me.BTN_Help.Location = New System.Drawing.Point(800, 548)
        Me.BTN_Help.Size = New System.Drawing.Size(90, 28)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.Text = "Help"
        Me.Controls.Add(Me.BTN_Help)
        Me.BTN_Done.Location = New System.Drawing.Point(902, 548)
        Me.BTN_Done.Size = New System.Drawing.Size(90, 28)
        Me.BTN_Done.Name = "BTN_Done"
        Me.BTN_Done.Text = "Done"
        Me.Controls.Add(Me.BTN_Done)
        Me.OPT_SpectrumAnalysis.Checked = True
        Me.ClientSize = New System.Drawing.Size(1000, 596)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CaesarIIForceFileForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FRM_TimeFrameForce.ResumeLayout(False)
        Me.FRM_StartStopTimeForce.ResumeLayout(False)
        Me.FRM_DataPoints.ResumeLayout(False)
        Me.FRM_ApplyMomentum.ResumeLayout(False)
        Me.FRM_OutputUnits.ResumeLayout(False)
        Me.FRM_ForceAnalysisType.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents BTN_SelectGridPair_All As System.Windows.Forms.Button
    Friend WithEvents BTN_SelectGridPair_Invert As System.Windows.Forms.Button
    Friend WithEvents BTN_SelectGridPair_None As System.Windows.Forms.Button
    Friend WithEvents BTN_IncludeFriction As System.Windows.Forms.Button
    Friend WithEvents BTN_ForceDefault As System.Windows.Forms.Button
    Friend WithEvents BTN_Done As System.Windows.Forms.Button
End Class
