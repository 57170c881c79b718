' Edits the pulsation frequency analysis settings on private copies of the setup data, which the
' constructor creates with CopyMeFrom before anything is shown. LoadData fills the pick lists and
' default values, then pushes the stored parameters into the controls for the saved analysis mode
' (none, natural frequency evaluation or steady-state pulsation). TransferData goes the other way:
' it reads only the controls that belong to the checked mode option back into
' localPFAData.localPFAParameters. Both LoadData and TransferData end by calling
' Check_Pulsation_Parameters, and LoadFlag stays True until the first LoadData has finished.
Partial Public Class AS_Pulsation
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' LoadData hides these three start-time controls whatever the mode, and TransferData reads
    ''' none of them.
    ''' </summary>
    Public WithEvents TXT_PulseStartTime As System.Windows.Forms.TextBox
    Public WithEvents CMB_PulseStartTimeUnits As RENVEVIAUnitComboBox
    Public WithEvents LBL_PulseStartTime As System.Windows.Forms.Label

#Region "Variable Definitions"

    'copies of the data structures for performing analysis locally
    Private localPFAData As AnalysisSetup.PulsationData
    ''' <summary>
    ''' The constructor creates a new object for each of these and fills it through CopyMeFrom with
    ''' ALL_SECTIONS_IN_GROUP; the shown methods write only into localPFAData.
    ''' </summary>
    Private localFluidData As AnalysisSetup.FluidPropertiesData
    Private localTransientData As AnalysisSetup.TransientData
    Private localPipeSectioningData As AnalysisSetup.PipeSectioningData
    Private localAdvancedData As AnalysisSetup.MiscData

    ''' <summary>
    ''' Stays True from construction until LoadData has run, and the constructor clears it only
    ''' afterwards, so it marks the window in which the controls are being filled from stored data.
    ''' </summary>
    Dim LoadFlag As Boolean = True
#End Region

    ''' <summary>
    '''Set up the data in the component with values from the current analysis setup
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub New(ByVal PFADataIn As AnalysisSetup.PulsationData,
                   ByVal FluidDataIn As AnalysisSetup.FluidPropertiesData,
                    ByVal TransientDataIn As AnalysisSetup.TransientData,
                    ByVal SectioningDataIn As AnalysisSetup.PipeSectioningData,
                    ByVal AdvancedDataIn As AnalysisSetup.MiscData
                    )

        InitializeComponent()
        ' The data objects are built after InitializeComponent, so the controls exist before
        ' LoadData fills them.
        localPFAData = New AnalysisSetup.PulsationData
        localPFAData.CopyMeFrom(PFADataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        localTransientData = New AnalysisSetup.TransientData
        localTransientData.CopyMeFrom(TransientDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        localPipeSectioningData = New AnalysisSetup.PipeSectioningData
        localPipeSectioningData.CopyMeFrom(SectioningDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        localFluidData = New AnalysisSetup.FluidPropertiesData
        localFluidData.CopyMeFrom(FluidDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        localAdvancedData = New AnalysisSetup.MiscData
        localAdvancedData.CopyMeFrom(AdvancedDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        ' LoadData needs both the controls and the filled localPFAData, so it must come after
        ' every copy; LoadFlag is cleared only once it returns.
        LoadData()
        LoadFlag = False

    End Sub

    ''' <summary>
    ''' Defaults are written before the mode branch, so a stored value replaces a default only when
    ''' it passes its own check (usually greater than zero).
    ''' </summary>
    Private Sub LoadData()

        With localPFAData.localPFAParameters

            'load in possible pulse locations
            Dim ListOfJctsWithPulsationInfo As Dictionary(Of Integer, String)
            ' Each dictionary entry becomes one list item: the value is the display text and the
            ' key is the item value, which TransferData reads back as PulseJctIndex.
            ListOfJctsWithPulsationInfo = PFA_Mod.GetListOfPossiblePulseLocations()

            With CMB_PulseLocation
                ' Items are added between BindStart and BindEnd, the same bracket used for every
                ' list this method fills.
                .BindStart()
                For Each JctIndex As String In ListOfJctsWithPulsationInfo.Keys
                    .RENVEVIAListAdd(ListOfJctsWithPulsationInfo.Item(JctIndex), JctIndex)
                Next
                .BindEnd()
            End With

            'load in the list of possible reciprocating pumps
            Dim RecipPump As SortedList(Of Integer, String)
            ' "User Defined" is added first with value 0, followed by the compressors in the
            ' sorted key order of the SortedList; the selected value is later stored as
            ' ReciprocatingCompressorTag, so a tag of 0 selects "User Defined".
            RecipPump = PFA_Mod.GetListOfReciprocatingCompressors()

            With CMB_Compressor
                .BindStart()
                .RENVEVIAListAdd("User Defined", 0)
                For Each CompressorTag As String In RecipPump.Keys
                    .RENVEVIAListAdd(RecipPump.Item(CompressorTag), CompressorTag)
                Next
                .BindEnd()
            End With

            ' Hidden in every mode; nothing in this method shows them again.
            LBL_PulseStartTime.Visible = False
            TXT_PulseStartTime.Visible = False
            CMB_PulseStartTimeUnits.Visible = False

            'set up location for the other side panels
            FRM_PulseMagnitude.Top = 0
            FRM_PulseMagnitude.Left = 0
            FRM_AdvancedPulseProperties.Height = FRM_PulseMagnitude.Height
            FRM_AdvancedPulseProperties.Width = FRM_PulseMagnitude.Width

            'Set default values for pulsation resolution options
            'Average pressure tolerance options
            With CMB_AvgPressure_ToleranceType
                ' Each entry carries its ToleranceType value, so RENVEVIAListSetSelectedItem can
                ' select by stored value and TransferData can map the displayed text back with
                ' RENVEVIAListGetValue.
                .BindStart()
                .RENVEVIAListAdd("Either Absolute Or Relative", ComponentData.PFAParamsStruct.ToleranceType.EitherAbsoluteOrRelative)
                .RENVEVIAListAdd("Both Absolute And Relative", ComponentData.PFAParamsStruct.ToleranceType.BothAbsoluteAndRelative)
                .RENVEVIAListAdd("Absolute Only", ComponentData.PFAParamsStruct.ToleranceType.AbsoluteOnly)
                .RENVEVIAListAdd("Relative Only", ComponentData.PFAParamsStruct.ToleranceType.RelativeOnly)
                .BindEnd()
            End With
            ' Must run before the default absolute tolerance is computed, because that conversion
            ' uses this combo's text as the target unit.
            Units_Mod.LoadUnitsInCombo(CMB_ToleranceAvgPressure_Absolute_Units, UnitID.Pressure)

            LBL_Pulsation_NoFlowJct.Text = "Pulse can only be applied at Positive Displacement Compressors with a fixed mass flow rate or Assigned Flow junctions with a fixed mass flow rate."

            FRM_ExcitationRPMScenarios.Visible = False
            ' Set here, so no branch of the mode switch below changes it.
            PNL_Advanced.Width = 571


            ' The default absolute tolerance is 0.1 psia converted into the unit the combo shows,
            ' and it is written only when the box is empty, so text already present is kept.
            If TXT_ToleranceAvgPressure_Absolute.Text = "" Then
                TXT_ToleranceAvgPressure_Absolute.Text = Units_Mod.ConvertPressure(0.1, "psia", CMB_ToleranceAvgPressure_Absolute_Units.Text, -1).ToString
            End If
            ' These defaults stand unless the steady-state branch with steadying enabled finds
            ' positive stored values to replace them.
            TXT_ToleranceAvgPressure_Relative.Text = "0.1"

            TXT_MaxNumberOfBlocks.Text = "10"
            TXT_SuccessiveBlocksRequired.Text = "2"
            TXT_RevsOrStepsPerBlock.Text = "10"

            FRM_AdvancedPulseProperties.Top = 30


            'Switch to selected mode
            Select Case .PulsationFrequencyAnalysisMode

                Case pulsationFreqAnalysisModeEnum.None
                    OPT_Mode_None.Checked = True
                    OPT_Mode_None_CheckedChanged(Nothing, Nothing)

                Case pulsationFreqAnalysisModeEnum.NaturalFrequencyEvaluation
                    OPT_Mode_NaturalFreqEval.Checked = True
                    OPT_Mode_NaturalFreqEval_CheckedChanged(Nothing, Nothing)

                    CheckPFAPulseLocationTagValid()
                    UpdatePeakMagnitudeText()


                    ' The sample count is shown only when positive; zero or a negative count
                    ' leaves the textbox as it was.
                    If .MinNumFequencySamples > 0 Then
                        TXT_Pulsation_MinSamples.Text = .MinNumFequencySamples.ToString
                    End If

                    ' A user cutoff disables every pump-based estimate input, while the PD pump
                    ' estimate enables them and fills them from the stored values.
                    Select Case .PFACutoffFequencyType
                        Case ComponentData.pfacutofftypeEnum.pfacutofftypeUser
                            OPT_CutoffFreqUser.Checked = True
                            LBL_CutoffFreqPumpSpeed.Enabled = False
                            TXT_CutoffFreqPumpSpeed.Enabled = False
                            LBL_CutoffFreqPumpSpeedUnits.Enabled = False
                            LBL_CutoffFreqPDPumpHeads.Enabled = False
                            TXT_CutoffFreqNumHeads.Enabled = False
                            LBL_CutoffFreqSpeedBuffer.Enabled = False
                            TXT_CutoffFreqSpeedBuffer.Enabled = False
                            LBL_CutoffFreqSpeedBufferUnits.Enabled = False
                        Case ComponentData.pfacutofftypeEnum.pfacutofftypePDPump
                            OPT_EstimateCutOffFreq.Checked = True

                            LBL_CutoffFreqPumpSpeed.Enabled = True
                            TXT_CutoffFreqPumpSpeed.Enabled = True
                            LBL_CutoffFreqPumpSpeedUnits.Enabled = True
                            LBL_CutoffFreqPDPumpHeads.Enabled = True
                            TXT_CutoffFreqNumHeads.Enabled = True
                            LBL_CutoffFreqSpeedBuffer.Enabled = True
                            TXT_CutoffFreqSpeedBuffer.Enabled = True
                            LBL_CutoffFreqSpeedBufferUnits.Enabled = True

                            ' Heads and speed must be greater than zero to be shown, but the
                            ' buffer test is >= 0, so a stored buffer of 0 is displayed while a
                            ' stored speed of 0 is not.
                            If .PFANumHeads_CutoffFreq > 0 Then
                                TXT_CutoffFreqNumHeads.Text = .PFANumHeads_CutoffFreq.ToString
                            End If

                            If .PFAPumpSpeed_CutoffFreq > 0 Then
                                TXT_CutoffFreqPumpSpeed.Text = .PFAPumpSpeed_CutoffFreq.ToString
                            End If

                            If .PFAPumpSpeedBuffer >= 0 Then
                                TXT_CutoffFreqSpeedBuffer.Text = .PFAPumpSpeedBuffer.ToString
                            End If
                    End Select


                    If .PFACutoffFrequency > 0 Then
                        TXT_CutoffFrequency.Text = .PFACutoffFrequency.ToString
                    End If

                    ' The average-pressure tolerance and settling-block frames are hidden in this
                    ' mode, and TransferData's natural-frequency case never reads them.
                    FRM_AvgPressureTolerance.Visible = False
                    FRM_BlockIterLimits.Visible = False
                    PNL_Advanced.IsExpanded = False


                    ' A tag above zero means a pulse location was saved, so its pulse data is read
                    ' from the junction. TransferData stores 0 when the location combo is empty,
                    ' and in that case the magnitude units are cleared instead.
                    If .PFAPulseLocationTag > 0 Then
                        Call GetPulseDataFromJunction(localPFAData.localPFAParameters)
                    Else
                        .PFAPulseMagnitudeUnits = ""  'reset units to unknown 
                    End If

                    ' A user magnitude is shown only when positive; the -1 marker that
                    ' TransferData writes for automatic magnitude is therefore never displayed.
                    If .PFAPulseMagnitudeType = ComponentData.PFAParamsStruct.PulseMagnitudeType.AutomaticallyCalculated Then
                        OPT_PulseMagAuto.Checked = True
                    ElseIf .PFAPulseMagnitudeType = ComponentData.PFAParamsStruct.PulseMagnitudeType.UserSpecified Then
                        OPT_PulseMagUser.Checked = True
                        If .PFAUserPulseMagnitudeValue > 0 Then
                            TXT_PulseMagUserValue.Text = .PFAUserPulseMagnitudeValue.ToString
                        End If
                    End If

                    ' This mode uses a panel height of 125, while steady-state pulsation uses 175.
                    PNL_Advanced.Height = 125
                    PNL_Advanced.IsExpanded = False


                Case pulsationFreqAnalysisModeEnum.SteadyStatePulsation
                    OPT_Mode_SSPulsation.Checked = True
                    OPT_Mode_SSPulsation_CheckedChanged(Nothing, Nothing)

                    ' Steady-state pulsation mode. Whether steadying is used also decides, further
                    ' down, whether the tolerance and block fields are loaded.
                    CHK_UsePulsationResolution.Checked = .UsePulsationSteadying
                    'Pulser Properties
                    If .PFAPulseSource = ComponentData.PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                        OPT_RecipCompressor.Checked = True

                        CMB_Compressor.SelectedValue = .ReciprocatingCompressorTag

                        If .PFAPumpSpeed > 0 Then
                            TXT_PDCompressorRPM.Text = .PFAPumpSpeed.ToString
                        End If

                        If .PFAPumpNumHeads > 0 Then
                            TXT_NumberOfHeads.Text = .PFAPumpNumHeads.ToString
                        End If

                        CHK_EvaluateWithAPI618.Checked = .EvaluatingAPI618

                    Else
                        ' Any other source forces the API 618 check off, whatever value is stored.
                        OPT_Other.Checked = True
                        CHK_EvaluateWithAPI618.Checked = False
                    End If

                    If .MinNumFequencySamples > 0 Then
                        TXT_Pulsation_MinSamples.Text = .MinNumFequencySamples.ToString
                    End If


                    ' Only the speed buffer controls are toggled here. Pump speed and head count
                    ' come from TXT_PDCompressorRPM and TXT_NumberOfHeads, which TransferData
                    ' copies into the cutoff fields.
                    Select Case .PFACutoffFequencyType
                        Case ComponentData.pfacutofftypeEnum.pfacutofftypeUser
                            OPT_CutoffFreqUser.Checked = True
                            LBL_CutoffFreqSpeedBuffer.Enabled = False
                            TXT_CutoffFreqSpeedBuffer.Enabled = False
                            LBL_CutoffFreqSpeedBufferUnits.Enabled = False
                        Case ComponentData.pfacutofftypeEnum.pfacutofftypePDPump
                            OPT_EstimateCutOffFreq.Checked = True

                            LBL_CutoffFreqSpeedBuffer.Enabled = True
                            TXT_CutoffFreqSpeedBuffer.Enabled = True
                            LBL_CutoffFreqSpeedBufferUnits.Enabled = True

                            If .PFAPumpSpeedBuffer >= 0 Then
                                TXT_CutoffFreqSpeedBuffer.Text = .PFAPumpSpeedBuffer
                            End If
                    End Select


                    If .PFACutoffFrequency > 0 Then
                        TXT_CutoffFrequency.Text = .PFACutoffFrequency.ToString
                    End If

                    PNL_Advanced.Height = 175
                    PNL_Advanced.IsExpanded = False

                    ' Tolerance and block settings are loaded only when steadying is on; otherwise
                    ' the defaults set earlier remain. The units combo text is always overwritten
                    ' inside this branch.
                    If .UsePulsationSteadying Then
                        CMB_AvgPressure_ToleranceType.RENVEVIAListSetSelectedItem(.AllowedMismatchAvgPressure_ToleranceType, True)
                        If .AllowedMismatchAvgPressure_Absolute > 0 Then
                            TXT_ToleranceAvgPressure_Absolute.Text = .AllowedMismatchAvgPressure_Absolute.ToString
                        End If
                        CMB_ToleranceAvgPressure_Absolute_Units.Text = .AllowedMismatchAvgPressure_Absolute_Units
                        If .AllowedMismatchAvgPressure_Relative > 0 Then
                            TXT_ToleranceAvgPressure_Relative.Text = .AllowedMismatchAvgPressure_Relative.ToString
                        End If

                        If .MaximumSettlingBlocks > 0 Then
                            TXT_MaxNumberOfBlocks.Text = .MaximumSettlingBlocks.ToString
                        End If

                        If .SuccessiveSettlingBlocksRequired > 0 Then
                            TXT_SuccessiveBlocksRequired.Text = .SuccessiveSettlingBlocksRequired.ToString
                        End If

                        If .RevolutionsOrStepsPerSettlingBlock > 0 Then
                            TXT_RevsOrStepsPerBlock.Text = .RevolutionsOrStepsPerSettlingBlock.ToString
                        End If


                    End If

            End Select

        End With

        ' Runs once the controls reflect the stored parameters, just as TransferData calls it
        ' after writing them back.
        Check_Pulsation_Parameters()

    End Sub



    ''' <summary>
    ''' Writes only the fields of the branch for the checked mode; fields that belong to the other
    ''' modes keep their earlier stored values.
    ''' </summary>
    Friend Sub TransferData()

        Dim PulseJctIndex As Integer

        With localPFAData.localPFAParameters

            'find the correct mode
            Select Case True
                Case OPT_Mode_None.Checked
                    .PulsationFrequencyAnalysisMode = pulsationFreqAnalysisModeEnum.None
                    .EvaluatingAPI618 = False

                Case OPT_Mode_NaturalFreqEval.Checked
                    .PulsationFrequencyAnalysisMode = pulsationFreqAnalysisModeEnum.NaturalFrequencyEvaluation
                    .EvaluatingAPI618 = False


                    ' The combo value is an index into JctObj, and the stored tag is that
                    ' junction's Number, not the index; an empty combo stores 0, which LoadData
                    ' reads as "no location".
                    If Not String.IsNullOrEmpty(CMB_PulseLocation.Text) Then
                        PulseJctIndex = CMB_PulseLocation.RENVEVIAListSelectedValue()
                        .PFAPulseLocationTag = JctObj(PulseJctIndex).Number
                    Else
                        .PFAPulseLocationTag = 0
                    End If

                    ' Each numeric field is converted only when ControlDefined accepts its
                    ' textbox; otherwise the stored value is left unchanged.
                    If ControlDefined(TXT_Pulsation_MinSamples) Then
                        .MinNumFequencySamples = CInteger(TXT_Pulsation_MinSamples.Text)
                    End If

                    If ControlDefined(TXT_CutoffFrequency) Then
                        .PFACutoffFrequency = CSingle(TXT_CutoffFrequency.Text)
                    End If


                    ' If neither cutoff option is checked, the stored cutoff type and pump
                    ' estimate values stay as they were.
                    If OPT_CutoffFreqUser.Checked Then
                        .PFACutoffFequencyType = ComponentData.pfacutofftypeEnum.pfacutofftypeUser
                    ElseIf OPT_EstimateCutOffFreq.Checked Then
                        .PFACutoffFequencyType = ComponentData.pfacutofftypeEnum.pfacutofftypePDPump
                        If ControlDefined(TXT_CutoffFreqNumHeads) Then
                            .PFANumHeads_CutoffFreq = CInteger(TXT_CutoffFreqNumHeads.Text)
                        End If


                        If ControlDefined(TXT_CutoffFreqPumpSpeed) Then
                            .PFAPumpSpeed_CutoffFreq = CSingle(TXT_CutoffFreqPumpSpeed.Text)
                        End If


                        If ControlDefined(TXT_CutoffFreqSpeedBuffer) Then
                            .PFAPumpSpeedBuffer = CSingle(TXT_CutoffFreqSpeedBuffer.Text)
                        End If
                    End If

                    ' Both magnitude values are set to -1 before GetPulseDataFromJunction runs, so
                    ' that call sees them as not yet calculated.
                    If OPT_PulseMagAuto.Checked Then
                        .PFAPulseMagnitudeType = ComponentData.PFAParamsStruct.PulseMagnitudeType.AutomaticallyCalculated
                        'setting PFAPulseMagnitudeValue to -1 to keep track of whether it was calculated yet
                        .PFAPulseMagnitudeValue = -1
                        .PFAUserPulseMagnitudeValue = -1  'indicates if it was set yet
                        .PFAPulseMagnitudeUnits = LBL_PulseMagUnits.Text

                        'keep values for location and units if it seems to be correct.
                        If .PFAPulseLocationTag > 0 Then
                            'in the pulse magnitudes are blank, try and refill them
                            GetPulseDataFromJunction(localPFAData.localPFAParameters)
                        End If
                    Else

                        ' The magnitude stays -1 unless the user value is accepted; for example,
                        ' entering 5 stores a user value of 5 and sets PFAPulseMagnitudeValue to
                        ' 1, along with the shown units.
                        .PFAPulseMagnitudeType = ComponentData.PFAParamsStruct.PulseMagnitudeType.UserSpecified

                        .PFAPulseMagnitudeValue = -1 'this will indicate that the value still needs to be calculated if it is not specified by the user
                        If ControlDefined(TXT_PulseMagUserValue) Then
                            .PFAUserPulseMagnitudeValue = CSingle(TXT_PulseMagUserValue.Text)
                            .PFAPulseMagnitudeValue = 1 'setting the value of the pulse magnitude to 1
                            .PFAPulseMagnitudeUnits = LBL_PulseMagUnits.Text
                        End If
                    End If

                ' Steady-state pulsation writes its own set of fields, and API 618 evaluation is
                ' only changed in the reciprocating compressor branch.
                Case OPT_Mode_SSPulsation.Checked
                    .PulsationFrequencyAnalysisMode = pulsationFreqAnalysisModeEnum.SteadyStatePulsation

                    .UsePulsationSteadying = CHK_UsePulsationResolution.Checked

                    Select Case True
                        Case OPT_RecipCompressor.Checked
                            .PFAPulseSource = ComponentData.PFAPulseSourceEnum.PFAPulseSourcePDPump
                            'this actually get the tag of the object
                            .ReciprocatingCompressorTag = CMB_Compressor.RENVEVIAListSelectedValue()
                            ' Speed and head count are also copied into the cutoff fields, so a
                            ' pump-based cutoff estimate uses the same pump as the pulse source.
                            If ControlDefined(TXT_PDCompressorRPM) Then
                                .PFAPumpSpeed = CSingle(TXT_PDCompressorRPM.Text)
                                .PFAPumpSpeed_CutoffFreq = .PFAPumpSpeed
                            End If

                            If ControlDefined(TXT_NumberOfHeads) Then
                                .PFAPumpNumHeads = CInteger(TXT_NumberOfHeads.Text)
                                .PFANumHeads_CutoffFreq = .PFAPumpNumHeads
                            End If


                            .EvaluatingAPI618 = CHK_EvaluateWithAPI618.Checked

                        ' With "Other" as the source, the stored compressor tag, speed and heads
                        ' are left untouched.
                        Case OPT_Other.Checked
                            .PFAPulseSource = ComponentData.PFAPulseSourceEnum.PFAPulseSourceOther
                    End Select

                    If ControlDefined(TXT_Pulsation_MinSamples) Then
                        .MinNumFequencySamples = CInteger(TXT_Pulsation_MinSamples.Text)
                    End If

                    If ControlDefined(TXT_CutoffFrequency) Then
                        .PFACutoffFrequency = CSingle(TXT_CutoffFrequency.Text)
                    End If

                    ' In this mode only the speed buffer is read for a pump-based cutoff, since
                    ' speed and heads were taken from the compressor fields above.
                    If OPT_CutoffFreqUser.Checked Then
                        .PFACutoffFequencyType = ComponentData.pfacutofftypeEnum.pfacutofftypeUser
                    ElseIf OPT_EstimateCutOffFreq.Checked Then
                        .PFACutoffFequencyType = ComponentData.pfacutofftypeEnum.pfacutofftypePDPump



                        If ControlDefined(TXT_CutoffFreqSpeedBuffer) Then
                            .PFAPumpSpeedBuffer = CSingle(TXT_CutoffFreqSpeedBuffer.Text)
                        End If

                    End If


                    ' With steadying off, the stored tolerance and block settings are not
                    ' overwritten, so turning steadying back on in LoadData brings them back.
                    If .UsePulsationSteadying Then

                        ' The tolerance type is looked up from the displayed text, relying on the
                        ' entries added with their enum values in LoadData.
                        .AllowedMismatchAvgPressure_ToleranceType = CMB_AvgPressure_ToleranceType.RENVEVIAListGetValue(CMB_AvgPressure_ToleranceType.Text)

                        If ControlDefined(TXT_ToleranceAvgPressure_Absolute) Then
                            .AllowedMismatchAvgPressure_Absolute = CSingle(TXT_ToleranceAvgPressure_Absolute.Text)
                        End If

                        .AllowedMismatchAvgPressure_Absolute_Units = CMB_ToleranceAvgPressure_Absolute_Units.Text


                        If ControlDefined(TXT_ToleranceAvgPressure_Relative) Then
                            .AllowedMismatchAvgPressure_Relative = CSingle(TXT_ToleranceAvgPressure_Relative.Text)
                        End If


                        If ControlDefined(TXT_MaxNumberOfBlocks) Then
                            .MaximumSettlingBlocks = CInteger(TXT_MaxNumberOfBlocks.Text)
                        End If

                        If ControlDefined(TXT_SuccessiveBlocksRequired) Then
                            .SuccessiveSettlingBlocksRequired = CInteger(TXT_SuccessiveBlocksRequired.Text)
                        End If

                        If ControlDefined(TXT_RevsOrStepsPerBlock) Then
                            .RevolutionsOrStepsPerSettlingBlock = CInteger(TXT_RevsOrStepsPerBlock.Text)
                        End If


                    End If
            End Select

        End With

        ' Runs after the parameters have been written back, so it sees the values just taken from
        ' the controls.
        Check_Pulsation_Parameters()

    End Sub

End Class
