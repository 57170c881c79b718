Option Explicit On
Imports RENVEVIA.PFA_Mod
Imports System.ComponentModel
Imports RENVEVIA.CommonNumbers
Imports System.Windows.Forms.VisualStyles

Partial Public Class AS_Pulsation
    Inherits System.Windows.Forms.UserControl

    Public WithEvents TXT_Pulsation_MinSamples As TextBox
    Public WithEvents TXT_NumberOfHeads As TextBox
    Public WithEvents LBL_NumberOfHeads As Label


#Region "PFA UN-RESTRICTION MODULE ROUTINES"

    ''' <summary>
    ''' 2021-09-03 (THIS PREVIOUS ROUTINE FAILS FOR SHORT RUN TIMES - LESS THAN A FEW CYCLES)
    ''' No longer adjusting the duration based on the cut-off frequency.  i.e. the case where the
    ''' stop time was set to zero, the use wanted the pulsation analysis, the cut-off frequency
    ''' could not be evaluated so "10 cycles of the cut-off frequency" was never evaluated... this
    ''' no longer seems necessary.
    ''' </summary>
    Private Sub Check_Pulsation_Parameters()

        ' Recomputes the pulsation summary labels from local copies of the setup data. Sets the
        ' update button's state from whether the sectioning and duration meet the cutoff-frequency
        ' and minimum-sample requirements.
        ValidateInput()

        Dim allowUseOfPulsationResolutionOption As Boolean = False

        ' Steady-only runs have no time series. Every label reports it cannot be evaluated, and
        ' the button and summary label keep their previous state.
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Then
            LBL_Pulsation_CurrentMaxFreq.Text = "Max Detectable Frequency: Cannot Evaluate"
            LBL_Pulsation_ReqForCutoff.Text = "Time Simulation is set to Steady Only"
            LBL_Pulsation_ReqForCutoff.ForeColor = Color.Red
            LBL_Pulsation_CurrentMaxSamples.Text = "Actual Frequency Samples: Cannot Evaluate"
            LBL_Pulsation_ReqForMinSamples.Text = "Time Simulation is set to Steady Only"
            LBL_Pulsation_ReqForMinSamples.ForeColor = Color.Red
            Return
        End If
        '
        'DECLARE VARIABLES FOR THE DIFFERENT CRITERIA
        '
        'Max Detectable Frequency
        Dim findCutoffFrequency As Boolean
        Dim cutoffFreq As Double
        '
        Dim findMinSamples As Boolean
        Dim minSamples As Integer
        '
        'CRITERIA 1: MINIMUM NUMBER OF SECTIONS (cutoff freq)
        '
        Dim maxDetectableFreq As Double
        Dim courantFactor As Double
        Dim currentSections As Integer
        Dim sectionTimeStep As Double
        Dim satisfiesReqSec As Boolean
        Dim haveStableSectioning As Boolean
        Dim haveEstimatedSonicVelocity As Boolean
        Dim haveDefinedCourantFactor As Boolean
        Dim shortestPipeLengthInFeet As Double
        Dim estimatedSonicVelocity As Double

        '
        'CRITERIA 2: MINIMUM DURATION (cutoff freq and/or min samples)
        '
        Dim satisfiesReqDur As Boolean
        Dim stopTime As Single
        Dim startTime As Single
        Dim useTimeUnits As String
        Dim currentDuration As Single

        'CRITERIA 3: MINIMUM FREQUENCY SAMPLES (cutoff freq and/or min samples)
        '
        Dim currentMaxFreqSamples As Integer

        Dim pulsationRequirementsMet As Boolean

        '
        '====================================================================================
        'CRITERIA 1: Find max detectable frequency based on current courant factor and
        '            the number of sections in the shortest pipe.
        '====================================================================================
        '
        '------------------------------------------------------------------------------------
        'DECLARE FLAGS
        '------------------------------------------------------------------------------------
        haveStableSectioning = False
        haveDefinedCourantFactor = False
        haveEstimatedSonicVelocity = False
        '
        '------------------------------------------------------------------------------------
        'READ OR CALCULATE PARAMETERS
        '------------------------------------------------------------------------------------
        '
        If (OPT_CutoffFreqUser.Checked = True) Then
            '
            'CRITERIA: Is a cutoff frequency specified?
            If (Not String.IsNullOrEmpty(TXT_CutoffFrequency.Text)) Then
                ' A failed parse leaves findCutoffFrequency False and cutoffFreq at 0.
                findCutoffFrequency = Double.TryParse(TXT_CutoffFrequency.Text, cutoffFreq)
            End If
            '
        ElseIf (OPT_EstimateCutOffFreq.Checked = True) Then
            '
            '(This will be VERY similar to the APPLY PULSE routine)
            '
            If (OPT_Mode_NaturalFreqEval.Checked = True) Then
                '
                localPFAData.localPFAParameters.PFACutoffFrequency = PFA_Mod.EstimateCutoffFrequency(CSingle(TXT_CutoffFreqNumHeads.Text), CSingle(TXT_CutoffFreqPumpSpeed.Text), CSingle(TXT_CutoffFreqSpeedBuffer.Text))
                '
            ElseIf (OPT_Mode_SSPulsation.Checked = True) Then
                localPFAData.localPFAParameters.PFACutoffFrequency = PFA_Mod.EstimateCutoffFrequency(CSingle(TXT_NumberOfHeads.Text), CSingle(TXT_PDCompressorRPM.Text), CSingle(TXT_CutoffFreqSpeedBuffer.Text))
            End If
            'Else: User estimated cutoff frequency seems reasonable... so don't update it because we're looking at the MAX DETECTABLE FREQUENCY here
            If (localPFAData.localPFAParameters.PFACutoffFrequency <> -1.0F) Then
                cutoffFreq = localPFAData.localPFAParameters.PFACutoffFrequency
                findCutoffFrequency = True
            End If
            '
        End If
        '
        'CRITERIA: Is a minimum number of frequency samples specified?
        If (Not String.IsNullOrEmpty(TXT_Pulsation_MinSamples.Text)) Then
            findMinSamples = Integer.TryParse(TXT_Pulsation_MinSamples.Text, minSamples)
        End If
        '
        'GET REAL PIPE LENGTH
        If (ComponentData.AreAllObjDefined() = True) Then
            ' If any object is undefined the length stays 0. sectionTimeStep is then 0 and the max
            ' frequency shows "---".
            shortestPipeLengthInFeet = PipeObj(SolverGasTransLoop.FindShortestPipe()).LengthTotalFeet
        End If
        'GET SONIC VELOCITY LOCALLY
        estimatedSonicVelocity = localFluidData.EstimatedSonicVel
        'GET COURANT FACTOR LOCALLY
        courantFactor = localAdvancedData.GTS_Advanced_Local.GridCourantFactor
        'GET CURRENT SECTIONS IN SHORTEST PIPE
        currentSections = localPipeSectioningData.GTS_Sectioning_Local.MinSectionsInShortestPipe
        '
        Dim appNameStr As String = ""
        ' App 9 always treats the sonic velocity as available. App 20 needs a nonzero estimate.
        ' Any other app leaves it unavailable, so criterion 1 cannot pass.
        If (GetAppNumber(appNameStr) = 9) Then
            haveEstimatedSonicVelocity = True
        Else
            ' Reset before the second lookup, since the first call received the same variable.
            appNameStr = ""
            If (GetAppNumber(appNameStr) = 20) Then
                haveEstimatedSonicVelocity = (estimatedSonicVelocity <> 0.0R)
            End If
        End If
        haveDefinedCourantFactor = (courantFactor > 0.0R)
        ' Any positive section count counts as usable sectioning.
        haveStableSectioning = (currentSections > 0)
        LBL_Pulsation_CurrentSections.Text = "Current Number of Sections: " & CStr(currentSections)
        '
        If (haveEstimatedSonicVelocity = True AndAlso haveDefinedCourantFactor = True AndAlso haveStableSectioning = True) Then
            ' Time step implied by the shortest pipe: its section length (L / N) divided by the
            ' wave speed and scaled by the Courant factor. With L = 1000 ft, N = 10, C = 1 and a =
            ' 1000 ft/s this gives 0.1 s.
            sectionTimeStep = shortestPipeLengthInFeet / (CDbl(currentSections) * courantFactor * estimatedSonicVelocity)

            If (sectionTimeStep > 0.0R) Then
                ' Nyquist limit for that step. A 0.1 s step can resolve at most 1 / (2 * 0.1) = 5
                ' Hz.
                maxDetectableFreq = 1.0# / (2.0# * sectionTimeStep)
                LBL_Pulsation_CurrentMaxFreq.Text = "Max Detectable Frequency: " & maxDetectableFreq.ToString("F") & " Hz"
                allowUseOfPulsationResolutionOption = True
            Else
                LBL_Pulsation_CurrentMaxFreq.Text = "Max Detectable Frequency: ---"
                allowUseOfPulsationResolutionOption = False
            End If

            ' Without a cutoff frequency, satisfiesReqSec stays False and the label colour is left
            ' unchanged.
            If (findCutoffFrequency = True) Then
                'COURANT FACTOR IS GRID COURANT FACTOR
                'SONIC VELOCITY AND PIPE LENGTH NOT AFFECTED BY USER
                'LET USER SET ANY CUTOFF FREQUENCY THEY LIKE... SO THE FOLLOWING STILL APPLIES
                localPFAData.MinSectionCount = CInt(Math.Ceiling(((cutoffFreq * 2.0# * (shortestPipeLengthInFeet)) / (courantFactor * estimatedSonicVelocity))))
                LBL_Pulsation_ReqForCutoff.Text = "Required For Cutoff Frequency: " & CStr(localPFAData.MinSectionCount)

                ' Met when the current count is at least the required count. Equal counts pass.
                If (currentSections >= localPFAData.MinSectionCount) Then
                    satisfiesReqSec = True
                    LBL_Pulsation_ReqForCutoff.ForeColor = Color.DarkGreen
                Else
                    satisfiesReqSec = False
                    LBL_Pulsation_ReqForCutoff.ForeColor = Color.Red
                End If
            Else
                LBL_Pulsation_ReqForCutoff.Text = "Required For Cutoff Frequency: ---"
            End If

        Else
            LBL_Pulsation_ReqForCutoff.Text = "Required For Cutoff Frequency: ---"
            LBL_Pulsation_ReqForCutoff.ForeColor = Color.Red
            satisfiesReqSec = False
        End If
        '
        '====================================================================================
        'CRITERIA 2 & 3: FIND MAX & CURRENT DURATION
        '   CRITERIA A. Min # of flow cycles or min # of flow samples
        '   CRITERIA B. Current flow samples for cutoff freq
        '====================================================================================
        '
        'GET START AND STOP TIME FROM TRANSIENT SCREEN
        startTime = localTransientData.TimeSettings_Local.StartTime
        stopTime = localTransientData.TimeSettings_Local.StopTime
        useTimeUnits = localTransientData.TimeSettings_Local.TimeUnits

        'CHANGED - 2021-09-03
        If (localTransientData.Status(AnalysisSetup.Section.SimulationDuration) = AnalysisSetup.Status.Defined OrElse localTransientData.Status(AnalysisSetup.Section.SimulationDuration) = AnalysisSetup.Status.OptionalDefault) Then
            ' Converted to seconds. A start of 0 and stop of 2 with a factor of 60 gives 120 s.
            currentDuration = ((stopTime - startTime) * Convert_To_seconds(useTimeUnits))
        Else
            currentDuration = 0.0F
        End If

        ' Shown back in the user's time units, although the value is kept in seconds.
        LBL_Pulsation_CurrentDuration.Text = String.Format("Current Duration: {0} {1}", (currentDuration * Convert_From_seconds(useTimeUnits)), useTimeUnits)
        '
        ' NOTE: currentDuration at this point is in SECONDS
        '
        If (findCutoffFrequency = True AndAlso findMinSamples = True AndAlso haveEstimatedSonicVelocity = True AndAlso haveDefinedCourantFactor = True AndAlso haveStableSectioning = True AndAlso maxDetectableFreq > 0.0R) Then
            ' Whole samples available in the current run. A 120 s run at 5 Hz gives 600.
            currentMaxFreqSamples = CInt(Math.Floor(currentDuration * maxDetectableFreq))
            LBL_Pulsation_CurrentMaxSamples.Text = "Actual Frequency Samples: " & CStr(currentMaxFreqSamples)
            If (findMinSamples = True) Then
                ' Duration needed to collect minSamples at the detectable rate. 1000 samples at 5
                ' Hz needs 200 s. The click handler reads MinDurationSeconds, so it must be set
                ' here first.
                localPFAData.MinDurationSeconds = CSng(minSamples / maxDetectableFreq)
                LBL_Pulsation_ReqForMinSamples.Text = String.Format("Required For Min. Frequency Samples: {0:F} {1}", RoundNumber(localPFAData.MinDurationSeconds, 1, 3) * Convert_From_seconds(useTimeUnits), useTimeUnits)

                If (currentDuration >= localPFAData.MinDurationSeconds) Then
                    satisfiesReqDur = True
                    LBL_Pulsation_ReqForMinSamples.ForeColor = Color.DarkGreen
                Else
                    satisfiesReqDur = False
                    LBL_Pulsation_ReqForMinSamples.ForeColor = Color.Red
                End If
            Else
                LBL_Pulsation_ReqForMinSamples.Text = "Required For Min. Frequency Samples: ---"
            End If
        Else
            LBL_Pulsation_CurrentMaxSamples.Text = "Actual Frequency Samples: ---"
            LBL_Pulsation_ReqForMinSamples.Text = "Required For Min. Frequency Samples: ---"
            satisfiesReqDur = False
            LBL_Pulsation_ReqForMinSamples.ForeColor = Color.Red
        End If

        '
        'SO - IF ALL CRITERIA ARE SATISFIED THE "Update Summary Information" LABEL IS NOT VISIBLE
        '     THIS IS A DIRECT RESULT OF AVAILABLE SECTIONING, SONIC VELOCITY, AND GRID COURANT FACTOR.
        'Finally, if the basic criteria aren't developed... configure the appropriate user input

        'CASE 1: ALL CRITERIA SATISFIED - "UPDATE SECTIONING AND DURATION" BUTTON DISABLED
        'CASE 2: ALL BASIC CRITERIA EXISTS - AND CUTOFF AND SAMPLES SPECIFIED
        'CASE 3: SOME BASIC CRITERIA OR ALL CRITERIA MISSING

        If (satisfiesReqSec = True AndAlso satisfiesReqDur = True) Then
            pulsationRequirementsMet = True
            BTN_Pulsation_UpdateSectionsAndDuration.Enabled = False
            LBL_Pulsation_UpdateSummaryInfo.Visible = False
        Else
            pulsationRequirementsMet = False
            'Allow users to update the summary information - AND/OR change the sectioning and duration
            If (findCutoffFrequency = True AndAlso haveEstimatedSonicVelocity = True AndAlso haveDefinedCourantFactor = True AndAlso findCutoffFrequency = True AndAlso findMinSamples = True AndAlso haveStableSectioning = True AndAlso maxDetectableFreq > 0.0R) Then
                BTN_Pulsation_UpdateSectionsAndDuration.Enabled = True
                LBL_Pulsation_UpdateSummaryInfo.Visible = False
            Else
                BTN_Pulsation_UpdateSectionsAndDuration.Enabled = False
                appNameStr = ""
                ' The summary prompt is only made visible for app 20. This branch never hides it.
                If (GetAppNumber(appNameStr) = 20) Then
                    LBL_Pulsation_UpdateSummaryInfo.Visible = True
                End If
            End If
        End If


    End Sub
    '
    '********************************************************************************************
    'EVENT PROCEDURE:   BTN_Pulsation_UpdateSectionsTime_Click
    '
    'DESCRIPTION:       2021-09-02
    '           Will update min sections only if the current value is smaller than required, and
    '           will only update the time if it is smaller than the required duration (not if larger,
    '           as then some amount of time was already set but the question is whether this was
    '           long enough for modeling).
    '********************************************************************************************

    'NOTE THAT WE DON'T NEED TO CHECK PIPE SONIC VELOCITY HERE AS IT WOULD HAVE BEEN
    '       BEEN CHECKED PREVIOUSLY
    Private Sub BTN_Pulsation_UpdateSectionsTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Pulsation_UpdateSectionsAndDuration.Click

        ' Raises the shortest pipe's section count and the stop time to the values computed by
        ' Check_Pulsation_Parameters. It only raises them when the current values fall short.
        Dim maxSections As Integer
        If (localPipeSectioningData.GTS_Sectioning_Local.MinSectionsInShortestPipe > 0) Then
            maxSections = localPipeSectioningData.GTS_Sectioning_Local.MinSectionsInShortestPipe
        Else
            maxSections = -1
        End If

        ' Sectioning is only ever raised to the required count, never lowered. The -1 above makes
        ' any required count replace an unset value.
        If (maxSections < localPFAData.MinSectionCount) Then
            localPipeSectioningData.GTS_Sectioning_Local.MinSectionsInShortestPipe = localPFAData.MinSectionCount
        End If


        Dim startTime As Single
        Dim stopTime As Single
        ' Only a Defined duration is read here. Any other status gives -1 and -2 s, a duration of
        ' -1 s. That counts as too short, so a stop time is written.
        If (localTransientData.Status(AnalysisSetup.Section.SimulationDuration) = AnalysisSetup.Status.Defined) Then
            startTime = (localTransientData.TimeSettings_Local.StartTime * Convert_To_seconds(localTransientData.TimeSettings_Local.TimeUnits))
            stopTime = (localTransientData.TimeSettings_Local.StopTime * Convert_To_seconds(localTransientData.TimeSettings_Local.TimeUnits))
        Else
            startTime = -1.0F
            stopTime = -2.0F
        End If
        Dim duration As Single = (stopTime - startTime)    ' Both in seconds
        'Convert to readable time
        If (duration < localPFAData.MinDurationSeconds) Then
            'Give one additional significant figure for rounding
            Dim adjStopTime As Single = CSng(Math.Ceiling((startTime + localPFAData.MinDurationSeconds) * 100.0F) / 100.0#)
            Dim uAdj As Single = adjStopTime * Convert_From_seconds(localTransientData.TimeSettings_Local.TimeUnits)
            ' The stop time is stored back in the transient screen's own units, rounded to two
            ' decimals.
            localTransientData.TimeSettings_Local.StopTime = CSng(Math.Round(uAdj, 2, MidpointRounding.AwayFromZero))
        End If


    End Sub

    ''' <summary>
    ''' Shows the peak flow of the forcing pulse. It applies only in natural frequency mode.
    ''' </summary>
    Private Sub UpdatePeakMagnitudeText()

        If (OPT_Mode_NaturalFreqEval.Checked = False) Then
            Return
        End If

        LBL_PulseMagUnits.Text = ""

        Dim ff_flow As Single, ff_flowUnits As String

        ' A selected value of 0 means no junction is chosen.
        If (CMB_PulseLocation.Items.Count > 0 AndAlso CMB_PulseLocation.RENVEVIAListSelectedValue() <> 0) Then

            Dim peakAmount As Single
            Dim fp_index As Integer = CMB_PulseLocation.RENVEVIAListSelectedValue()
            If (fp_index > 0) Then
                With JctObj(fp_index)
                    Select Case .JctType
                        ' Only known-flow (3) and pump (17) junctions supply a base flow. For
                        ' other types the units stay empty, so the labels below are not updated.
                        Case JunctionType.Flow ' Known flow junction
                            ff_flow = .JFlowKnown.Flow
                            ff_flowUnits = .JFlowKnown.FlowUnits
                        Case JunctionType.Pump ' Pump junction
                            ff_flow = .JPump.DesignFlowHead
                            ff_flowUnits = .JPump.DesignFlowHeadUnits
                    End Select
                End With
            End If

            If (ff_flow <> -1.0F And ff_flowUnits <> "") Then
                If (OPT_PulseMagAuto.Checked = True) Then
                    ' The automatic pulse equals the base flow, so the peak is twice it. A base of
                    ' 50 peaks at 100.
                    LBL_PeakMagValue.Text = String.Format("Peak: {0:F} {1}", 2 * ff_flow, ff_flowUnits)
                    LBL_PulseMagUnits.Text = ff_flowUnits
                Else
                    'Check user value
                    LBL_PulseMagUnits.Text = ff_flowUnits
                    If (Single.TryParse(TXT_PulseMagUserValue.Text, peakAmount)) Then
                        ' A user magnitude is added on top of the base flow. A base of 50 plus 20
                        ' peaks at 70.
                        LBL_PeakMagValue.Text = String.Format("Peak: {0:F} {1}", ff_flow + peakAmount, ff_flowUnits)
                    Else
                        LBL_PeakMagValue.Text = "Peak: Enter Magnitude"
                    End If
                End If
            End If
        Else
            LBL_PeakMagValue.Text = "Peak: Select Junction"
        End If

    End Sub


    ''' <summary>
    ''' Clears the stored pulse tag (sets it to 0) unless the junction could carry the pulse. It
    ''' must be a known-flow junction or a fixed-flow pump, with flow type 1. A tag whose index
    ''' lookup is not positive is left unchanged.
    ''' </summary>
    Private Sub CheckPFAPulseLocationTagValid()
        '
        'JUST MAKE SURE THEY ARE ALLOWED
        'THIS PROCEDURE IS CALLED UPON ENTERING THE PFA TAB AND OTHER KEY POINTS
        If (localPFAData.localPFAParameters.PFAPulseLocationTag > 0) Then
            Dim pfaPulseLocationIndex As Integer = JctIndexFromTag(localPFAData.localPFAParameters.PFAPulseLocationTag)
            If (pfaPulseLocationIndex > 0) Then
                With JctObj(pfaPulseLocationIndex)
                    If (.JctType <> JunctionType.Flow AndAlso .JctType <> JunctionType.Pump) Then
                        localPFAData.localPFAParameters.PFAPulseLocationTag = 0
                        Return
                    End If
                    ' With the check above, this means a pump junction qualifies only when
                    ' IsFixedFlowPump is True.
                    If (.JctType <> JunctionType.Flow And (.JctType <> JunctionType.Pump OrElse .JPump.IsFixedFlowPump = False)) Then
                        localPFAData.localPFAParameters.PFAPulseLocationTag = 0
                        Return
                    End If
                    If (.JctType = JunctionType.Flow AndAlso .JFlowKnown.FlowType <> 1) Then
                        localPFAData.localPFAParameters.PFAPulseLocationTag = 0
                        Return
                    End If
                    If (.JctType = JunctionType.Pump AndAlso .JPump.FlowType <> 1) Then
                        localPFAData.localPFAParameters.PFAPulseLocationTag = 0
                        Return
                    End If
                End With

                With CMB_PulseLocation
                    ' -1 means the junction is not in the list.
                    If (.RENVEVIAListGetIndex(pfaPulseLocationIndex) <> -1) Then
                        .RENVEVIAListSetSelectedItem(pfaPulseLocationIndex, True)
                    Else
                        'Can't just set selectedItem as need to make sure
                        'selected value is zero in that case to fire off appropriate
                        'events
                        .SelectedItem = 1
                        ' This branch writes the tag to ComponentData.PFAParameters, not to
                        ' localPFAData.
                        ComponentData.PFAParameters.PFAPulseLocationTag = CInt(.SelectedValue)
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places the pulse onto the chosen junction as transient data. It runs only with PFA use
    ''' access in natural frequency mode.
    ''' </summary>
    Friend Sub ApplyForcingFunction()

        If (FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And OPT_Mode_NaturalFreqEval.Checked = True) Then
            '
            'IMPLEMENT THE TIME SERIES DATA IF CORRECT FORMAT ONLY
            '
            Dim pulseLocationJctIndex As Integer = localPFAData.localPFAParameters.PFAPulseLocationJctIndex
            ' AndAlso makes the index check run first, so JctObj is never read at index 0 or
            ' below.
            If (pulseLocationJctIndex > 0 AndAlso JctObj(pulseLocationJctIndex).Defined = True AndAlso localPFAData.Status(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) <> AnalysisSetup.Status.Undefined) Then
                'Place the pulse if enabled - as if it were transient data
                Try
                    Dim wasAppliedAlready As Boolean
                    PFA_Mod.ApplyPulse(localPFAData.localPFAParameters, localTransientData.TimeSettings_Local.TimeStep, wasAppliedAlready)
                    If (wasAppliedAlready = True) Then
                        ShowMessage("The PFA Module has placed the forcing function onto the junction you selected (" & JctObj(pulseLocationJctIndex).NumberAndName(True, 1, False) & ") as transient data.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
                    End If
                Catch ex As Exception
                    WriteLog(ex)
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Select Case True takes the first checked option. In "None" mode nothing changes, so controls
    ''' keep their last enabled state.
    ''' </summary>
    Private Sub disableOrEnableFieldsBasedOnSelections() Handles OPT_Mode_NaturalFreqEval.CheckedChanged, OPT_Mode_SSPulsation.CheckedChanged, OPT_PulseMagAuto.CheckedChanged, OPT_PulseMagUser.CheckedChanged, OPT_RecipCompressor.CheckedChanged, OPT_Other.CheckedChanged, CMB_Compressor.SelectedIndexChanged, CHK_UsePulsationResolution.CheckedChanged, CMB_AvgPressure_ToleranceType.SelectedIndexChanged

        Select Case True

            Case OPT_Mode_None.Checked

            Case OPT_Mode_NaturalFreqEval.Checked
                Select Case True
                    Case OPT_PulseMagAuto.Checked
                        TXT_PulseMagUserValue.Enabled = False
                    Case OPT_PulseMagUser.Checked
                        TXT_PulseMagUserValue.Enabled = True
                End Select
            Case OPT_Mode_SSPulsation.Checked
                Select Case True
                    Case OPT_RecipCompressor.Checked
                        LBL_Compressor.Enabled = True
                        CMB_Compressor.Enabled = True
                        LBL_CompressorSpeed.Enabled = True
                        TXT_PDCompressorRPM.Enabled = True
                        LBL_CompressorRPM.Enabled = True
                        LBL_NumberOfHeads.Enabled = True
                        TXT_NumberOfHeads.Enabled = True
                        CHK_EvaluateWithAPI618.Enabled = True
                        ' Speed and head count are editable only for an exact "User Defined"
                        ' entry. Other compressors turn them off again.
                        If (CMB_Compressor.Text = "User Defined") Then
                            TXT_PDCompressorRPM.Enabled = True
                            TXT_NumberOfHeads.Enabled = True
                        Else
                            TXT_PDCompressorRPM.Enabled = False
                            TXT_NumberOfHeads.Enabled = False
                        End If
                    Case OPT_Other.Checked
                        LBL_Compressor.Enabled = False
                        CMB_Compressor.Enabled = False
                        LBL_CompressorSpeed.Enabled = False
                        TXT_PDCompressorRPM.Enabled = False
                        LBL_CompressorRPM.Enabled = False
                        LBL_NumberOfHeads.Enabled = False
                        TXT_NumberOfHeads.Enabled = False
                        CHK_EvaluateWithAPI618.Enabled = False
                        LBL_CutoffFreqSpeedBuffer.Enabled = False
                        TXT_CutoffFreqSpeedBuffer.Enabled = False
                        LBL_CutoffFreqSpeedBufferUnits.Enabled = False
                End Select

                ' The resolution controls are only updated in steady-state pulsation mode.
                If (CHK_UsePulsationResolution.Checked = True) Then
                    FRM_AvgPressureTolerance.Enabled = True


                    ' Any text other than the two exact entries enables both the absolute and
                    ' relative inputs.
                    Select Case CMB_AvgPressure_ToleranceType.Text
                        Case "Absolute Only" 'ABS ONLY CASE
                            LBL_ToleranceAvgPressure_Absolute.Enabled = True
                            TXT_ToleranceAvgPressure_Absolute.Enabled = True
                            CMB_ToleranceAvgPressure_Absolute_Units.Enabled = True
                            LBL_ToleranceAvgPressure_Relative.Enabled = False
                            TXT_ToleranceAvgPressure_Relative.Enabled = False
                            LBL_ToleranceAvgPressure_Relative.Enabled = False
                        Case "Relative Only" 'REL ONLY CASE
                            LBL_ToleranceAvgPressure_Absolute.Enabled = False
                            TXT_ToleranceAvgPressure_Absolute.Enabled = False
                            CMB_ToleranceAvgPressure_Absolute_Units.Enabled = False
                            LBL_ToleranceAvgPressure_Relative.Enabled = True
                            TXT_ToleranceAvgPressure_Relative.Enabled = True
                            LBL_ToleranceAvgPressure_Relative.Enabled = True
                        Case Else
                            LBL_ToleranceAvgPressure_Absolute.Enabled = True
                            TXT_ToleranceAvgPressure_Absolute.Enabled = True
                            CMB_ToleranceAvgPressure_Absolute_Units.Enabled = True
                            LBL_ToleranceAvgPressure_Relative.Enabled = True
                            TXT_ToleranceAvgPressure_Relative.Enabled = True
                            LBL_ToleranceAvgPressure_Relative.Enabled = True
                    End Select
                    LBL_MaxNumberOfBlocks.Enabled = True
                    TXT_MaxNumberOfBlocks.Enabled = True
                    LBL_SuccessiveBlocksRequired.Enabled = True
                    TXT_SuccessiveBlocksRequired.Enabled = True
                    LBL_RevsOrStepsPerBlock.Enabled = True
                    TXT_RevsOrStepsPerBlock.Enabled = True
                Else

                    FRM_AvgPressureTolerance.Enabled = False
                    LBL_MaxNumberOfBlocks.Enabled = False
                    TXT_MaxNumberOfBlocks.Enabled = False
                    LBL_SuccessiveBlocksRequired.Enabled = False
                    TXT_SuccessiveBlocksRequired.Enabled = False
                    LBL_RevsOrStepsPerBlock.Enabled = False
                    TXT_RevsOrStepsPerBlock.Enabled = False
                End If
        End Select

    End Sub


#End Region 'PFA UN-RESTRICTION MODULE ROUTINES

End Class
