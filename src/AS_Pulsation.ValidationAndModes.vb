' Validates the pulsation inputs and rearranges the pulsation page for three frequency analysis
' modes: none, natural frequency evaluation and steady-state pulsation. A TextChanged on any of
' the watched boxes runs ValidateInput, which first sees which mode option is checked and then
' shows or hides an undefined icon beside each box that mode uses. The mode option handlers stack
' the group boxes by placing each one below the previous one's Bottom, then call other handlers
' directly with Nothing arguments so that enable states, images and the cutoff estimate match the
' new mode. Leaving a speed, heads or buffer box recomputes TXT_CutoffFrequency through
' UpdateCutOffFrequencyEstimate. All shared state is held in the controls' own Checked, Text and
' Visible values, and LoadFlag holds back the accordion filtering while the form loads.
Option Explicit On

Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class AS_Pulsation
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Hidden by both the none-mode and steady-state handlers;
    ''' FRM_ExcitationRPMScenarios_CheckedChanged reads its RENVEVIAChecked value to collapse or
    ''' expand it and to enable the tolerance and block-limit frames.
    ''' </summary>
    Public WithEvents FRM_ExcitationRPMScenarios As RENVEVIACheckedGroupBox
    ''' <summary>
    ''' Visible only while FRM_ExcitationRPMScenarios is checked;
    ''' BTN_Help_ExcitationRPMScenario_Click opens the matching help entry.
    ''' </summary>
    Public WithEvents BTN_Help_ExcitationRPMScenario As System.Windows.Forms.Button


#Region " Text Validation Routines "
    ''' <summary>
    ''' Called by various sub routines to validate text boxes in the pulsation form.
    ''' </summary>

    ''' <remarks>This subrountine needs to be called everytime you leave the pulsation form to make sure that everything is properly
    ''' changed.</remarks>
    Private Sub ValidateInput() Handles TXT_ExcitationRPMNumberOfHeads.TextChanged, TXT_Pulsation_MinSamples.TextChanged, TXT_CutoffFreqNumHeads.TextChanged, TXT_CutoffFreqPumpSpeed.TextChanged, TXT_CutoffFreqSpeedBuffer.TextChanged, TXT_CutoffFrequency.TextChanged, TXT_PulseMagUserValue.TextChanged, TXT_PDCompressorRPM.TextChanged, TXT_NumberOfHeads.TextChanged, TXT_ToleranceAvgPressure_Absolute.TextChanged, TXT_ToleranceAvgPressure_Relative.TextChanged, TXT_MaxNumberOfBlocks.TextChanged, TXT_SuccessiveBlocksRequired.TextChanged, TXT_RevsOrStepsPerBlock.TextChanged

        ' Select Case True runs only the first mode option that is checked. In none mode the
        ' method returns before touching any icon, so icons set by an earlier validation stay as
        ' they were.
        Select Case True
            Case OPT_Mode_None.Checked
                Return
            Case OPT_Mode_NaturalFreqEval.Checked
                ' The third argument is False for this and most other boxes, but True for the
                ' speed buffer and the tolerance boxes, so those few are judged differently at the
                ' lower bound of 0.
                If Not CommonNumbers.ValueOK(TXT_Pulsation_MinSamples.Text, 0, False, Integer.MaxValue, True, CommonNumbers.ValidationDataType.Int) Then
                    ShowControlUndefinedIcon(TXT_Pulsation_MinSamples, ArrowDirection.Right, Nothing, "")
                Else
                    HideControlUndefinedIcon(TXT_Pulsation_MinSamples)
                End If

                ' When the cutoff is estimated, TXT_CutoffFrequency holds a computed value and
                ' needs no icon, so the three estimate inputs (heads, pump speed, buffer) are
                ' checked in its place.
                If OPT_EstimateCutOffFreq.Checked Then
                    HideControlUndefinedIcon(TXT_CutoffFrequency)
                    If Not CommonNumbers.ValueOK(TXT_CutoffFreqNumHeads.Text, 0, False, Integer.MaxValue, True, CommonNumbers.ValidationDataType.Int) Then
                        ShowControlUndefinedIcon(TXT_CutoffFreqNumHeads, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_CutoffFreqNumHeads)
                    End If
                    If Not CommonNumbers.ValueOK(TXT_CutoffFreqPumpSpeed.Text, 0, False, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
                        ShowControlUndefinedIcon(TXT_CutoffFreqPumpSpeed, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_CutoffFreqPumpSpeed)
                    End If
                    If Not CommonNumbers.ValueOK(TXT_CutoffFreqSpeedBuffer.Text, 0, True, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
                        ShowControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer)
                    End If
                Else
                    ' With a user cutoff, only the frequency itself is checked, and the estimate
                    ' inputs lose their icons because they are not used.
                    If Not CommonNumbers.ValueOK(TXT_CutoffFrequency.Text, 0, False, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
                        ShowControlUndefinedIcon(TXT_CutoffFrequency, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_CutoffFrequency)
                    End If
                    HideControlUndefinedIcon(TXT_CutoffFreqNumHeads)
                    HideControlUndefinedIcon(TXT_CutoffFreqPumpSpeed)
                    HideControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer)
                End If

                ' Auto pulse magnitude needs no user value, so that box is cleared of any icon.
                If OPT_PulseMagAuto.Checked Then
                    HideControlUndefinedIcon(TXT_PulseMagUserValue)
                Else
                    If Not CommonNumbers.ValueOK(TXT_PulseMagUserValue.Text, 0, False, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
                        ShowControlUndefinedIcon(TXT_PulseMagUserValue, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_PulseMagUserValue)
                    End If
                End If

            Case OPT_Mode_SSPulsation.Checked
                ' RPM and head count are checked only for a reciprocating compressor set to "User
                ' Defined"; for any other choice CMB_Compressor_SelectedIndexChanged fills them
                ' from the chosen junction's pump.
                If OPT_RecipCompressor.Checked AndAlso CMB_Compressor.Text = "User Defined" Then
                    If Not CommonNumbers.ValueOK(TXT_PDCompressorRPM.Text, 0, False, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
                        ShowControlUndefinedIcon(TXT_PDCompressorRPM, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_PDCompressorRPM)
                    End If
                    If Not CommonNumbers.ValueOK(TXT_NumberOfHeads.Text, 0, False, Integer.MaxValue, True, CommonNumbers.ValidationDataType.Int) Then
                        ShowControlUndefinedIcon(TXT_NumberOfHeads, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_NumberOfHeads)
                    End If
                Else
                    HideControlUndefinedIcon(TXT_PDCompressorRPM)
                    HideControlUndefinedIcon(TXT_NumberOfHeads)
                End If

                If Not CommonNumbers.ValueOK(TXT_Pulsation_MinSamples.Text, 0, False, Integer.MaxValue, True, CommonNumbers.ValidationDataType.Int) Then
                    ShowControlUndefinedIcon(TXT_Pulsation_MinSamples, ArrowDirection.Right, Nothing, "")
                Else
                    HideControlUndefinedIcon(TXT_Pulsation_MinSamples)
                End If

                ' In this mode the estimate takes its heads and speed from TXT_NumberOfHeads and
                ' TXT_PDCompressorRPM, and the cutoff-specific head and speed boxes are hidden, so
                ' only the speed buffer is checked here.
                If OPT_EstimateCutOffFreq.Checked Then
                    HideControlUndefinedIcon(TXT_CutoffFrequency)
                    If Not CommonNumbers.ValueOK(TXT_CutoffFreqSpeedBuffer.Text, 0, True, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
                        ShowControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer)
                    End If
                Else
                    HideControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer)
                    If Not CommonNumbers.ValueOK(TXT_CutoffFrequency.Text, 0, False, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
                        ShowControlUndefinedIcon(TXT_CutoffFrequency, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_CutoffFrequency)
                    End If
                End If

                ' The tolerance and block-limit boxes matter only when pulsation resolution is
                ' used; otherwise all five are cleared of icons.
                If CHK_UsePulsationResolution.Checked Then

                    ' The tolerance type is matched on its display text, so any other text,
                    ' including an empty one, validates both the absolute and relative boxes.
                    Select Case CMB_AvgPressure_ToleranceType.Text
                        Case "Absolute Only"
                            ValidateToleranceTypeText(TXT_ToleranceAvgPressure_Absolute)
                            HideControlUndefinedIcon(TXT_ToleranceAvgPressure_Relative)
                        Case "Relative Only"
                            HideControlUndefinedIcon(TXT_ToleranceAvgPressure_Absolute)
                            ValidateToleranceTypeText(TXT_ToleranceAvgPressure_Relative)
                        Case Else
                            ValidateToleranceTypeText(TXT_ToleranceAvgPressure_Absolute)
                            ValidateToleranceTypeText(TXT_ToleranceAvgPressure_Relative)
                    End Select

                    ' The maximum number of blocks has a lower bound of 1, while the other block
                    ' counts use 0.
                    If Not CommonNumbers.ValueOK(TXT_MaxNumberOfBlocks.Text, 1, False, Integer.MaxValue, True, CommonNumbers.ValidationDataType.Int) Then
                        ShowControlUndefinedIcon(TXT_MaxNumberOfBlocks, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_MaxNumberOfBlocks)
                    End If

                    If Not CommonNumbers.ValueOK(TXT_SuccessiveBlocksRequired.Text, 0, False, Integer.MaxValue, True, CommonNumbers.ValidationDataType.Int) Then
                        ShowControlUndefinedIcon(TXT_SuccessiveBlocksRequired, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_SuccessiveBlocksRequired)
                    End If

                    If Not CommonNumbers.ValueOK(TXT_RevsOrStepsPerBlock.Text, 0, False, Integer.MaxValue, True, CommonNumbers.ValidationDataType.Int) Then
                        ShowControlUndefinedIcon(TXT_RevsOrStepsPerBlock, ArrowDirection.Right, Nothing, "")
                    Else
                        HideControlUndefinedIcon(TXT_RevsOrStepsPerBlock)
                    End If
                Else
                    HideControlUndefinedIcon(TXT_ToleranceAvgPressure_Absolute)
                    HideControlUndefinedIcon(TXT_ToleranceAvgPressure_Relative)
                    HideControlUndefinedIcon(TXT_MaxNumberOfBlocks)
                    HideControlUndefinedIcon(TXT_SuccessiveBlocksRequired)
                    HideControlUndefinedIcon(TXT_RevsOrStepsPerBlock)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Shared float check for the tolerance boxes: lower bound 0 with the True flag, upper bound
    ''' Single.MaxValue, showing the icon when the text fails.
    ''' </summary>
    Private Sub ValidateToleranceTypeText(ByVal textbox As TextBox)
        If CommonNumbers.ValueOK(textbox.Text, 0, True, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) Then
            HideControlUndefinedIcon(textbox)
        Else
            ShowControlUndefinedIcon(textbox, ArrowDirection.Right, Nothing, "")
        End If
    End Sub

#End Region

#Region " Frequency Analysis Mode Routines "

    ''' <summary>
    ''' A radio option raises CheckedChanged both when it is checked and when it is unchecked, so
    ''' the unchecking event is ignored here and in the other mode handlers.
    ''' </summary>
    Private Sub OPT_Mode_None_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Mode_None.CheckedChanged
        If Not OPT_Mode_None.Checked Then Return

        'hide all other groupboxes
        FRM_PulseLocation.Visible = False
        FRM_ArtificialPulsationResolution.Visible = False
        FRM_PulsationSource.Visible = False
        FRM_Pulsation_FrequencyAnalysis.Visible = False
        FRM_PulsationSummary.Visible = False
        FRM_ExcitationRPMScenarios.Visible = False
        PNL_Advanced.Visible = False
    End Sub


    ''' <summary>
    ''' The layout is built top-down: pulse location sits under the mode frame, frequency analysis
    ''' under pulse location, and the summary to the right of pulse location, so each Top must be
    ''' set after the box above it has its final size.
    ''' </summary>
    Private Sub OPT_Mode_NaturalFreqEval_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Mode_NaturalFreqEval.CheckedChanged

        If Not OPT_Mode_NaturalFreqEval.Checked Then Return

        FRM_ArtificialPulsationResolution.Visible = False
        FRM_PulsationSource.Visible = False

        FRM_PulseLocation.Left = 20
        FRM_PulseLocation.Top = FRM_FreqAnalysisMode.Bottom + 5
        FRM_PulseLocation.Visible = True

        FRM_Pulsation_FrequencyAnalysis.Left = 20
        FRM_Pulsation_FrequencyAnalysis.Top = FRM_PulseLocation.Bottom + 5
        FRM_Pulsation_FrequencyAnalysis.Visible = True

        ' Natural frequency evaluation uses the cutoff-specific head and speed boxes, which
        ' steady-state mode hides.
        LBL_CutoffFreqPDPumpHeads.Visible = True
        TXT_CutoffFreqNumHeads.Visible = True
        LBL_CutoffFreqPumpSpeed.Visible = True
        TXT_CutoffFreqPumpSpeed.Visible = True
        LBL_CutoffFreqPumpSpeedUnits.Visible = True

        ' Fixed positions put the speed buffer row below the pump speed row; the label sits 4
        ' pixels lower than its textbox, like the +5/+1 offsets in steady-state mode. The frames
        ' are 50 pixels taller than in that mode (132 against 82, 185 against 135).
        LBL_CutoffFreqSpeedBuffer.Top = 107
        TXT_CutoffFreqSpeedBuffer.Top = 103
        LBL_CutoffFreqSpeedBufferUnits.Top = 107
        FRM_CutoffFrequency.Height = 132
        FRM_Pulsation_FrequencyAnalysis.Height = 185
        ' Re-enables the estimate option and buffer inputs, which steady-state mode turns off when
        ' the excitation is OPT_Other.
        OPT_EstimateCutOffFreq.Enabled = True
        LBL_CutoffFreqSpeedBuffer.Enabled = True
        TXT_CutoffFreqSpeedBuffer.Enabled = True

        FRM_PulsationSummary.Left = FRM_PulseLocation.Right + 10
        FRM_PulsationSummary.Top = FRM_FreqAnalysisMode.Bottom + 5
        FRM_PulsationSummary.Visible = True

        ' Placed after the frequency analysis height is set to 185, so that Bottom is already
        ' final.
        PNL_Advanced.Top = FRM_Pulsation_FrequencyAnalysis.Bottom + 5
        PNL_Advanced.Height = 125
        PNL_Advanced.Left = 20
        PNL_Advanced.Visible = True
        ' The advanced panel starts collapsed after each mode switch.
        PNL_Advanced.IsExpanded = False

        FRM_AvgPressureTolerance.Visible = False
        FRM_BlockIterLimits.Visible = False
        FRM_AdvancedPulseProperties.Visible = True

        ' Makes sure one magnitude option is selected; setting Checked raises
        ' OPT_Pulse_CheckedChanged, which refreshes the peak magnitude text.
        If Not OPT_PulseMagAuto.Checked AndAlso Not OPT_PulseMagUser.Checked Then
            OPT_PulseMagAuto.Checked = True
        End If


        ' The handler ignores its arguments; calling it applies the cutoff enable states for this
        ' mode and, when estimating, recomputes the cutoff from the natural-frequency inputs.
        Call OPT_EstimateCutOffFreq_CheckedChanged(Nothing, Nothing)

    End Sub

    Private Sub OPT_Mode_SSPulsation_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Mode_SSPulsation.CheckedChanged
        ' Runs before the Checked test, so the accordion is filtered both when this mode is
        ' entered and when it is left, except while LoadFlag is set or the control has no parent
        ' form.
        If Not LoadFlag Then
            Dim AS_Form As AnalysisSetup_Form = Me.ParentForm
            If AS_Form IsNot Nothing Then AS_Form.FilterAccordionToApplication()
        End If

        If Not OPT_Mode_SSPulsation.Checked Then Return

        FRM_PulseLocation.Visible = False
        FRM_ExcitationRPMScenarios.Visible = False

        ' Refreshes the resolution image so it matches the checkbox on entering this mode.
        CHK_UsePulsationResolution_CheckedChanged(Nothing, Nothing)

        ' Stacks the resolution frame under the mode frame, the source frame under it and the
        ' frequency analysis frame under that; the summary goes to the right of the source frame,
        ' level with its top.
        FRM_ArtificialPulsationResolution.Left = 20
        FRM_ArtificialPulsationResolution.Top = FRM_FreqAnalysisMode.Bottom + 5
        FRM_ArtificialPulsationResolution.Visible = True

        FRM_PulsationSource.Left = 20
        FRM_PulsationSource.Top = FRM_ArtificialPulsationResolution.Bottom + 5
        FRM_PulsationSource.Visible = True

        FRM_Pulsation_FrequencyAnalysis.Left = 20
        FRM_Pulsation_FrequencyAnalysis.Top = FRM_PulsationSource.Bottom + 5
        FRM_Pulsation_FrequencyAnalysis.Visible = True

        LBL_CutoffFreqPDPumpHeads.Visible = False
        TXT_CutoffFreqNumHeads.Visible = False
        LBL_CutoffFreqPumpSpeed.Visible = False
        TXT_CutoffFreqPumpSpeed.Visible = False
        LBL_CutoffFreqPumpSpeedUnits.Visible = False

        ' Moves the speed buffer row to just under the estimate option, filling the space of the
        ' hidden head and speed rows, and shrinks both frames by 50 pixels to match.
        LBL_CutoffFreqSpeedBuffer.Top = OPT_EstimateCutOffFreq.Bottom + 5
        TXT_CutoffFreqSpeedBuffer.Top = OPT_EstimateCutOffFreq.Bottom + 1
        LBL_CutoffFreqSpeedBufferUnits.Top = OPT_EstimateCutOffFreq.Bottom + 5
        FRM_CutoffFrequency.Height = 82
        FRM_Pulsation_FrequencyAnalysis.Height = 135

        FRM_PulsationSummary.Left = FRM_PulsationSource.Right + 10
        FRM_PulsationSummary.Top = FRM_ArtificialPulsationResolution.Bottom + 5
        FRM_PulsationSummary.Visible = True

        PNL_Advanced.Height = 175
        PNL_Advanced.Visible = True
        PNL_Advanced.Left = 20
        ' Set after the frequency analysis height becomes 135, so the panel sits 5 pixels below
        ' its final bottom.
        PNL_Advanced.Top = FRM_Pulsation_FrequencyAnalysis.Bottom + 5
        PNL_Advanced.IsExpanded = False

        FRM_AvgPressureTolerance.Visible = True
        FRM_BlockIterLimits.Visible = True

        FRM_AdvancedPulseProperties.Visible = False

        ' Fills revolutions or time steps per block only when the box is blank: 10 for a
        ' reciprocating compressor, 100 for other excitation. A value the user has entered is
        ' kept.
        Select Case True
            Case OPT_RecipCompressor.Checked
                If TXT_RevsOrStepsPerBlock.Text = "" Then 'Init forms.
                    TXT_RevsOrStepsPerBlock.Text = "10"
                End If
            Case OPT_Other.Checked
                If TXT_RevsOrStepsPerBlock.Text = "" Then
                    TXT_RevsOrStepsPerBlock.Text = "100"
                End If
        End Select

        ' Other excitation cannot use the estimate, so the option and buffer input are disabled
        ' and a checked estimate is switched to the user cutoff before the estimate test below.
        If OPT_Other.Checked Then
            OPT_EstimateCutOffFreq.Enabled = False
            LBL_CutoffFreqSpeedBuffer.Enabled = False
            TXT_CutoffFreqSpeedBuffer.Enabled = False
            If OPT_EstimateCutOffFreq.Checked Then
                OPT_CutoffFreqUser.Checked = True
            End If
        End If

        If OPT_EstimateCutOffFreq.Checked Then
            UpdateCutOffFrequencyEstimate()
        End If

    End Sub

    ''' <summary>
    ''' Unlike the blank-only default in the steady-state handler, selecting this excitation type
    ''' always overwrites the per-block count with 10 and relabels it.
    ''' </summary>
    Private Sub OPT_RecipCompressor_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_RecipCompressor.CheckedChanged
        If Not OPT_RecipCompressor.Checked Then Return
        LBL_RevsOrStepsPerBlock.Text = "Revolutions per block:"
        TXT_RevsOrStepsPerBlock.Text = "10"
    End Sub

    ''' <summary>
    ''' Same as the compressor case, but it overwrites the count with 100 time steps.
    ''' </summary>
    Private Sub OPT_Other_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Other.CheckedChanged
        If Not OPT_Other.Checked Then Return
        LBL_RevsOrStepsPerBlock.Text = "Time steps per block:"    'Default when OPT_Other is checked.
        TXT_RevsOrStepsPerBlock.Text = "100"
    End Sub

    ''' <summary>
    ''' Friend so it can be called directly, as the steady-state handler does with Nothing
    ''' arguments; only the checkbox state is read.
    ''' </summary>
    Friend Sub CHK_UsePulsationResolution_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UsePulsationResolution.CheckedChanged
        'Artificial transient can only be created when artificial transient resolution exists.  When it does not, special treatment is required.
        If CHK_UsePulsationResolution.Checked Then
            IMG_ArtificialTransientResolution.Image = My.Resources.SS_Pulsation_Chart_Resolved
        Else
            IMG_ArtificialTransientResolution.Image = My.Resources.SS_Pulsation_Chart_Unresolved
        End If
    End Sub

    ''' <summary>
    ''' Acts only in steady-state mode and for a compressor other than "User Defined"; the junction
    ''' is found from the selected value's tag, and an index of 0 or below leaves both boxes
    ''' untouched.
    ''' </summary>
    Private Sub CMB_Compressor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_Compressor.SelectedIndexChanged
        If Not OPT_Mode_SSPulsation.Checked Then Return

        If CMB_Compressor.Text <> "User Defined" Then
            Dim index As Integer = JctIndexFromTag(CMB_Compressor.SelectedValue)
            If index > 0 Then
                With JctObj(index).JPump
                    ' A speed of -1 or less leaves the RPM box as it was.
                    If .PD_SpeedRPM > -1 Then TXT_PDCompressorRPM.Text = .PD_SpeedRPM
                    If Not .PD_CylindersAreDoubleActing Then
                        ' Double-acting cylinders count each head twice; for example 3 heads give
                        ' "6".
                        TXT_NumberOfHeads.Text = .PD_NumHeads
                    Else
                        TXT_NumberOfHeads.Text = 2 * .PD_NumHeads
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' When estimating, the cutoff box is read-only output and its inputs are enabled, then the
    ''' estimate is recomputed at once; otherwise the reverse, and the last value stays in the box.
    ''' </summary>
    Private Sub OPT_EstimateCutOffFreq_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_EstimateCutOffFreq.CheckedChanged
        If OPT_EstimateCutOffFreq.Checked Then
            TXT_CutoffFrequency.Enabled = False
            LBL_CutoffFreqPumpSpeed.Enabled = True
            TXT_CutoffFreqPumpSpeed.Enabled = True
            LBL_CutoffFreqPumpSpeedUnits.Enabled = True
            LBL_CutoffFreqPDPumpHeads.Enabled = True
            TXT_CutoffFreqNumHeads.Enabled = True

            LBL_CutoffFreqSpeedBuffer.Enabled = True
            TXT_CutoffFreqSpeedBuffer.Enabled = True
            LBL_CutoffFreqSpeedBufferUnits.Enabled = True

            UpdateCutOffFrequencyEstimate()
        Else
            TXT_CutoffFrequency.Enabled = True
            LBL_CutoffFreqPumpSpeed.Enabled = False
            TXT_CutoffFreqPumpSpeed.Enabled = False
            LBL_CutoffFreqPumpSpeedUnits.Enabled = False
            LBL_CutoffFreqPDPumpHeads.Enabled = False
            TXT_CutoffFreqNumHeads.Enabled = False

            LBL_CutoffFreqSpeedBuffer.Enabled = False
            TXT_CutoffFreqSpeedBuffer.Enabled = False
            LBL_CutoffFreqSpeedBufferUnits.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Magnitude option changes, pulse location changes and user value edits all lead to the same
    ''' peak magnitude text refresh.
    ''' </summary>
    Private Sub OPT_Pulse_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_PulseMagAuto.CheckedChanged, OPT_PulseMagUser.CheckedChanged
        UpdatePeakMagnitudeText()
    End Sub

    Private Sub CMB_PulseLocation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_PulseLocation.SelectedIndexChanged
        UpdatePeakMagnitudeText()
    End Sub

    Private Sub TXT_PulseMagUserValue_TextChanged(sender As Object, e As EventArgs) Handles TXT_PulseMagUserValue.TextChanged
        UpdatePeakMagnitudeText()
    End Sub

    Private Sub FRM_ExcitationRPMScenarios_CheckedChanged()
        'hide help button when panel is hidden.
        If FRM_ExcitationRPMScenarios.RENVEVIAChecked Then
            ' Checked shows the full 185-pixel group and enables the tolerance and block-limit
            ' frames; unchecked collapses it to its 25-pixel header and disables them.
            FRM_ExcitationRPMScenarios.Height = 185
            BTN_Help_ExcitationRPMScenario.Visible = True
            FRM_AvgPressureTolerance.Enabled = True
            FRM_BlockIterLimits.Enabled = True
        Else
            FRM_ExcitationRPMScenarios.Height = 25
            BTN_Help_ExcitationRPMScenario.Visible = False
            FRM_AvgPressureTolerance.Enabled = False
            FRM_BlockIterLimits.Enabled = False
        End If
        'Adjust advanced tools to move up when needed
        PNL_Advanced.Top = FRM_ExcitationRPMScenarios.Bottom + 5
    End Sub

    ''' <summary>
    ''' Handles the same events as the two per-block handlers above, but acts only in steady-state
    ''' mode, where it sets whether the cutoff can be estimated.
    ''' </summary>
    Private Sub OPT_ExcitationType_CheckedChanged() Handles OPT_RecipCompressor.CheckedChanged, OPT_Other.CheckedChanged
        If Not OPT_Mode_SSPulsation.Checked Then Return
        'Cut off frequency estimation is turned off if periodic steady state is applied to a user defined compressor.
        Select Case True
            Case OPT_RecipCompressor.Checked
                OPT_EstimateCutOffFreq.Enabled = True
            Case OPT_Other.Checked
                OPT_EstimateCutOffFreq.Enabled = False
                OPT_CutoffFreqUser.Checked = True 'User defined cutoff frequency is required for general type of excitation.
        End Select
    End Sub


    ''' <summary>
    ''' Recomputes on Leave rather than on every keystroke; only in steady-state mode, whose
    ''' estimate reads this box.
    ''' </summary>
    Private Sub TXT_PDCompressorRPM_Leave(sender As Object, e As EventArgs) Handles TXT_PDCompressorRPM.Leave
        If OPT_Mode_SSPulsation.Checked AndAlso OPT_EstimateCutOffFreq.Checked Then
            Call UpdateCutOffFrequencyEstimate()
        End If
    End Sub

    Private Sub TXT_NumberOfHeads_Leave(sender As Object, e As EventArgs) Handles TXT_NumberOfHeads.Leave
        If OPT_Mode_SSPulsation.Checked AndAlso OPT_EstimateCutOffFreq.Checked Then
            Call UpdateCutOffFrequencyEstimate()
        End If
    End Sub

    ''' <summary>
    ''' The cutoff head and speed boxes feed the estimate only in natural frequency mode, so their
    ''' Leave handlers check that mode.
    ''' </summary>
    Private Sub TXT_CutoffFreqNumHeads_Leave(sender As Object, e As EventArgs) Handles TXT_CutoffFreqNumHeads.Leave
        If OPT_Mode_NaturalFreqEval.Checked AndAlso OPT_EstimateCutOffFreq.Checked Then
            Call UpdateCutOffFrequencyEstimate()
        End If
    End Sub

    Private Sub TXT_CutoffFreqPumpSpeed_Leave(sender As Object, e As EventArgs) Handles TXT_CutoffFreqPumpSpeed.Leave
        If OPT_Mode_NaturalFreqEval.Checked AndAlso OPT_EstimateCutOffFreq.Checked Then
            Call UpdateCutOffFrequencyEstimate()
        End If
    End Sub

    ''' <summary>
    ''' The buffer feeds the estimate in both modes, so only the estimate option is tested.
    ''' </summary>
    Private Sub TXT_CutoffFreqSpeedBuffer_Leave(sender As Object, e As EventArgs) Handles TXT_CutoffFreqSpeedBuffer.Leave
        If OPT_EstimateCutOffFreq.Checked Then
            Call UpdateCutOffFrequencyEstimate()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the inputs by mode: heads, speed and buffer come from the cutoff boxes in natural
    ''' frequency mode, and from the compressor boxes plus the buffer in steady-state mode. In none
    ''' mode the -1 default stays and the box is cleared.
    ''' </summary>
    Sub UpdateCutOffFrequencyEstimate()
        'Note:  Keep this public so it can be called externally.
        Dim CutoffFrequency As Single = -1  'Default.

        Select Case True

            Case OPT_Mode_NaturalFreqEval.Checked
                CutoffFrequency = PFA_Mod.EstimateCutoffFrequency(CommonNumbers.CSingle(TXT_CutoffFreqNumHeads.Text, False, False), CommonNumbers.CSingle(TXT_CutoffFreqPumpSpeed.Text, False, False), CommonNumbers.CSingle(TXT_CutoffFreqSpeedBuffer.Text, False, False))
            Case OPT_Mode_SSPulsation.Checked
                CutoffFrequency = PFA_Mod.EstimateCutoffFrequency(CommonNumbers.CSingle(TXT_NumberOfHeads.Text, False, False), CommonNumbers.CSingle(TXT_PDCompressorRPM.Text, False, False), CommonNumbers.CSingle(TXT_CutoffFreqSpeedBuffer.Text, False, False))

        End Select

        ' -1 serves as the no-result marker, so an estimate of exactly -1 also empties the box.
        If CutoffFrequency <> -1 Then
            TXT_CutoffFrequency.Text = CutoffFrequency
        Else
            TXT_CutoffFrequency.Text = ""
        End If
    End Sub

    Private Sub BTN_Help_ExcitationRPMScenario_Click(sender As Object, e As EventArgs)
        ' Opens the help entry chosen by HelpEnum.PFA_Excitation_RPM_Scenarios from the
        ' RENVEVIAHelp collection.
        HelpSource.RENVEVIAHelp.Item(HelpSource.HelpEnum.PFA_Excitation_RPM_Scenarios).OpenHelpFile()
    End Sub

#End Region

End Class
