Partial Class AS_Pulsation
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is REQUIRED by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_Pulsation))
        Me.FRM_PulsationSummary = New System.Windows.Forms.GroupBox()
        Me.LBL_Pulsation_UpdateSummaryInfo = New System.Windows.Forms.Label()
        Me.FRM_MinSimulationDuration = New System.Windows.Forms.GroupBox()
        Me.LBL_Pulsation_CurrentMaxSamples = New System.Windows.Forms.Label()
        Me.LBL_Pulsation_CurrentDuration = New System.Windows.Forms.Label()
        Me.LBL_Pulsation_ReqForMinSamples = New System.Windows.Forms.Label()
        Me.FRM_MinSections = New System.Windows.Forms.GroupBox()
        Me.LBL_Pulsation_CurrentMaxFreq = New System.Windows.Forms.Label()
        Me.LBL_Pulsation_CurrentSections = New System.Windows.Forms.Label()
        Me.LBL_Pulsation_ReqForCutoff = New System.Windows.Forms.Label()
        Me.BTN_Pulsation_UpdateSectionsAndDuration = New DevExpress.XtraEditors.SimpleButton()
        Me.FRM_Pulsation_FrequencyAnalysis = New System.Windows.Forms.GroupBox()
        Me.FRM_CutoffFrequency = New System.Windows.Forms.GroupBox()
        Me.LBL_CutoffFreqPumpSpeedUnits = New System.Windows.Forms.Label()
        Me.LBL_CutoffFreqSpeedBufferUnits = New System.Windows.Forms.Label()
        Me.LBL_CutoffFreqSpeedBuffer = New System.Windows.Forms.Label()
        Me.TXT_CutoffFreqSpeedBuffer = New System.Windows.Forms.TextBox()
        Me.TXT_CutoffFreqPumpSpeed = New System.Windows.Forms.TextBox()
        Me.LBL_CutoffFreqPumpSpeed = New System.Windows.Forms.Label()
        Me.TXT_CutoffFreqNumHeads = New System.Windows.Forms.TextBox()
        Me.LBL_CutoffFreqPDPumpHeads = New System.Windows.Forms.Label()
        Me.LBL_CutoffFreqUnits = New System.Windows.Forms.Label()
        Me.OPT_EstimateCutOffFreq = New System.Windows.Forms.RadioButton()
        Me.TXT_CutoffFrequency = New System.Windows.Forms.TextBox()
        Me.OPT_CutoffFreqUser = New System.Windows.Forms.RadioButton()
        Me.TXT_Pulsation_MinSamples = New System.Windows.Forms.TextBox()
        Me.LBL_Pulsation_MinSamples = New System.Windows.Forms.Label()
        Me.FRM_PulseLocation = New System.Windows.Forms.GroupBox()
        Me.LBL_Pulsation_NoFlowJct = New System.Windows.Forms.Label()
        Me.LBL_PulseLocation = New System.Windows.Forms.Label()
        Me.FRM_PulsationSource = New System.Windows.Forms.GroupBox()
        Me.LBL_Compressor = New System.Windows.Forms.Label()
        Me.CHK_EvaluateWithAPI618 = New System.Windows.Forms.CheckBox()
        Me.OPT_Other = New System.Windows.Forms.RadioButton()
        Me.OPT_RecipCompressor = New System.Windows.Forms.RadioButton()
        Me.TXT_NumberOfHeads = New System.Windows.Forms.TextBox()
        Me.LBL_CompressorRPM = New System.Windows.Forms.Label()
        Me.LBL_NumberOfHeads = New System.Windows.Forms.Label()
        Me.TXT_PDCompressorRPM = New System.Windows.Forms.TextBox()
        Me.LBL_CompressorSpeed = New System.Windows.Forms.Label()
        Me.FRM_ArtificialPulsationResolution = New System.Windows.Forms.GroupBox()
        Me.CHK_UsePulsationResolution = New System.Windows.Forms.CheckBox()
        Me.IMG_ArtificialTransientResolution = New System.Windows.Forms.PictureBox()
        Me.LBL_UseATRStronglyRecommended = New System.Windows.Forms.Label()
        Me.FRM_FreqAnalysisMode = New System.Windows.Forms.GroupBox()
        Me.OPT_Mode_SSPulsation = New System.Windows.Forms.RadioButton()
        Me.OPT_Mode_NaturalFreqEval = New System.Windows.Forms.RadioButton()
        Me.OPT_Mode_None = New System.Windows.Forms.RadioButton()
        Me.FRM_RecipPumpSummaryReadOnly = New System.Windows.Forms.GroupBox()
        Me.LBL_ReadOnlyRodLength = New System.Windows.Forms.Label()
        Me.LBL_ReadOnlyBore = New System.Windows.Forms.Label()
        Me.LBL_ReadOnlyStroke = New System.Windows.Forms.Label()
        Me.LBL_ReadOnlyDischargePressure = New System.Windows.Forms.Label()
        Me.LBL_ReadOnlyClearance = New System.Windows.Forms.Label()
        Me.LBL_ReadOnlySuctionPressure = New System.Windows.Forms.Label()
        Me.FRM_ExcitationRPMScenarios = New CodeBase.RENVEVIACheckedGroupBox()
        Me.TXT_ExcitationRPMNumberOfHeads = New System.Windows.Forms.TextBox()
        Me.LBL_ExcitationRPMNumberOfHeads = New System.Windows.Forms.Label()
        Me.LBL_StrokeVSRodWarning = New System.Windows.Forms.Label()
        Me.LBL_ExcitationRPMScenariosNote = New System.Windows.Forms.Label()
        Me.BTN_Help_ExcitationRPMScenario = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CMB_DischargePressureUnits = New CodeBase.RENVEVIAUnitComboBox()
        Me.CMB_SuctionPressureUnits = New CodeBase.RENVEVIAUnitComboBox()
        Me.TXT_DischargePressure = New System.Windows.Forms.TextBox()
        Me.LBL_PressureDischarge = New System.Windows.Forms.Label()
        Me.TXT_SuctionPressure = New System.Windows.Forms.TextBox()
        Me.LBL_PressureSuction = New System.Windows.Forms.Label()
        Me.TXT_Clearance = New System.Windows.Forms.TextBox()
        Me.LBL_Clearance = New System.Windows.Forms.Label()
        Me.LBL_MinPumpRPMUnits = New System.Windows.Forms.Label()
        Me.TXT_MinPumpRPM = New System.Windows.Forms.TextBox()
        Me.LBL_MinPumpSpeed = New System.Windows.Forms.Label()
        Me.CMB_RodLengthUnits = New CodeBase.RENVEVIAUnitComboBox()
        Me.CMB_StrokeUnits = New CodeBase.RENVEVIAUnitComboBox()
        Me.CMB_BoreUnits = New CodeBase.RENVEVIAUnitComboBox()
        Me.TXT_RodLength = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Stroke = New System.Windows.Forms.TextBox()
        Me.LBL_Stroke = New System.Windows.Forms.Label()
        Me.TXT_Bore = New System.Windows.Forms.TextBox()
        Me.LBL_Bore = New System.Windows.Forms.Label()
        Me.PNL_Advanced = New CodeBase.RENVEVIAPanelXpand()
        Me.FRM_AdvancedPulseProperties = New System.Windows.Forms.GroupBox()
        Me.TXT_PulseStartTime = New System.Windows.Forms.TextBox()
        Me.LBL_PulseStartTime = New System.Windows.Forms.Label()
        Me.CMB_PulseStartTimeUnits = New CodeBase.RENVEVIAUnitComboBox()
        Me.FRM_PulseMagnitude = New System.Windows.Forms.GroupBox()
        Me.LBL_PeakMagValue = New System.Windows.Forms.Label()
        Me.LBL_NotePulseAdditive = New System.Windows.Forms.Label()
        Me.LBL_PulseMagUnits = New System.Windows.Forms.Label()
        Me.TXT_PulseMagUserValue = New System.Windows.Forms.TextBox()
        Me.OPT_PulseMagUser = New System.Windows.Forms.RadioButton()
        Me.OPT_PulseMagAuto = New System.Windows.Forms.RadioButton()
        Me.FRM_AvgPressureTolerance = New System.Windows.Forms.GroupBox()
        Me.CMB_AvgPressure_ToleranceType = New CodeBase.RENVEVIAComboBox()
        Me.TXT_ToleranceAvgPressure_Relative_Unit = New System.Windows.Forms.Label()
        Me.TXT_ToleranceAvgPressure_Relative = New System.Windows.Forms.TextBox()
        Me.LBL_ToleranceAvgPressure_Absolute = New System.Windows.Forms.Label()
        Me.LBL_ToleranceAvgPressure_Relative = New System.Windows.Forms.Label()
        Me.TXT_ToleranceAvgPressure_Absolute = New System.Windows.Forms.TextBox()
        Me.CMB_ToleranceAvgPressure_Absolute_Units = New CodeBase.RENVEVIAUnitComboBox()
        Me.FRM_BlockIterLimits = New System.Windows.Forms.GroupBox()
        Me.LBL_RevsOrStepsPerBlock = New System.Windows.Forms.Label()
        Me.TXT_RevsOrStepsPerBlock = New System.Windows.Forms.TextBox()
        Me.LBL_SuccessiveBlocksRequired = New System.Windows.Forms.Label()
        Me.TXT_SuccessiveBlocksRequired = New System.Windows.Forms.TextBox()
        Me.LBL_MaxNumberOfBlocks = New System.Windows.Forms.Label()
        Me.TXT_MaxNumberOfBlocks = New System.Windows.Forms.TextBox()
        Me.CMB_Compressor = New CodeBase.RENVEVIAComboBox()
        Me.CMB_PulseLocation = New CodeBase.RENVEVIAComboBox()
        Me.FRM_PulsationSummary.SuspendLayout()
        Me.FRM_MinSimulationDuration.SuspendLayout()
        Me.FRM_MinSections.SuspendLayout()
        Me.FRM_Pulsation_FrequencyAnalysis.SuspendLayout()
        Me.FRM_CutoffFrequency.SuspendLayout()
        Me.FRM_PulseLocation.SuspendLayout()
        Me.FRM_PulsationSource.SuspendLayout()
        Me.FRM_ArtificialPulsationResolution.SuspendLayout()
        CType(Me.IMG_ArtificialTransientResolution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_FreqAnalysisMode.SuspendLayout()
        Me.FRM_RecipPumpSummaryReadOnly.SuspendLayout()
        Me.FRM_ExcitationRPMScenarios.SuspendLayout()
        Me.PNL_Advanced.SuspendLayout()
        Me.FRM_AdvancedPulseProperties.SuspendLayout()
        Me.FRM_PulseMagnitude.SuspendLayout()
        Me.FRM_AvgPressureTolerance.SuspendLayout()
        Me.FRM_BlockIterLimits.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_PulsationSummary
        '
        Me.FRM_PulsationSummary.Controls.Add(Me.LBL_Pulsation_UpdateSummaryInfo)
        Me.FRM_PulsationSummary.Controls.Add(Me.FRM_MinSimulationDuration)
        Me.FRM_PulsationSummary.Controls.Add(Me.FRM_MinSections)
        Me.FRM_PulsationSummary.Controls.Add(Me.BTN_Pulsation_UpdateSectionsAndDuration)
        Me.FRM_PulsationSummary.Location = New System.Drawing.Point(325, 484)
        Me.FRM_PulsationSummary.Name = "FRM_PulsationSummary"
        Me.FRM_PulsationSummary.Size = New System.Drawing.Size(307, 242)
        Me.FRM_PulsationSummary.TabIndex = 32
        Me.FRM_PulsationSummary.TabStop = False
        Me.FRM_PulsationSummary.Text = "Pulsation Summary"
        '
        'LBL_Pulsation_UpdateSummaryInfo
        '
        Me.LBL_Pulsation_UpdateSummaryInfo.ForeColor = System.Drawing.Color.Blue
        Me.LBL_Pulsation_UpdateSummaryInfo.Location = New System.Drawing.Point(12, 209)
        Me.LBL_Pulsation_UpdateSummaryInfo.Name = "LBL_Pulsation_UpdateSummaryInfo"
        Me.LBL_Pulsation_UpdateSummaryInfo.Size = New System.Drawing.Size(182, 29)
        Me.LBL_Pulsation_UpdateSummaryInfo.TabIndex = 32
        Me.LBL_Pulsation_UpdateSummaryInfo.Text = "Model must be fully defined to update Pulsation Summary."
        '
        'FRM_MinSimulationDuration
        '
        Me.FRM_MinSimulationDuration.Controls.Add(Me.LBL_Pulsation_CurrentMaxSamples)
        Me.FRM_MinSimulationDuration.Controls.Add(Me.LBL_Pulsation_CurrentDuration)
        Me.FRM_MinSimulationDuration.Controls.Add(Me.LBL_Pulsation_ReqForMinSamples)
        Me.FRM_MinSimulationDuration.Location = New System.Drawing.Point(13, 100)
        Me.FRM_MinSimulationDuration.Name = "FRM_MinSimulationDuration"
        Me.FRM_MinSimulationDuration.Size = New System.Drawing.Size(280, 75)
        Me.FRM_MinSimulationDuration.TabIndex = 31
        Me.FRM_MinSimulationDuration.TabStop = False
        Me.FRM_MinSimulationDuration.Text = "Minimum Required Simulation Duration"
        '
        'LBL_Pulsation_CurrentMaxSamples
        '
        Me.LBL_Pulsation_CurrentMaxSamples.AutoSize = True
        Me.LBL_Pulsation_CurrentMaxSamples.Location = New System.Drawing.Point(8, 34)
        Me.LBL_Pulsation_CurrentMaxSamples.Name = "LBL_Pulsation_CurrentMaxSamples"
        Me.LBL_Pulsation_CurrentMaxSamples.Size = New System.Drawing.Size(148, 13)
        Me.LBL_Pulsation_CurrentMaxSamples.TabIndex = 27
        Me.LBL_Pulsation_CurrentMaxSamples.Text = "Actual Frequency Samples: ---"
        '
        'LBL_Pulsation_CurrentDuration
        '
        Me.LBL_Pulsation_CurrentDuration.AutoSize = True
        Me.LBL_Pulsation_CurrentDuration.Location = New System.Drawing.Point(8, 16)
        Me.LBL_Pulsation_CurrentDuration.Name = "LBL_Pulsation_CurrentDuration"
        Me.LBL_Pulsation_CurrentDuration.Size = New System.Drawing.Size(99, 13)
        Me.LBL_Pulsation_CurrentDuration.TabIndex = 29
        Me.LBL_Pulsation_CurrentDuration.Text = "Current Duration: ---"
        '
        'LBL_Pulsation_ReqForMinSamples
        '
        Me.LBL_Pulsation_ReqForMinSamples.AutoSize = True
        Me.LBL_Pulsation_ReqForMinSamples.Location = New System.Drawing.Point(8, 53)
        Me.LBL_Pulsation_ReqForMinSamples.Name = "LBL_Pulsation_ReqForMinSamples"
        Me.LBL_Pulsation_ReqForMinSamples.Size = New System.Drawing.Size(202, 13)
        Me.LBL_Pulsation_ReqForMinSamples.TabIndex = 28
        Me.LBL_Pulsation_ReqForMinSamples.Text = "Required For Min. Frequency Samples: ---"
        '
        'FRM_MinSections
        '
        Me.FRM_MinSections.Controls.Add(Me.LBL_Pulsation_CurrentMaxFreq)
        Me.FRM_MinSections.Controls.Add(Me.LBL_Pulsation_CurrentSections)
        Me.FRM_MinSections.Controls.Add(Me.LBL_Pulsation_ReqForCutoff)
        Me.FRM_MinSections.Location = New System.Drawing.Point(14, 19)
        Me.FRM_MinSections.Name = "FRM_MinSections"
        Me.FRM_MinSections.Size = New System.Drawing.Size(279, 75)
        Me.FRM_MinSections.TabIndex = 30
        Me.FRM_MinSections.TabStop = False
        Me.FRM_MinSections.Text = "Minimum Required Sections"
        '
        'LBL_Pulsation_CurrentMaxFreq
        '
        Me.LBL_Pulsation_CurrentMaxFreq.AutoSize = True
        Me.LBL_Pulsation_CurrentMaxFreq.Location = New System.Drawing.Point(8, 34)
        Me.LBL_Pulsation_CurrentMaxFreq.Name = "LBL_Pulsation_CurrentMaxFreq"
        Me.LBL_Pulsation_CurrentMaxFreq.Size = New System.Drawing.Size(150, 13)
        Me.LBL_Pulsation_CurrentMaxFreq.TabIndex = 27
        Me.LBL_Pulsation_CurrentMaxFreq.Text = "Max Detectable Frequency: ---"
        '
        'LBL_Pulsation_CurrentSections
        '
        Me.LBL_Pulsation_CurrentSections.AutoSize = True
        Me.LBL_Pulsation_CurrentSections.Location = New System.Drawing.Point(8, 16)
        Me.LBL_Pulsation_CurrentSections.Name = "LBL_Pulsation_CurrentSections"
        Me.LBL_Pulsation_CurrentSections.Size = New System.Drawing.Size(100, 13)
        Me.LBL_Pulsation_CurrentSections.TabIndex = 29
        Me.LBL_Pulsation_CurrentSections.Text = "Current Sections: ---"
        '
        'LBL_Pulsation_ReqForCutoff
        '
        Me.LBL_Pulsation_ReqForCutoff.AutoSize = True
        Me.LBL_Pulsation_ReqForCutoff.Location = New System.Drawing.Point(8, 53)
        Me.LBL_Pulsation_ReqForCutoff.Name = "LBL_Pulsation_ReqForCutoff"
        Me.LBL_Pulsation_ReqForCutoff.Size = New System.Drawing.Size(167, 13)
        Me.LBL_Pulsation_ReqForCutoff.TabIndex = 28
        Me.LBL_Pulsation_ReqForCutoff.Text = "Required For Cutoff Frequency: ---"
        '
        'BTN_Pulsation_UpdateSectionsAndDuration
        '
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Appearance.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Appearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Appearance.Options.UseBackColor = True
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Appearance.Options.UseBorderColor = True
        Me.BTN_Pulsation_UpdateSectionsAndDuration.ImageOptions.Image = CType(resources.GetObject("BTN_Pulsation_UpdateSectionsAndDuration.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Location = New System.Drawing.Point(12, 183)
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Name = "BTN_Pulsation_UpdateSectionsAndDuration"
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Size = New System.Drawing.Size(146, 22)
        Me.BTN_Pulsation_UpdateSectionsAndDuration.TabIndex = 26
        Me.BTN_Pulsation_UpdateSectionsAndDuration.Text = "Meet Min. Requirements"
        '
        'FRM_Pulsation_FrequencyAnalysis
        '
        Me.FRM_Pulsation_FrequencyAnalysis.Controls.Add(Me.FRM_CutoffFrequency)
        Me.FRM_Pulsation_FrequencyAnalysis.Controls.Add(Me.TXT_Pulsation_MinSamples)
        Me.FRM_Pulsation_FrequencyAnalysis.Controls.Add(Me.LBL_Pulsation_MinSamples)
        Me.FRM_Pulsation_FrequencyAnalysis.Location = New System.Drawing.Point(20, 542)
        Me.FRM_Pulsation_FrequencyAnalysis.Name = "FRM_Pulsation_FrequencyAnalysis"
        Me.FRM_Pulsation_FrequencyAnalysis.Size = New System.Drawing.Size(299, 185)
        Me.FRM_Pulsation_FrequencyAnalysis.TabIndex = 29
        Me.FRM_Pulsation_FrequencyAnalysis.TabStop = False
        Me.FRM_Pulsation_FrequencyAnalysis.Text = "Frequency Domain"
        '
        'FRM_CutoffFrequency
        '
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFreqPumpSpeedUnits)
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFreqSpeedBufferUnits)
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFreqSpeedBuffer)
        Me.FRM_CutoffFrequency.Controls.Add(Me.TXT_CutoffFreqSpeedBuffer)
        Me.FRM_CutoffFrequency.Controls.Add(Me.TXT_CutoffFreqPumpSpeed)
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFreqPumpSpeed)
        Me.FRM_CutoffFrequency.Controls.Add(Me.TXT_CutoffFreqNumHeads)
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFreqPDPumpHeads)
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFreqUnits)
        Me.FRM_CutoffFrequency.Controls.Add(Me.OPT_EstimateCutOffFreq)
        Me.FRM_CutoffFrequency.Controls.Add(Me.TXT_CutoffFrequency)
        Me.FRM_CutoffFrequency.Controls.Add(Me.OPT_CutoffFreqUser)
        Me.FRM_CutoffFrequency.Location = New System.Drawing.Point(14, 46)
        Me.FRM_CutoffFrequency.Name = "FRM_CutoffFrequency"
        Me.FRM_CutoffFrequency.Size = New System.Drawing.Size(263, 132)
        Me.FRM_CutoffFrequency.TabIndex = 15
        Me.FRM_CutoffFrequency.TabStop = False
        Me.FRM_CutoffFrequency.Text = "Cutoff Frequency"
        '
        'LBL_CutoffFreqPumpSpeedUnits
        '
        Me.LBL_CutoffFreqPumpSpeedUnits.AutoSize = True
        Me.LBL_CutoffFreqPumpSpeedUnits.Location = New System.Drawing.Point(179, 82)
        Me.LBL_CutoffFreqPumpSpeedUnits.Name = "LBL_CutoffFreqPumpSpeedUnits"
        Me.LBL_CutoffFreqPumpSpeedUnits.Size = New System.Drawing.Size(31, 13)
        Me.LBL_CutoffFreqPumpSpeedUnits.TabIndex = 13
        Me.LBL_CutoffFreqPumpSpeedUnits.Text = "RPM"
        '
        'LBL_CutoffFreqSpeedBufferUnits
        '
        Me.LBL_CutoffFreqSpeedBufferUnits.AutoSize = True
        Me.LBL_CutoffFreqSpeedBufferUnits.Location = New System.Drawing.Point(179, 107)
        Me.LBL_CutoffFreqSpeedBufferUnits.Name = "LBL_CutoffFreqSpeedBufferUnits"
        Me.LBL_CutoffFreqSpeedBufferUnits.Size = New System.Drawing.Size(61, 13)
        Me.LBL_CutoffFreqSpeedBufferUnits.TabIndex = 16
        Me.LBL_CutoffFreqSpeedBufferUnits.Text = "Percent (%)"
        '
        'LBL_CutoffFreqSpeedBuffer
        '
        Me.LBL_CutoffFreqSpeedBuffer.AutoSize = True
        Me.LBL_CutoffFreqSpeedBuffer.Location = New System.Drawing.Point(31, 107)
        Me.LBL_CutoffFreqSpeedBuffer.Name = "LBL_CutoffFreqSpeedBuffer"
        Me.LBL_CutoffFreqSpeedBuffer.Size = New System.Drawing.Size(72, 13)
        Me.LBL_CutoffFreqSpeedBuffer.TabIndex = 14
        Me.LBL_CutoffFreqSpeedBuffer.Text = "Speed Buffer:"
        '
        'TXT_CutoffFreqSpeedBuffer
        '
        Me.TXT_CutoffFreqSpeedBuffer.Enabled = False
        Me.TXT_CutoffFreqSpeedBuffer.Location = New System.Drawing.Point(130, 104)
        Me.TXT_CutoffFreqSpeedBuffer.Name = "TXT_CutoffFreqSpeedBuffer"
        Me.TXT_CutoffFreqSpeedBuffer.Size = New System.Drawing.Size(43, 20)
        Me.TXT_CutoffFreqSpeedBuffer.TabIndex = 15
        '
        'TXT_CutoffFreqPumpSpeed
        '
        Me.TXT_CutoffFreqPumpSpeed.Enabled = False
        Me.TXT_CutoffFreqPumpSpeed.Location = New System.Drawing.Point(130, 79)
        Me.TXT_CutoffFreqPumpSpeed.Name = "TXT_CutoffFreqPumpSpeed"
        Me.TXT_CutoffFreqPumpSpeed.Size = New System.Drawing.Size(43, 20)
        Me.TXT_CutoffFreqPumpSpeed.TabIndex = 12
        '
        'LBL_CutoffFreqPumpSpeed
        '
        Me.LBL_CutoffFreqPumpSpeed.AutoSize = True
        Me.LBL_CutoffFreqPumpSpeed.Location = New System.Drawing.Point(31, 82)
        Me.LBL_CutoffFreqPumpSpeed.Name = "LBL_CutoffFreqPumpSpeed"
        Me.LBL_CutoffFreqPumpSpeed.Size = New System.Drawing.Size(64, 13)
        Me.LBL_CutoffFreqPumpSpeed.TabIndex = 11
        Me.LBL_CutoffFreqPumpSpeed.Text = "Max Speed:"
        '
        'TXT_CutoffFreqNumHeads
        '
        Me.TXT_CutoffFreqNumHeads.Enabled = False
        Me.TXT_CutoffFreqNumHeads.Location = New System.Drawing.Point(130, 54)
        Me.TXT_CutoffFreqNumHeads.Name = "TXT_CutoffFreqNumHeads"
        Me.TXT_CutoffFreqNumHeads.Size = New System.Drawing.Size(43, 20)
        Me.TXT_CutoffFreqNumHeads.TabIndex = 10
        '
        'LBL_CutoffFreqPDPumpHeads
        '
        Me.LBL_CutoffFreqPDPumpHeads.AutoSize = True
        Me.LBL_CutoffFreqPDPumpHeads.Location = New System.Drawing.Point(31, 57)
        Me.LBL_CutoffFreqPDPumpHeads.Name = "LBL_CutoffFreqPDPumpHeads"
        Me.LBL_CutoffFreqPDPumpHeads.Size = New System.Drawing.Size(93, 13)
        Me.LBL_CutoffFreqPDPumpHeads.TabIndex = 9
        Me.LBL_CutoffFreqPDPumpHeads.Text = "Number of Heads:"
        '
        'LBL_CutoffFreqUnits
        '
        Me.LBL_CutoffFreqUnits.AutoSize = True
        Me.LBL_CutoffFreqUnits.Location = New System.Drawing.Point(189, 20)
        Me.LBL_CutoffFreqUnits.Name = "LBL_CutoffFreqUnits"
        Me.LBL_CutoffFreqUnits.Size = New System.Drawing.Size(20, 13)
        Me.LBL_CutoffFreqUnits.TabIndex = 4
        Me.LBL_CutoffFreqUnits.Text = "Hz"
        '
        'OPT_EstimateCutOffFreq
        '
        Me.OPT_EstimateCutOffFreq.AutoSize = True
        Me.OPT_EstimateCutOffFreq.Location = New System.Drawing.Point(12, 37)
        Me.OPT_EstimateCutOffFreq.Name = "OPT_EstimateCutOffFreq"
        Me.OPT_EstimateCutOffFreq.Size = New System.Drawing.Size(71, 17)
        Me.OPT_EstimateCutOffFreq.TabIndex = 1
        Me.OPT_EstimateCutOffFreq.Text = "Estimated"
        Me.OPT_EstimateCutOffFreq.UseVisualStyleBackColor = True
        '
        'TXT_CutoffFrequency
        '
        Me.TXT_CutoffFrequency.Location = New System.Drawing.Point(112, 17)
        Me.TXT_CutoffFrequency.Name = "TXT_CutoffFrequency"
        Me.TXT_CutoffFrequency.Size = New System.Drawing.Size(75, 20)
        Me.TXT_CutoffFrequency.TabIndex = 3
        '
        'OPT_CutoffFreqUser
        '
        Me.OPT_CutoffFreqUser.AutoSize = True
        Me.OPT_CutoffFreqUser.Checked = True
        Me.OPT_CutoffFreqUser.Location = New System.Drawing.Point(12, 19)
        Me.OPT_CutoffFreqUser.Name = "OPT_CutoffFreqUser"
        Me.OPT_CutoffFreqUser.Size = New System.Drawing.Size(94, 17)
        Me.OPT_CutoffFreqUser.TabIndex = 0
        Me.OPT_CutoffFreqUser.TabStop = True
        Me.OPT_CutoffFreqUser.Text = "User Specified"
        Me.OPT_CutoffFreqUser.UseVisualStyleBackColor = True
        '
        'TXT_Pulsation_MinSamples
        '
        Me.TXT_Pulsation_MinSamples.AcceptsReturn = True
        Me.TXT_Pulsation_MinSamples.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Pulsation_MinSamples.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Pulsation_MinSamples.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Pulsation_MinSamples.Location = New System.Drawing.Point(216, 19)
        Me.TXT_Pulsation_MinSamples.MaxLength = 0
        Me.TXT_Pulsation_MinSamples.Name = "TXT_Pulsation_MinSamples"
        Me.TXT_Pulsation_MinSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Pulsation_MinSamples.Size = New System.Drawing.Size(62, 20)
        Me.TXT_Pulsation_MinSamples.TabIndex = 4
        '
        'LBL_Pulsation_MinSamples
        '
        Me.LBL_Pulsation_MinSamples.AutoSize = True
        Me.LBL_Pulsation_MinSamples.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Pulsation_MinSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Pulsation_MinSamples.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Pulsation_MinSamples.Location = New System.Drawing.Point(11, 23)
        Me.LBL_Pulsation_MinSamples.Name = "LBL_Pulsation_MinSamples"
        Me.LBL_Pulsation_MinSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Pulsation_MinSamples.Size = New System.Drawing.Size(199, 13)
        Me.LBL_Pulsation_MinSamples.TabIndex = 3
        Me.LBL_Pulsation_MinSamples.Text = "Minimum Number of Frequency Samples:"
        '
        'FRM_PulseLocation
        '
        Me.FRM_PulseLocation.Controls.Add(Me.LBL_Pulsation_NoFlowJct)
        Me.FRM_PulseLocation.Controls.Add(Me.CMB_PulseLocation)
        Me.FRM_PulseLocation.Controls.Add(Me.LBL_PulseLocation)
        Me.FRM_PulseLocation.Location = New System.Drawing.Point(325, 381)
        Me.FRM_PulseLocation.Name = "FRM_PulseLocation"
        Me.FRM_PulseLocation.Size = New System.Drawing.Size(299, 94)
        Me.FRM_PulseLocation.TabIndex = 28
        Me.FRM_PulseLocation.TabStop = False
        Me.FRM_PulseLocation.Text = "Pulse Location"
        '
        'LBL_Pulsation_NoFlowJct
        '
        Me.LBL_Pulsation_NoFlowJct.ForeColor = System.Drawing.Color.Blue
        Me.LBL_Pulsation_NoFlowJct.Location = New System.Drawing.Point(6, 46)
        Me.LBL_Pulsation_NoFlowJct.Name = "LBL_Pulsation_NoFlowJct"
        Me.LBL_Pulsation_NoFlowJct.Size = New System.Drawing.Size(251, 44)
        Me.LBL_Pulsation_NoFlowJct.TabIndex = 94
        Me.LBL_Pulsation_NoFlowJct.Text = "Pulse can only be located at Positive Displacement Pump junctions with a fixed fl" &
    "ow rate or Assigned Flow junctions. "
        '
        'LBL_PulseLocation
        '
        Me.LBL_PulseLocation.AutoSize = True
        Me.LBL_PulseLocation.Location = New System.Drawing.Point(11, 25)
        Me.LBL_PulseLocation.Name = "LBL_PulseLocation"
        Me.LBL_PulseLocation.Size = New System.Drawing.Size(58, 13)
        Me.LBL_PulseLocation.TabIndex = 0
        Me.LBL_PulseLocation.Text = "Applied At:"
        '
        'FRM_PulsationSource
        '
        Me.FRM_PulsationSource.Controls.Add(Me.CMB_Compressor)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_Compressor)
        Me.FRM_PulsationSource.Controls.Add(Me.CHK_EvaluateWithAPI618)
        Me.FRM_PulsationSource.Controls.Add(Me.OPT_Other)
        Me.FRM_PulsationSource.Controls.Add(Me.OPT_RecipCompressor)
        Me.FRM_PulsationSource.Controls.Add(Me.TXT_NumberOfHeads)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_CompressorRPM)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_NumberOfHeads)
        Me.FRM_PulsationSource.Controls.Add(Me.TXT_PDCompressorRPM)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_CompressorSpeed)
        Me.FRM_PulsationSource.Location = New System.Drawing.Point(20, 381)
        Me.FRM_PulsationSource.Name = "FRM_PulsationSource"
        Me.FRM_PulsationSource.Size = New System.Drawing.Size(299, 155)
        Me.FRM_PulsationSource.TabIndex = 36
        Me.FRM_PulsationSource.TabStop = False
        Me.FRM_PulsationSource.Text = "Pulsation Source"
        '
        'LBL_Compressor
        '
        Me.LBL_Compressor.AutoSize = True
        Me.LBL_Compressor.Location = New System.Drawing.Point(14, 50)
        Me.LBL_Compressor.Name = "LBL_Compressor"
        Me.LBL_Compressor.Size = New System.Drawing.Size(65, 13)
        Me.LBL_Compressor.TabIndex = 28
        Me.LBL_Compressor.Text = "Compressor:"
        '
        'CHK_EvaluateWithAPI618
        '
        Me.CHK_EvaluateWithAPI618.AutoSize = True
        Me.CHK_EvaluateWithAPI618.Checked = True
        Me.CHK_EvaluateWithAPI618.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_EvaluateWithAPI618.Location = New System.Drawing.Point(17, 130)
        Me.CHK_EvaluateWithAPI618.Name = "CHK_EvaluateWithAPI618"
        Me.CHK_EvaluateWithAPI618.Size = New System.Drawing.Size(131, 17)
        Me.CHK_EvaluateWithAPI618.TabIndex = 27
        Me.CHK_EvaluateWithAPI618.Text = "Evaluate with API 618"
        Me.CHK_EvaluateWithAPI618.UseVisualStyleBackColor = True
        '
        'OPT_Other
        '
        Me.OPT_Other.AutoSize = True
        Me.OPT_Other.Location = New System.Drawing.Point(179, 22)
        Me.OPT_Other.Name = "OPT_Other"
        Me.OPT_Other.Size = New System.Drawing.Size(51, 17)
        Me.OPT_Other.TabIndex = 26
        Me.OPT_Other.Text = "Other"
        Me.OPT_Other.UseVisualStyleBackColor = True
        '
        'OPT_RecipCompressor
        '
        Me.OPT_RecipCompressor.AutoSize = True
        Me.OPT_RecipCompressor.Checked = True
        Me.OPT_RecipCompressor.Location = New System.Drawing.Point(17, 22)
        Me.OPT_RecipCompressor.Name = "OPT_RecipCompressor"
        Me.OPT_RecipCompressor.Size = New System.Drawing.Size(149, 17)
        Me.OPT_RecipCompressor.TabIndex = 25
        Me.OPT_RecipCompressor.TabStop = True
        Me.OPT_RecipCompressor.Text = "Reciprocating Compressor"
        Me.OPT_RecipCompressor.UseVisualStyleBackColor = True
        '
        'TXT_NumberOfHeads
        '
        Me.TXT_NumberOfHeads.AcceptsReturn = True
        Me.TXT_NumberOfHeads.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_NumberOfHeads.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_NumberOfHeads.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_NumberOfHeads.Location = New System.Drawing.Point(116, 100)
        Me.TXT_NumberOfHeads.MaxLength = 0
        Me.TXT_NumberOfHeads.Name = "TXT_NumberOfHeads"
        Me.TXT_NumberOfHeads.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_NumberOfHeads.Size = New System.Drawing.Size(62, 20)
        Me.TXT_NumberOfHeads.TabIndex = 21
        '
        'LBL_CompressorRPM
        '
        Me.LBL_CompressorRPM.AutoSize = True
        Me.LBL_CompressorRPM.Location = New System.Drawing.Point(184, 77)
        Me.LBL_CompressorRPM.Name = "LBL_CompressorRPM"
        Me.LBL_CompressorRPM.Size = New System.Drawing.Size(31, 13)
        Me.LBL_CompressorRPM.TabIndex = 24
        Me.LBL_CompressorRPM.Text = "RPM"
        '
        'LBL_NumberOfHeads
        '
        Me.LBL_NumberOfHeads.AutoSize = True
        Me.LBL_NumberOfHeads.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_NumberOfHeads.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NumberOfHeads.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NumberOfHeads.Location = New System.Drawing.Point(14, 103)
        Me.LBL_NumberOfHeads.Name = "LBL_NumberOfHeads"
        Me.LBL_NumberOfHeads.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NumberOfHeads.Size = New System.Drawing.Size(93, 13)
        Me.LBL_NumberOfHeads.TabIndex = 20
        Me.LBL_NumberOfHeads.Text = "Number of Heads:"
        '
        'TXT_PDCompressorRPM
        '
        Me.TXT_PDCompressorRPM.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PDCompressorRPM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PDCompressorRPM.Location = New System.Drawing.Point(116, 74)
        Me.TXT_PDCompressorRPM.Name = "TXT_PDCompressorRPM"
        Me.TXT_PDCompressorRPM.Size = New System.Drawing.Size(62, 20)
        Me.TXT_PDCompressorRPM.TabIndex = 23
        '
        'LBL_CompressorSpeed
        '
        Me.LBL_CompressorSpeed.AutoSize = True
        Me.LBL_CompressorSpeed.Location = New System.Drawing.Point(14, 77)
        Me.LBL_CompressorSpeed.Name = "LBL_CompressorSpeed"
        Me.LBL_CompressorSpeed.Size = New System.Drawing.Size(41, 13)
        Me.LBL_CompressorSpeed.TabIndex = 22
        Me.LBL_CompressorSpeed.Text = "Speed:"
        '
        'FRM_ArtificialPulsationResolution
        '
        Me.FRM_ArtificialPulsationResolution.Controls.Add(Me.CHK_UsePulsationResolution)
        Me.FRM_ArtificialPulsationResolution.Controls.Add(Me.IMG_ArtificialTransientResolution)
        Me.FRM_ArtificialPulsationResolution.Controls.Add(Me.LBL_UseATRStronglyRecommended)
        Me.FRM_ArtificialPulsationResolution.Location = New System.Drawing.Point(20, 60)
        Me.FRM_ArtificialPulsationResolution.Name = "FRM_ArtificialPulsationResolution"
        Me.FRM_ArtificialPulsationResolution.Size = New System.Drawing.Size(568, 315)
        Me.FRM_ArtificialPulsationResolution.TabIndex = 35
        Me.FRM_ArtificialPulsationResolution.TabStop = False
        Me.FRM_ArtificialPulsationResolution.Text = "Artificial Pulsation Resolution"
        '
        'CHK_UsePulsationResolution
        '
        Me.CHK_UsePulsationResolution.AutoSize = True
        Me.CHK_UsePulsationResolution.Checked = True
        Me.CHK_UsePulsationResolution.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_UsePulsationResolution.Location = New System.Drawing.Point(6, 22)
        Me.CHK_UsePulsationResolution.Name = "CHK_UsePulsationResolution"
        Me.CHK_UsePulsationResolution.Size = New System.Drawing.Size(349, 17)
        Me.CHK_UsePulsationResolution.TabIndex = 23
        Me.CHK_UsePulsationResolution.Text = "Delay start of transient simulation until artificial transients are resolved"
        Me.CHK_UsePulsationResolution.UseVisualStyleBackColor = True
        '
        'IMG_ArtificialTransientResolution
        '
        Me.IMG_ArtificialTransientResolution.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IMG_ArtificialTransientResolution.Image = My.Resources.Resources.SS_Pulsation_Chart_Resolved
        Me.IMG_ArtificialTransientResolution.InitialImage = My.Resources.Resources.SS_Pulsation_Chart_Resolved
        Me.IMG_ArtificialTransientResolution.Location = New System.Drawing.Point(26, 49)
        Me.IMG_ArtificialTransientResolution.Name = "IMG_ArtificialTransientResolution"
        Me.IMG_ArtificialTransientResolution.Size = New System.Drawing.Size(526, 239)
        Me.IMG_ArtificialTransientResolution.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IMG_ArtificialTransientResolution.TabIndex = 27
        Me.IMG_ArtificialTransientResolution.TabStop = False
        '
        'LBL_UseATRStronglyRecommended
        '
        Me.LBL_UseATRStronglyRecommended.AutoSize = True
        Me.LBL_UseATRStronglyRecommended.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_UseATRStronglyRecommended.Location = New System.Drawing.Point(354, 23)
        Me.LBL_UseATRStronglyRecommended.Name = "LBL_UseATRStronglyRecommended"
        Me.LBL_UseATRStronglyRecommended.Size = New System.Drawing.Size(141, 13)
        Me.LBL_UseATRStronglyRecommended.TabIndex = 24
        Me.LBL_UseATRStronglyRecommended.Text = "(strongly recommended)"
        '
        'FRM_FreqAnalysisMode
        '
        Me.FRM_FreqAnalysisMode.Controls.Add(Me.OPT_Mode_SSPulsation)
        Me.FRM_FreqAnalysisMode.Controls.Add(Me.OPT_Mode_NaturalFreqEval)
        Me.FRM_FreqAnalysisMode.Controls.Add(Me.OPT_Mode_None)
        Me.FRM_FreqAnalysisMode.Location = New System.Drawing.Point(20, 9)
        Me.FRM_FreqAnalysisMode.Name = "FRM_FreqAnalysisMode"
        Me.FRM_FreqAnalysisMode.Size = New System.Drawing.Size(389, 45)
        Me.FRM_FreqAnalysisMode.TabIndex = 38
        Me.FRM_FreqAnalysisMode.TabStop = False
        Me.FRM_FreqAnalysisMode.Text = "Frequency Analysis Mode"
        '
        'OPT_Mode_SSPulsation
        '
        Me.OPT_Mode_SSPulsation.AutoSize = True
        Me.OPT_Mode_SSPulsation.Location = New System.Drawing.Point(246, 19)
        Me.OPT_Mode_SSPulsation.Name = "OPT_Mode_SSPulsation"
        Me.OPT_Mode_SSPulsation.Size = New System.Drawing.Size(132, 17)
        Me.OPT_Mode_SSPulsation.TabIndex = 25
        Me.OPT_Mode_SSPulsation.Text = "Steady State Pulsation"
        Me.OPT_Mode_SSPulsation.UseVisualStyleBackColor = True
        '
        'OPT_Mode_NaturalFreqEval
        '
        Me.OPT_Mode_NaturalFreqEval.AutoSize = True
        Me.OPT_Mode_NaturalFreqEval.Checked = True
        Me.OPT_Mode_NaturalFreqEval.Location = New System.Drawing.Point(72, 19)
        Me.OPT_Mode_NaturalFreqEval.Name = "OPT_Mode_NaturalFreqEval"
        Me.OPT_Mode_NaturalFreqEval.Size = New System.Drawing.Size(165, 17)
        Me.OPT_Mode_NaturalFreqEval.TabIndex = 23
        Me.OPT_Mode_NaturalFreqEval.TabStop = True
        Me.OPT_Mode_NaturalFreqEval.Text = "Natural Frequency Evaluation"
        Me.OPT_Mode_NaturalFreqEval.UseVisualStyleBackColor = True
        '
        'OPT_Mode_None
        '
        Me.OPT_Mode_None.AutoSize = True
        Me.OPT_Mode_None.Location = New System.Drawing.Point(14, 19)
        Me.OPT_Mode_None.Name = "OPT_Mode_None"
        Me.OPT_Mode_None.Size = New System.Drawing.Size(51, 17)
        Me.OPT_Mode_None.TabIndex = 0
        Me.OPT_Mode_None.Text = "None"
        Me.OPT_Mode_None.UseVisualStyleBackColor = True
        '
        'FRM_RecipPumpSummaryReadOnly
        '
        Me.FRM_RecipPumpSummaryReadOnly.Controls.Add(Me.LBL_ReadOnlyDischargePressure)
        Me.FRM_RecipPumpSummaryReadOnly.Controls.Add(Me.LBL_ReadOnlyClearance)
        Me.FRM_RecipPumpSummaryReadOnly.Controls.Add(Me.LBL_ReadOnlySuctionPressure)
        Me.FRM_RecipPumpSummaryReadOnly.Controls.Add(Me.LBL_ReadOnlyRodLength)
        Me.FRM_RecipPumpSummaryReadOnly.Controls.Add(Me.LBL_ReadOnlyBore)
        Me.FRM_RecipPumpSummaryReadOnly.Controls.Add(Me.LBL_ReadOnlyStroke)
        Me.FRM_RecipPumpSummaryReadOnly.Location = New System.Drawing.Point(645, 314)
        Me.FRM_RecipPumpSummaryReadOnly.Name = "FRM_RecipPumpSummaryReadOnly"
        Me.FRM_RecipPumpSummaryReadOnly.Size = New System.Drawing.Size(307, 134)
        Me.FRM_RecipPumpSummaryReadOnly.TabIndex = 31
        Me.FRM_RecipPumpSummaryReadOnly.TabStop = False
        Me.FRM_RecipPumpSummaryReadOnly.Text = "Reciprocating Pump Summary"
        Me.FRM_RecipPumpSummaryReadOnly.Visible = False
        '
        'LBL_ReadOnlyRodLength
        '
        Me.LBL_ReadOnlyRodLength.AutoSize = True
        Me.LBL_ReadOnlyRodLength.Location = New System.Drawing.Point(8, 55)
        Me.LBL_ReadOnlyRodLength.Name = "LBL_ReadOnlyRodLength"
        Me.LBL_ReadOnlyRodLength.Size = New System.Drawing.Size(78, 13)
        Me.LBL_ReadOnlyRodLength.TabIndex = 27
        Me.LBL_ReadOnlyRodLength.Text = "Rod Length: ---"
        '
        'LBL_ReadOnlyBore
        '
        Me.LBL_ReadOnlyBore.AutoSize = True
        Me.LBL_ReadOnlyBore.Location = New System.Drawing.Point(8, 18)
        Me.LBL_ReadOnlyBore.Name = "LBL_ReadOnlyBore"
        Me.LBL_ReadOnlyBore.Size = New System.Drawing.Size(44, 13)
        Me.LBL_ReadOnlyBore.TabIndex = 29
        Me.LBL_ReadOnlyBore.Text = "Bore: ---"
        '
        'LBL_ReadOnlyStroke
        '
        Me.LBL_ReadOnlyStroke.AutoSize = True
        Me.LBL_ReadOnlyStroke.Location = New System.Drawing.Point(8, 36)
        Me.LBL_ReadOnlyStroke.Name = "LBL_ReadOnlyStroke"
        Me.LBL_ReadOnlyStroke.Size = New System.Drawing.Size(53, 13)
        Me.LBL_ReadOnlyStroke.TabIndex = 28
        Me.LBL_ReadOnlyStroke.Text = "Stroke: ---"
        '
        'LBL_ReadOnlyDischargePressure
        '
        Me.LBL_ReadOnlyDischargePressure.AutoSize = True
        Me.LBL_ReadOnlyDischargePressure.Location = New System.Drawing.Point(8, 110)
        Me.LBL_ReadOnlyDischargePressure.Name = "LBL_ReadOnlyDischargePressure"
        Me.LBL_ReadOnlyDischargePressure.Size = New System.Drawing.Size(114, 13)
        Me.LBL_ReadOnlyDischargePressure.TabIndex = 30
        Me.LBL_ReadOnlyDischargePressure.Text = "Discharge Pressure: ---"
        '
        'LBL_ReadOnlyClearance
        '
        Me.LBL_ReadOnlyClearance.AutoSize = True
        Me.LBL_ReadOnlyClearance.Location = New System.Drawing.Point(8, 73)
        Me.LBL_ReadOnlyClearance.Name = "LBL_ReadOnlyClearance"
        Me.LBL_ReadOnlyClearance.Size = New System.Drawing.Size(70, 13)
        Me.LBL_ReadOnlyClearance.TabIndex = 32
        Me.LBL_ReadOnlyClearance.Text = "Clearance: ---"
        '
        'LBL_ReadOnlySuctionPressure
        '
        Me.LBL_ReadOnlySuctionPressure.AutoSize = True
        Me.LBL_ReadOnlySuctionPressure.Location = New System.Drawing.Point(8, 91)
        Me.LBL_ReadOnlySuctionPressure.Name = "LBL_ReadOnlySuctionPressure"
        Me.LBL_ReadOnlySuctionPressure.Size = New System.Drawing.Size(102, 13)
        Me.LBL_ReadOnlySuctionPressure.TabIndex = 31
        Me.LBL_ReadOnlySuctionPressure.Text = "Suction Pressure: ---"
        '
        'FRM_ExcitationRPMScenarios
        '
        Me.FRM_ExcitationRPMScenarios.RENVEVIACheckEventClearTextOption = False
        Me.FRM_ExcitationRPMScenarios.RENVEVIAExpandedHeight = 165
        Me.FRM_ExcitationRPMScenarios.RENVEVIALineColor = System.Drawing.Color.LightGray
        Me.FRM_ExcitationRPMScenarios.RENVEVIAText = "Excitation RPM Scenarios"
        Me.FRM_ExcitationRPMScenarios.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_ExcitationRPMNumberOfHeads)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_ExcitationRPMNumberOfHeads)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_StrokeVSRodWarning)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_ExcitationRPMScenariosNote)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.BTN_Help_ExcitationRPMScenario)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.Label3)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.CMB_DischargePressureUnits)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.CMB_SuctionPressureUnits)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_DischargePressure)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_PressureDischarge)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_SuctionPressure)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_PressureSuction)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_Clearance)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_Clearance)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_MinPumpRPMUnits)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_MinPumpRPM)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_MinPumpSpeed)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.CMB_RodLengthUnits)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.CMB_StrokeUnits)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.CMB_BoreUnits)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_RodLength)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.Label9)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_Stroke)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_Stroke)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.TXT_Bore)
        Me.FRM_ExcitationRPMScenarios.Controls.Add(Me.LBL_Bore)
        Me.FRM_ExcitationRPMScenarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ExcitationRPMScenarios.Location = New System.Drawing.Point(15, 733)
        Me.FRM_ExcitationRPMScenarios.Name = "FRM_ExcitationRPMScenarios"
        Me.FRM_ExcitationRPMScenarios.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ExcitationRPMScenarios.Size = New System.Drawing.Size(599, 25)
        Me.FRM_ExcitationRPMScenarios.TabIndex = 40
        '
        'TXT_ExcitationRPMNumberOfHeads
        '
        Me.TXT_ExcitationRPMNumberOfHeads.Location = New System.Drawing.Point(423, 59)
        Me.TXT_ExcitationRPMNumberOfHeads.Name = "TXT_ExcitationRPMNumberOfHeads"
        Me.TXT_ExcitationRPMNumberOfHeads.Size = New System.Drawing.Size(56, 20)
        Me.TXT_ExcitationRPMNumberOfHeads.TabIndex = 97
        '
        'LBL_ExcitationRPMNumberOfHeads
        '
        Me.LBL_ExcitationRPMNumberOfHeads.AutoSize = True
        Me.LBL_ExcitationRPMNumberOfHeads.Location = New System.Drawing.Point(298, 62)
        Me.LBL_ExcitationRPMNumberOfHeads.Name = "LBL_ExcitationRPMNumberOfHeads"
        Me.LBL_ExcitationRPMNumberOfHeads.Size = New System.Drawing.Size(93, 13)
        Me.LBL_ExcitationRPMNumberOfHeads.TabIndex = 96
        Me.LBL_ExcitationRPMNumberOfHeads.Text = "Number of Heads:"
        '
        'LBL_StrokeVSRodWarning
        '
        Me.LBL_StrokeVSRodWarning.ForeColor = System.Drawing.Color.Red
        Me.LBL_StrokeVSRodWarning.Location = New System.Drawing.Point(9, 161)
        Me.LBL_StrokeVSRodWarning.Name = "LBL_StrokeVSRodWarning"
        Me.LBL_StrokeVSRodWarning.Size = New System.Drawing.Size(247, 16)
        Me.LBL_StrokeVSRodWarning.TabIndex = 33
        Me.LBL_StrokeVSRodWarning.Text = "Stroke cannot be greater than Rod Length."
        Me.LBL_StrokeVSRodWarning.Visible = False
        '
        'LBL_ExcitationRPMScenariosNote
        '
        Me.LBL_ExcitationRPMScenariosNote.ForeColor = System.Drawing.Color.Blue
        Me.LBL_ExcitationRPMScenariosNote.Location = New System.Drawing.Point(9, 25)
        Me.LBL_ExcitationRPMScenariosNote.Name = "LBL_ExcitationRPMScenariosNote"
        Me.LBL_ExcitationRPMScenariosNote.Size = New System.Drawing.Size(562, 31)
        Me.LBL_ExcitationRPMScenariosNote.TabIndex = 95
        Me.LBL_ExcitationRPMScenariosNote.Text = resources.GetString("LBL_ExcitationRPMScenariosNote.Text")
        '
        'BTN_Help_ExcitationRPMScenario
        '
        Me.BTN_Help_ExcitationRPMScenario.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help_ExcitationRPMScenario.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help_ExcitationRPMScenario.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Help_ExcitationRPMScenario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help_ExcitationRPMScenario.Location = New System.Drawing.Point(575, 14)
        Me.BTN_Help_ExcitationRPMScenario.Name = "BTN_Help_ExcitationRPMScenario"
        Me.BTN_Help_ExcitationRPMScenario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help_ExcitationRPMScenario.Size = New System.Drawing.Size(20, 20)
        Me.BTN_Help_ExcitationRPMScenario.TabIndex = 34
        Me.BTN_Help_ExcitationRPMScenario.Text = "?"
        Me.BTN_Help_ExcitationRPMScenario.UseVisualStyleBackColor = False
        Me.BTN_Help_ExcitationRPMScenario.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(485, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Percent (%)"
        '
        'CMB_DischargePressureUnits
        '
        Me.CMB_DischargePressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DischargePressureUnits.FormattingEnabled = True
        Me.CMB_DischargePressureUnits.Location = New System.Drawing.Point(485, 136)
        Me.CMB_DischargePressureUnits.Name = "CMB_DischargePressureUnits"
        Me.CMB_DischargePressureUnits.Size = New System.Drawing.Size(93, 21)
        Me.CMB_DischargePressureUnits.TabIndex = 32
        '
        'CMB_SuctionPressureUnits
        '
        Me.CMB_SuctionPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SuctionPressureUnits.FormattingEnabled = True
        Me.CMB_SuctionPressureUnits.Location = New System.Drawing.Point(485, 110)
        Me.CMB_SuctionPressureUnits.Name = "CMB_SuctionPressureUnits"
        Me.CMB_SuctionPressureUnits.Size = New System.Drawing.Size(93, 21)
        Me.CMB_SuctionPressureUnits.TabIndex = 29
        '
        'TXT_DischargePressure
        '
        Me.TXT_DischargePressure.Location = New System.Drawing.Point(424, 137)
        Me.TXT_DischargePressure.Name = "TXT_DischargePressure"
        Me.TXT_DischargePressure.Size = New System.Drawing.Size(55, 20)
        Me.TXT_DischargePressure.TabIndex = 31
        '
        'LBL_PressureDischarge
        '
        Me.LBL_PressureDischarge.AutoSize = True
        Me.LBL_PressureDischarge.Location = New System.Drawing.Point(298, 140)
        Me.LBL_PressureDischarge.Name = "LBL_PressureDischarge"
        Me.LBL_PressureDischarge.Size = New System.Drawing.Size(102, 13)
        Me.LBL_PressureDischarge.TabIndex = 30
        Me.LBL_PressureDischarge.Text = "Discharge Pressure:"
        '
        'TXT_SuctionPressure
        '
        Me.TXT_SuctionPressure.Location = New System.Drawing.Point(424, 111)
        Me.TXT_SuctionPressure.Name = "TXT_SuctionPressure"
        Me.TXT_SuctionPressure.Size = New System.Drawing.Size(55, 20)
        Me.TXT_SuctionPressure.TabIndex = 28
        '
        'LBL_PressureSuction
        '
        Me.LBL_PressureSuction.AutoSize = True
        Me.LBL_PressureSuction.Location = New System.Drawing.Point(298, 114)
        Me.LBL_PressureSuction.Name = "LBL_PressureSuction"
        Me.LBL_PressureSuction.Size = New System.Drawing.Size(90, 13)
        Me.LBL_PressureSuction.TabIndex = 27
        Me.LBL_PressureSuction.Text = "Suction Pressure:"
        '
        'TXT_Clearance
        '
        Me.TXT_Clearance.Location = New System.Drawing.Point(424, 85)
        Me.TXT_Clearance.Name = "TXT_Clearance"
        Me.TXT_Clearance.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Clearance.TabIndex = 25
        '
        'LBL_Clearance
        '
        Me.LBL_Clearance.AutoSize = True
        Me.LBL_Clearance.Location = New System.Drawing.Point(298, 88)
        Me.LBL_Clearance.Name = "LBL_Clearance"
        Me.LBL_Clearance.Size = New System.Drawing.Size(58, 13)
        Me.LBL_Clearance.TabIndex = 24
        Me.LBL_Clearance.Text = "Clearance:"
        '
        'LBL_MinPumpRPMUnits
        '
        Me.LBL_MinPumpRPMUnits.AutoSize = True
        Me.LBL_MinPumpRPMUnits.Location = New System.Drawing.Point(195, 62)
        Me.LBL_MinPumpRPMUnits.Name = "LBL_MinPumpRPMUnits"
        Me.LBL_MinPumpRPMUnits.Size = New System.Drawing.Size(31, 13)
        Me.LBL_MinPumpRPMUnits.TabIndex = 14
        Me.LBL_MinPumpRPMUnits.Text = "RPM"
        '
        'TXT_MinPumpRPM
        '
        Me.TXT_MinPumpRPM.Location = New System.Drawing.Point(134, 59)
        Me.TXT_MinPumpRPM.Name = "TXT_MinPumpRPM"
        Me.TXT_MinPumpRPM.Size = New System.Drawing.Size(55, 20)
        Me.TXT_MinPumpRPM.TabIndex = 13
        '
        'LBL_MinPumpSpeed
        '
        Me.LBL_MinPumpSpeed.AutoSize = True
        Me.LBL_MinPumpSpeed.Location = New System.Drawing.Point(8, 62)
        Me.LBL_MinPumpSpeed.Name = "LBL_MinPumpSpeed"
        Me.LBL_MinPumpSpeed.Size = New System.Drawing.Size(115, 13)
        Me.LBL_MinPumpSpeed.TabIndex = 12
        Me.LBL_MinPumpSpeed.Text = "Minimum Pump Speed:"
        '
        'CMB_RodLengthUnits
        '
        Me.CMB_RodLengthUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_RodLengthUnits.FormattingEnabled = True
        Me.CMB_RodLengthUnits.Location = New System.Drawing.Point(195, 137)
        Me.CMB_RodLengthUnits.Name = "CMB_RodLengthUnits"
        Me.CMB_RodLengthUnits.Size = New System.Drawing.Size(93, 21)
        Me.CMB_RodLengthUnits.TabIndex = 23
        '
        'CMB_StrokeUnits
        '
        Me.CMB_StrokeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_StrokeUnits.FormattingEnabled = True
        Me.CMB_StrokeUnits.Location = New System.Drawing.Point(195, 111)
        Me.CMB_StrokeUnits.Name = "CMB_StrokeUnits"
        Me.CMB_StrokeUnits.Size = New System.Drawing.Size(93, 21)
        Me.CMB_StrokeUnits.TabIndex = 20
        '
        'CMB_BoreUnits
        '
        Me.CMB_BoreUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_BoreUnits.FormattingEnabled = True
        Me.CMB_BoreUnits.Location = New System.Drawing.Point(195, 85)
        Me.CMB_BoreUnits.Name = "CMB_BoreUnits"
        Me.CMB_BoreUnits.Size = New System.Drawing.Size(93, 21)
        Me.CMB_BoreUnits.TabIndex = 17
        '
        'TXT_RodLength
        '
        Me.TXT_RodLength.Location = New System.Drawing.Point(134, 137)
        Me.TXT_RodLength.Name = "TXT_RodLength"
        Me.TXT_RodLength.Size = New System.Drawing.Size(55, 20)
        Me.TXT_RodLength.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 140)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Rod Length:"
        '
        'TXT_Stroke
        '
        Me.TXT_Stroke.Location = New System.Drawing.Point(134, 111)
        Me.TXT_Stroke.Name = "TXT_Stroke"
        Me.TXT_Stroke.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Stroke.TabIndex = 19
        '
        'LBL_Stroke
        '
        Me.LBL_Stroke.AutoSize = True
        Me.LBL_Stroke.Location = New System.Drawing.Point(8, 114)
        Me.LBL_Stroke.Name = "LBL_Stroke"
        Me.LBL_Stroke.Size = New System.Drawing.Size(41, 13)
        Me.LBL_Stroke.TabIndex = 18
        Me.LBL_Stroke.Text = "Stroke:"
        '
        'TXT_Bore
        '
        Me.TXT_Bore.Location = New System.Drawing.Point(134, 85)
        Me.TXT_Bore.Name = "TXT_Bore"
        Me.TXT_Bore.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Bore.TabIndex = 16
        '
        'LBL_Bore
        '
        Me.LBL_Bore.AutoSize = True
        Me.LBL_Bore.Location = New System.Drawing.Point(8, 88)
        Me.LBL_Bore.Name = "LBL_Bore"
        Me.LBL_Bore.Size = New System.Drawing.Size(32, 13)
        Me.LBL_Bore.TabIndex = 15
        Me.LBL_Bore.Text = "Bore:"
        '
        'PNL_Advanced
        '
        Me.PNL_Advanced.BorderBottom = False
        Me.PNL_Advanced.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.PNL_Advanced.BorderLeft = False
        Me.PNL_Advanced.BorderRight = False
        Me.PNL_Advanced.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PNL_Advanced.BorderTop = False
        Me.PNL_Advanced.BorderUnderHeader = False
        Me.PNL_Advanced.Caption = "Advanced Settings"
        Me.PNL_Advanced.CollapsedImage = My.Resources.Resources.chevrondown
        Me.PNL_Advanced.Controls.Add(Me.FRM_AdvancedPulseProperties)
        Me.PNL_Advanced.Controls.Add(Me.FRM_AvgPressureTolerance)
        Me.PNL_Advanced.Controls.Add(Me.FRM_BlockIterLimits)
        Me.PNL_Advanced.ExpandedHeight = 285
        Me.PNL_Advanced.ExpandedImage = My.Resources.Resources.chevronup
        Me.PNL_Advanced.ExpandToFillContainer = False
        Me.PNL_Advanced.FillHeaderWithButton = True
        Me.PNL_Advanced.HasHeader = True
        Me.PNL_Advanced.HeaderHeight = 25
        Me.PNL_Advanced.HeightMax = 0
        Me.PNL_Advanced.HeightMin = 2
        Me.PNL_Advanced.IsExpanded = True
        Me.PNL_Advanced.Location = New System.Drawing.Point(15, 764)
        Me.PNL_Advanced.MinimumSize = New System.Drawing.Size(2, 2)
        Me.PNL_Advanced.Name = "PNL_Advanced"
        Me.PNL_Advanced.Size = New System.Drawing.Size(599, 285)
        Me.PNL_Advanced.TabIndex = 39
        Me.PNL_Advanced.Text = "RENVEVIAPanelXPand"
        '
        'FRM_AdvancedPulseProperties
        '
        Me.FRM_AdvancedPulseProperties.Controls.Add(Me.TXT_PulseStartTime)
        Me.FRM_AdvancedPulseProperties.Controls.Add(Me.LBL_PulseStartTime)
        Me.FRM_AdvancedPulseProperties.Controls.Add(Me.CMB_PulseStartTimeUnits)
        Me.FRM_AdvancedPulseProperties.Controls.Add(Me.FRM_PulseMagnitude)
        Me.FRM_AdvancedPulseProperties.Location = New System.Drawing.Point(12, 144)
        Me.FRM_AdvancedPulseProperties.Name = "FRM_AdvancedPulseProperties"
        Me.FRM_AdvancedPulseProperties.Size = New System.Drawing.Size(286, 134)
        Me.FRM_AdvancedPulseProperties.TabIndex = 41
        Me.FRM_AdvancedPulseProperties.TabStop = False
        Me.FRM_AdvancedPulseProperties.Text = "Advanced Pulse Properties"
        '
        'TXT_PulseStartTime
        '
        Me.TXT_PulseStartTime.AcceptsReturn = True
        Me.TXT_PulseStartTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PulseStartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PulseStartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PulseStartTime.Location = New System.Drawing.Point(102, 19)
        Me.TXT_PulseStartTime.MaxLength = 0
        Me.TXT_PulseStartTime.Name = "TXT_PulseStartTime"
        Me.TXT_PulseStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PulseStartTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_PulseStartTime.TabIndex = 43
        '
        'LBL_PulseStartTime
        '
        Me.LBL_PulseStartTime.AutoSize = True
        Me.LBL_PulseStartTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PulseStartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PulseStartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PulseStartTime.Location = New System.Drawing.Point(9, 22)
        Me.LBL_PulseStartTime.Name = "LBL_PulseStartTime"
        Me.LBL_PulseStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PulseStartTime.Size = New System.Drawing.Size(87, 13)
        Me.LBL_PulseStartTime.TabIndex = 42
        Me.LBL_PulseStartTime.Text = "Pulse Start Time:"
        '
        'CMB_PulseStartTimeUnits
        '
        Me.CMB_PulseStartTimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PulseStartTimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PulseStartTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PulseStartTimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PulseStartTimeUnits.Location = New System.Drawing.Point(170, 19)
        Me.CMB_PulseStartTimeUnits.Name = "CMB_PulseStartTimeUnits"
        Me.CMB_PulseStartTimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PulseStartTimeUnits.Size = New System.Drawing.Size(106, 21)
        Me.CMB_PulseStartTimeUnits.TabIndex = 44
        '
        'FRM_PulseMagnitude
        '
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_PeakMagValue)
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_NotePulseAdditive)
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_PulseMagUnits)
        Me.FRM_PulseMagnitude.Controls.Add(Me.TXT_PulseMagUserValue)
        Me.FRM_PulseMagnitude.Controls.Add(Me.OPT_PulseMagUser)
        Me.FRM_PulseMagnitude.Controls.Add(Me.OPT_PulseMagAuto)
        Me.FRM_PulseMagnitude.Location = New System.Drawing.Point(6, 45)
        Me.FRM_PulseMagnitude.Name = "FRM_PulseMagnitude"
        Me.FRM_PulseMagnitude.Size = New System.Drawing.Size(270, 81)
        Me.FRM_PulseMagnitude.TabIndex = 6
        Me.FRM_PulseMagnitude.TabStop = False
        Me.FRM_PulseMagnitude.Text = "Pulse Magnitude"
        '
        'LBL_PeakMagValue
        '
        Me.LBL_PeakMagValue.AutoSize = True
        Me.LBL_PeakMagValue.Location = New System.Drawing.Point(10, 60)
        Me.LBL_PeakMagValue.Name = "LBL_PeakMagValue"
        Me.LBL_PeakMagValue.Size = New System.Drawing.Size(115, 13)
        Me.LBL_PeakMagValue.TabIndex = 6
        Me.LBL_PeakMagValue.Text = "Peak: 999.999 gal/min"
        '
        'LBL_NotePulseAdditive
        '
        Me.LBL_NotePulseAdditive.AutoSize = True
        Me.LBL_NotePulseAdditive.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_NotePulseAdditive.Location = New System.Drawing.Point(9, 60)
        Me.LBL_NotePulseAdditive.Name = "LBL_NotePulseAdditive"
        Me.LBL_NotePulseAdditive.Size = New System.Drawing.Size(225, 13)
        Me.LBL_NotePulseAdditive.TabIndex = 93
        Me.LBL_NotePulseAdditive.Text = "NOTE: Value is Additive to Steady State Flow."
        Me.LBL_NotePulseAdditive.Visible = False
        '
        'LBL_PulseMagUnits
        '
        Me.LBL_PulseMagUnits.AutoSize = True
        Me.LBL_PulseMagUnits.Location = New System.Drawing.Point(176, 38)
        Me.LBL_PulseMagUnits.Name = "LBL_PulseMagUnits"
        Me.LBL_PulseMagUnits.Size = New System.Drawing.Size(35, 13)
        Me.LBL_PulseMagUnits.TabIndex = 4
        Me.LBL_PulseMagUnits.Text = "m3/hr"
        '
        'TXT_PulseMagUserValue
        '
        Me.TXT_PulseMagUserValue.Location = New System.Drawing.Point(115, 35)
        Me.TXT_PulseMagUserValue.Name = "TXT_PulseMagUserValue"
        Me.TXT_PulseMagUserValue.Size = New System.Drawing.Size(55, 20)
        Me.TXT_PulseMagUserValue.TabIndex = 3
        '
        'OPT_PulseMagUser
        '
        Me.OPT_PulseMagUser.AutoSize = True
        Me.OPT_PulseMagUser.Location = New System.Drawing.Point(12, 35)
        Me.OPT_PulseMagUser.Name = "OPT_PulseMagUser"
        Me.OPT_PulseMagUser.Size = New System.Drawing.Size(97, 17)
        Me.OPT_PulseMagUser.TabIndex = 2
        Me.OPT_PulseMagUser.Text = "User Specified:"
        Me.OPT_PulseMagUser.UseVisualStyleBackColor = True
        '
        'OPT_PulseMagAuto
        '
        Me.OPT_PulseMagAuto.AutoSize = True
        Me.OPT_PulseMagAuto.Checked = True
        Me.OPT_PulseMagAuto.Location = New System.Drawing.Point(12, 17)
        Me.OPT_PulseMagAuto.Name = "OPT_PulseMagAuto"
        Me.OPT_PulseMagAuto.Size = New System.Drawing.Size(199, 17)
        Me.OPT_PulseMagAuto.TabIndex = 0
        Me.OPT_PulseMagAuto.TabStop = True
        Me.OPT_PulseMagAuto.Text = "Automatic (Twice Steady-State Flow)"
        Me.OPT_PulseMagAuto.UseVisualStyleBackColor = True
        '
        'FRM_AvgPressureTolerance
        '
        Me.FRM_AvgPressureTolerance.Controls.Add(Me.CMB_AvgPressure_ToleranceType)
        Me.FRM_AvgPressureTolerance.Controls.Add(Me.TXT_ToleranceAvgPressure_Relative_Unit)
        Me.FRM_AvgPressureTolerance.Controls.Add(Me.TXT_ToleranceAvgPressure_Relative)
        Me.FRM_AvgPressureTolerance.Controls.Add(Me.LBL_ToleranceAvgPressure_Absolute)
        Me.FRM_AvgPressureTolerance.Controls.Add(Me.LBL_ToleranceAvgPressure_Relative)
        Me.FRM_AvgPressureTolerance.Controls.Add(Me.TXT_ToleranceAvgPressure_Absolute)
        Me.FRM_AvgPressureTolerance.Controls.Add(Me.CMB_ToleranceAvgPressure_Absolute_Units)
        Me.FRM_AvgPressureTolerance.Location = New System.Drawing.Point(13, 33)
        Me.FRM_AvgPressureTolerance.Name = "FRM_AvgPressureTolerance"
        Me.FRM_AvgPressureTolerance.Size = New System.Drawing.Size(205, 105)
        Me.FRM_AvgPressureTolerance.TabIndex = 40
        Me.FRM_AvgPressureTolerance.TabStop = False
        Me.FRM_AvgPressureTolerance.Text = "Average Pressure Tolerance"
        '
        'CMB_AvgPressure_ToleranceType
        '
        Me.CMB_AvgPressure_ToleranceType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_AvgPressure_ToleranceType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_AvgPressure_ToleranceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_AvgPressure_ToleranceType.FormattingEnabled = True
        Me.CMB_AvgPressure_ToleranceType.Location = New System.Drawing.Point(14, 23)
        Me.CMB_AvgPressure_ToleranceType.Name = "CMB_AvgPressure_ToleranceType"
        Me.CMB_AvgPressure_ToleranceType.Size = New System.Drawing.Size(153, 21)
        Me.CMB_AvgPressure_ToleranceType.TabIndex = 10
        '
        'TXT_ToleranceAvgPressure_Relative_Unit
        '
        Me.TXT_ToleranceAvgPressure_Relative_Unit.AutoSize = True
        Me.TXT_ToleranceAvgPressure_Relative_Unit.Location = New System.Drawing.Point(121, 79)
        Me.TXT_ToleranceAvgPressure_Relative_Unit.Name = "TXT_ToleranceAvgPressure_Relative_Unit"
        Me.TXT_ToleranceAvgPressure_Relative_Unit.Size = New System.Drawing.Size(15, 13)
        Me.TXT_ToleranceAvgPressure_Relative_Unit.TabIndex = 15
        Me.TXT_ToleranceAvgPressure_Relative_Unit.Text = "%"
        '
        'TXT_ToleranceAvgPressure_Relative
        '
        Me.TXT_ToleranceAvgPressure_Relative.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ToleranceAvgPressure_Relative.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TXT_ToleranceAvgPressure_Relative.Location = New System.Drawing.Point(62, 75)
        Me.TXT_ToleranceAvgPressure_Relative.Name = "TXT_ToleranceAvgPressure_Relative"
        Me.TXT_ToleranceAvgPressure_Relative.Size = New System.Drawing.Size(57, 20)
        Me.TXT_ToleranceAvgPressure_Relative.TabIndex = 14
        '
        'LBL_ToleranceAvgPressure_Absolute
        '
        Me.LBL_ToleranceAvgPressure_Absolute.AutoSize = True
        Me.LBL_ToleranceAvgPressure_Absolute.Location = New System.Drawing.Point(11, 53)
        Me.LBL_ToleranceAvgPressure_Absolute.Name = "LBL_ToleranceAvgPressure_Absolute"
        Me.LBL_ToleranceAvgPressure_Absolute.Size = New System.Drawing.Size(51, 13)
        Me.LBL_ToleranceAvgPressure_Absolute.TabIndex = 9
        Me.LBL_ToleranceAvgPressure_Absolute.Text = "Absolute:"
        '
        'LBL_ToleranceAvgPressure_Relative
        '
        Me.LBL_ToleranceAvgPressure_Relative.AutoSize = True
        Me.LBL_ToleranceAvgPressure_Relative.Location = New System.Drawing.Point(11, 78)
        Me.LBL_ToleranceAvgPressure_Relative.Name = "LBL_ToleranceAvgPressure_Relative"
        Me.LBL_ToleranceAvgPressure_Relative.Size = New System.Drawing.Size(49, 13)
        Me.LBL_ToleranceAvgPressure_Relative.TabIndex = 13
        Me.LBL_ToleranceAvgPressure_Relative.Text = "Relative:"
        '
        'TXT_ToleranceAvgPressure_Absolute
        '
        Me.TXT_ToleranceAvgPressure_Absolute.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ToleranceAvgPressure_Absolute.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TXT_ToleranceAvgPressure_Absolute.Location = New System.Drawing.Point(62, 50)
        Me.TXT_ToleranceAvgPressure_Absolute.Name = "TXT_ToleranceAvgPressure_Absolute"
        Me.TXT_ToleranceAvgPressure_Absolute.Size = New System.Drawing.Size(57, 20)
        Me.TXT_ToleranceAvgPressure_Absolute.TabIndex = 11
        '
        'CMB_ToleranceAvgPressure_Absolute_Units
        '
        Me.CMB_ToleranceAvgPressure_Absolute_Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ToleranceAvgPressure_Absolute_Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ToleranceAvgPressure_Absolute_Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ToleranceAvgPressure_Absolute_Units.FormattingEnabled = True
        Me.CMB_ToleranceAvgPressure_Absolute_Units.Location = New System.Drawing.Point(124, 50)
        Me.CMB_ToleranceAvgPressure_Absolute_Units.Name = "CMB_ToleranceAvgPressure_Absolute_Units"
        Me.CMB_ToleranceAvgPressure_Absolute_Units.Size = New System.Drawing.Size(73, 21)
        Me.CMB_ToleranceAvgPressure_Absolute_Units.TabIndex = 12
        '
        'FRM_BlockIterLimits
        '
        Me.FRM_BlockIterLimits.Controls.Add(Me.LBL_RevsOrStepsPerBlock)
        Me.FRM_BlockIterLimits.Controls.Add(Me.TXT_RevsOrStepsPerBlock)
        Me.FRM_BlockIterLimits.Controls.Add(Me.LBL_SuccessiveBlocksRequired)
        Me.FRM_BlockIterLimits.Controls.Add(Me.TXT_SuccessiveBlocksRequired)
        Me.FRM_BlockIterLimits.Controls.Add(Me.LBL_MaxNumberOfBlocks)
        Me.FRM_BlockIterLimits.Controls.Add(Me.TXT_MaxNumberOfBlocks)
        Me.FRM_BlockIterLimits.Location = New System.Drawing.Point(228, 33)
        Me.FRM_BlockIterLimits.Name = "FRM_BlockIterLimits"
        Me.FRM_BlockIterLimits.Size = New System.Drawing.Size(239, 105)
        Me.FRM_BlockIterLimits.TabIndex = 29
        Me.FRM_BlockIterLimits.TabStop = False
        Me.FRM_BlockIterLimits.Text = "Iteration Limits"
        '
        'LBL_RevsOrStepsPerBlock
        '
        Me.LBL_RevsOrStepsPerBlock.AutoSize = True
        Me.LBL_RevsOrStepsPerBlock.Location = New System.Drawing.Point(14, 46)
        Me.LBL_RevsOrStepsPerBlock.Name = "LBL_RevsOrStepsPerBlock"
        Me.LBL_RevsOrStepsPerBlock.Size = New System.Drawing.Size(113, 13)
        Me.LBL_RevsOrStepsPerBlock.TabIndex = 12
        Me.LBL_RevsOrStepsPerBlock.Text = "Revolutions per block:"
        '
        'TXT_RevsOrStepsPerBlock
        '
        Me.TXT_RevsOrStepsPerBlock.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RevsOrStepsPerBlock.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_RevsOrStepsPerBlock.Location = New System.Drawing.Point(159, 43)
        Me.TXT_RevsOrStepsPerBlock.Name = "TXT_RevsOrStepsPerBlock"
        Me.TXT_RevsOrStepsPerBlock.Size = New System.Drawing.Size(57, 20)
        Me.TXT_RevsOrStepsPerBlock.TabIndex = 13
        '
        'LBL_SuccessiveBlocksRequired
        '
        Me.LBL_SuccessiveBlocksRequired.AutoSize = True
        Me.LBL_SuccessiveBlocksRequired.Location = New System.Drawing.Point(14, 72)
        Me.LBL_SuccessiveBlocksRequired.Name = "LBL_SuccessiveBlocksRequired"
        Me.LBL_SuccessiveBlocksRequired.Size = New System.Drawing.Size(140, 13)
        Me.LBL_SuccessiveBlocksRequired.TabIndex = 10
        Me.LBL_SuccessiveBlocksRequired.Text = "Successive blocks required:"
        '
        'TXT_SuccessiveBlocksRequired
        '
        Me.TXT_SuccessiveBlocksRequired.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SuccessiveBlocksRequired.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SuccessiveBlocksRequired.Location = New System.Drawing.Point(159, 69)
        Me.TXT_SuccessiveBlocksRequired.Name = "TXT_SuccessiveBlocksRequired"
        Me.TXT_SuccessiveBlocksRequired.Size = New System.Drawing.Size(57, 20)
        Me.TXT_SuccessiveBlocksRequired.TabIndex = 11
        '
        'LBL_MaxNumberOfBlocks
        '
        Me.LBL_MaxNumberOfBlocks.AutoSize = True
        Me.LBL_MaxNumberOfBlocks.Location = New System.Drawing.Point(14, 21)
        Me.LBL_MaxNumberOfBlocks.Name = "LBL_MaxNumberOfBlocks"
        Me.LBL_MaxNumberOfBlocks.Size = New System.Drawing.Size(138, 13)
        Me.LBL_MaxNumberOfBlocks.TabIndex = 8
        Me.LBL_MaxNumberOfBlocks.Text = "Maximum number of blocks:"
        '
        'TXT_MaxNumberOfBlocks
        '
        Me.TXT_MaxNumberOfBlocks.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxNumberOfBlocks.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MaxNumberOfBlocks.Location = New System.Drawing.Point(159, 18)
        Me.TXT_MaxNumberOfBlocks.Name = "TXT_MaxNumberOfBlocks"
        Me.TXT_MaxNumberOfBlocks.Size = New System.Drawing.Size(57, 20)
        Me.TXT_MaxNumberOfBlocks.TabIndex = 9
        '
        'CMB_Compressor
        '
        Me.CMB_Compressor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Compressor.FormattingEnabled = True
        Me.CMB_Compressor.Location = New System.Drawing.Point(116, 47)
        Me.CMB_Compressor.Name = "CMB_Compressor"
        Me.CMB_Compressor.Size = New System.Drawing.Size(174, 21)
        Me.CMB_Compressor.TabIndex = 29
        '
        'CMB_PulseLocation
        '
        Me.CMB_PulseLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PulseLocation.FormattingEnabled = True
        Me.CMB_PulseLocation.Location = New System.Drawing.Point(75, 22)
        Me.CMB_PulseLocation.Name = "CMB_PulseLocation"
        Me.CMB_PulseLocation.Size = New System.Drawing.Size(174, 21)
        Me.CMB_PulseLocation.TabIndex = 1
        '
        'AS_Pulsation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoScrollMargin = New System.Drawing.Size(0, 5)
        Me.Controls.Add(Me.FRM_RecipPumpSummaryReadOnly)
        Me.Controls.Add(Me.FRM_ExcitationRPMScenarios)
        Me.Controls.Add(Me.PNL_Advanced)
        Me.Controls.Add(Me.FRM_FreqAnalysisMode)
        Me.Controls.Add(Me.FRM_PulsationSource)
        Me.Controls.Add(Me.FRM_ArtificialPulsationResolution)
        Me.Controls.Add(Me.FRM_PulsationSummary)
        Me.Controls.Add(Me.FRM_Pulsation_FrequencyAnalysis)
        Me.Controls.Add(Me.FRM_PulseLocation)
        Me.MinimumSize = New System.Drawing.Size(485, 415)
        Me.Name = "AS_Pulsation"
        Me.Size = New System.Drawing.Size(747, 1057)
        Me.FRM_PulsationSummary.ResumeLayout(False)
        Me.FRM_MinSimulationDuration.ResumeLayout(False)
        Me.FRM_MinSimulationDuration.PerformLayout()
        Me.FRM_MinSections.ResumeLayout(False)
        Me.FRM_MinSections.PerformLayout()
        Me.FRM_Pulsation_FrequencyAnalysis.ResumeLayout(False)
        Me.FRM_Pulsation_FrequencyAnalysis.PerformLayout()
        Me.FRM_CutoffFrequency.ResumeLayout(False)
        Me.FRM_CutoffFrequency.PerformLayout()
        Me.FRM_PulseLocation.ResumeLayout(False)
        Me.FRM_PulseLocation.PerformLayout()
        Me.FRM_PulsationSource.ResumeLayout(False)
        Me.FRM_PulsationSource.PerformLayout()
        Me.FRM_ArtificialPulsationResolution.ResumeLayout(False)
        Me.FRM_ArtificialPulsationResolution.PerformLayout()
        CType(Me.IMG_ArtificialTransientResolution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_FreqAnalysisMode.ResumeLayout(False)
        Me.FRM_FreqAnalysisMode.PerformLayout()
        Me.FRM_RecipPumpSummaryReadOnly.ResumeLayout(False)
        Me.FRM_RecipPumpSummaryReadOnly.PerformLayout()
        Me.FRM_ExcitationRPMScenarios.ResumeLayout(False)
        Me.FRM_ExcitationRPMScenarios.PerformLayout()
        Me.PNL_Advanced.ResumeLayout(False)
        Me.FRM_AdvancedPulseProperties.ResumeLayout(False)
        Me.FRM_AdvancedPulseProperties.PerformLayout()
        Me.FRM_PulseMagnitude.ResumeLayout(False)
        Me.FRM_PulseMagnitude.PerformLayout()
        Me.FRM_AvgPressureTolerance.ResumeLayout(False)
        Me.FRM_AvgPressureTolerance.PerformLayout()
        Me.FRM_BlockIterLimits.ResumeLayout(False)
        Me.FRM_BlockIterLimits.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
