' Lets the user choose the time range, time units, output frequency, units and force components
' for an exported force file, and works out how many data points that export will hold. The Load
' handler fills the unit and frequency combos and adjusts the layout for the target program in
' ForceFilePipeStressSoftwareName, then computes the initial counts. Each time-unit or
' output-frequency change passes through SetTimeSteps_NumberOfPoints, which writes
' StartTimeSeconds, StopTimeSeconds, NumPoints and DisplayPoints, and then refreshes the point
' label. StartStop_Time_Status checks the typed start and stop times against each other and
' against the transient control stop time.
Partial Friend Class CaesarIIForceFileForm
	Inherits System.Windows.Forms.Form

	Public WithEvents FRM_OutputUnits As System.Windows.Forms.GroupBox
	Public WithEvents CMB_OutputFrequency As RENVEVIAComboBox
	Public WithEvents OPT_OutFileFrequency_EveryStep As System.Windows.Forms.RadioButton
	Public WithEvents OPT_OutFileFrequency_IntermediateSteps As System.Windows.Forms.RadioButton
	Public WithEvents LBL_DataPoints As System.Windows.Forms.Label
	Public WithEvents LBL_ForcePairsSelected As System.Windows.Forms.Label
	Public WithEvents FRM_DataPoints As System.Windows.Forms.GroupBox
	Public WithEvents CMB_TimeUnits As RENVEVIAUnitComboBox
	Public WithEvents TXT_StopTimeforce As System.Windows.Forms.TextBox
	Public WithEvents TXT_StartTimeForce As System.Windows.Forms.TextBox
	Public WithEvents LBL_TransientControlFrequency As System.Windows.Forms.Label
	Public WithEvents LBL_TransientControlStepSize As System.Windows.Forms.Label
	Public WithEvents LBL_TimeUnits As System.Windows.Forms.Label
	Public WithEvents LBL_TimeStepSizeHeader As System.Windows.Forms.Label
	Public WithEvents LBL_TimeStepSize As System.Windows.Forms.Label
	Public WithEvents FRM_TimeFrameForce As System.Windows.Forms.GroupBox
	Public WithEvents CHK_Friction As System.Windows.Forms.CheckBox
	Public WithEvents CHK_Momentum As System.Windows.Forms.CheckBox
	Public WithEvents FRM_ApplyMomentum As System.Windows.Forms.GroupBox
	Public WithEvents BTN_CreateForceFile As System.Windows.Forms.Button
	Public WithEvents BTN_Help As System.Windows.Forms.Button

	''' <summary>
	''' Set True at the start of the Load handler and back to False at its end, so code can tell
	''' when controls are being filled by the form rather than changed by the user.
	''' </summary>
	Dim LoadFlag As Boolean
    ''' <summary>
    ''' Written by SetTimeSteps_NumberOfPoints: either the transient control stop time, or the typed
    ''' stop time converted to seconds and capped at that stop time.
    ''' </summary>
    Public StopTimeSeconds As Single 'stop time of ForceFile in seconds. Time is selected in form CaesarIIForceFile
    '------------------------------------------------------------------------------------------------------------------
    '       form related
    '------------------------------------------------------------------------------------------------------------------
    Private Function StartStop_Time_Status() As Boolean

        ' Starts as valid; every failed check below clears the bad box, warns, restores the
        ' cursor, focuses the box and returns False.
        StartStop_Time_Status = True
        Dim StopTimeForceValue As Single
        Dim Message As String
        With TXT_StartTimeForce
            ' An empty start time becomes "0" and skips straight to the stop-time checks, since
            ' zero passes both start checks.
            If String.IsNullOrEmpty(.Text) Then .Text = "0" : GoTo AssignValues

            If Not IsNumeric(.Text) Then
                .Text = ""
                Message = "Only real numbers are allowed for the start time. Please enter a new start time."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                Cursor.Current = Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            End If
            If CommonNumbers.CSingle(.Text, False, False) < 0 Then
                .Text = ""
                Message = "The start time cannot be negative. Please enter a new start time."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                Cursor.Current = Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            End If
        End With
AssignValues:
        With TXT_StopTimeforce
            ' An empty stop time becomes "0", which then always fails at ReturnToMain because the
            ' start is zero or more: start "2" gives 2 > 0 ("cannot be less"); start empty gives 0
            ' = 0 ("must be greater").
            If String.IsNullOrEmpty(.Text) Then .Text = "0" : GoTo ReturnToMain

            If Not IsNumeric(.Text) Then
                .Text = ""
                Message = "Only real numbers are allowed for the stop time. Please enter a new stop time."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                Cursor.Current = Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            End If
            If CommonNumbers.CSingle(.Text, False, False) < 0 Then
                .Text = ""
                Message = "The stop time cannot be negative. Please enter a new stop time."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                Cursor.Current = Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            End If
        End With
ReturnToMain:
        ' Both values are compared as typed, in the units shown in CMB_TimeUnits, so no conversion
        ' is needed here.
        If CommonNumbers.CSingle(TXT_StartTimeForce.Text, False, False) > CommonNumbers.CSingle(TXT_StopTimeforce.Text, False, False) Then
            TXT_StopTimeforce.Text = ""
            Message = "The stop time cannot be less than the start time. Please enter a new stop time."
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
            Cursor.Current = Cursors.Default
            TXT_StopTimeforce.Focus()
            StartStop_Time_Status = False
        ElseIf CommonNumbers.CSingle(TXT_StartTimeForce.Text, False, False) = CommonNumbers.CSingle(TXT_StopTimeforce.Text, False, False) Then
            TXT_StopTimeforce.Text = ""
            Message = "The stop time must be greater than the start time. Please enter a new stop time."
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
            Cursor.Current = Cursors.Default
            TXT_StopTimeforce.Focus()
            StartStop_Time_Status = False
        Else
            ' Converts the transient control stop time from seconds into the units in
            ' CMB_TimeUnits, so it can be compared directly with the typed values.
            StopTimeForceValue = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(UnitID.Time, "Seconds", CMB_TimeUnits.Text)
            'changes to have Start time less than Transient Control Stop time
            If CommonNumbers.CSingle(TXT_StartTimeForce.Text, False, False) > StopTimeForceValue Then
                TXT_StartTimeForce.Text = ""
                Message = "The start time must be less than the transient control stop time. Please enter a new start time."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                Cursor.Current = Cursors.Default
                TXT_StartTimeForce.Focus()
                StartStop_Time_Status = False
                Exit Function
            End If
            StopTimeForceValue = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(UnitID.Time, "Seconds", CMB_TimeUnits.Text)
            'changes to have Stop time less than Transient Control Stop time
            If CommonNumbers.CSingle(TXT_StopTimeforce.Text, False, False) > StopTimeForceValue Then
                TXT_StopTimeforce.Text = ""
                Message = "The stop time must be less than the transient control stop time. Please enter a new stop time."
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                Cursor.Current = Cursors.Default
                TXT_StopTimeforce.Focus()
                StartStop_Time_Status = False
            End If

        End If
    End Function
    Private Sub BTN_Done_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Done.Click
        Close()
    End Sub
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        RENVEVIAHelp(HelpEnum.Exporting_Force_Data).OpenHelpFile()
    End Sub

    Private Sub BTN_IncludeFriction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_IncludeFriction.Click
        RENVEVIAHelp(HelpEnum.Including_Friction_And_Momentum).OpenHelpFile()
    End Sub
    Private Sub CHK_Friction_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_Friction.CheckStateChanged
    End Sub

    ''' <summary>
    ''' Every step forces a frequency of 1. Intermediate steps read the frequency from the combo
    ''' text. If neither option is checked, the previous ForceFileOutputFrequency is kept. The point
    ''' counts are then recomputed and the label refreshed.
    ''' </summary>
    Private Sub CMB_OutputFrequency_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_OutputFrequency.SelectedIndexChanged
        If OPT_OutFileFrequency_EveryStep.Checked Then
            ForceFileOutputFrequency = 1
        ElseIf OPT_OutFileFrequency_IntermediateSteps.Checked Then
            ForceFileOutputFrequency = CShort(CMB_OutputFrequency.Text)
        End If
        Call SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()

    End Sub
    ''' <summary>
    ''' The header and step size follow the new unit. The counts are recomputed because typed start
    ''' and stop times are read in this unit and converted to seconds with it.
    ''' </summary>
    Private Sub CMB_TimeUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TimeUnits.SelectedIndexChanged
        LBL_TimeStepSizeHeader.Text = "Time Step Size (" & CMB_TimeUnits.Text & "):"
        LBL_TimeStepSize.Text = FormatStandard(ComponentData.SectioningData.TimeStep * Convert_From_seconds(CMB_TimeUnits.Text), True)
        Call SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()
    End Sub

    ''' <summary>
    ''' F1 runs the same handler as the Help button.
    ''' </summary>
    Private Sub CaesarIIForceFileForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0
        End If
    End Sub

    Private Sub CaesarIIForceFileForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' With the preference on, pressing Enter triggers the create-file button.
        If ComponentData.GeneralPref.EnterToCloseForm Then
            AcceptButton = BTN_CreateForceFile
        Else
            AcceptButton = Nothing
        End If
        ' When EXE_Mode is True, a run-time error anywhere later in this handler is skipped and
        ' execution continues at the next statement.
        If EXE_Mode = True Then On Error Resume Next
        SetFormStyles(Me, 0)
        SetFonts(Me)

        LoadFlag = True 'Dont't let the check boxes etc call routines
        Cursor.Current = Cursors.WaitCursor ''Change to hourglass
        Text = "Export " & ForceFilePipeStressSoftwareName & " Force File"
        Call SetupForceSetGrid(False)
        Call LoadUnitsInCombo(CMB_TimeUnits, UnitID.Time)
        ' The time unit must be selected before the step-size labels and
        ' SetTimeSteps_NumberOfPoints run below, because they all read CMB_TimeUnits.Text.
        Call Change_ComboBox_ListIndex(CMB_TimeUnits, ComponentData.ParameterData.PreferredUnits(UnitID.Time), False, False, False)

        LBL_TimeStepSizeHeader.Text = "Time Step Size (" & CMB_TimeUnits.RENVEVIAListSelectedNameDisplayText() & "):"
        LBL_TimeStepSize.Text = FormatStandard(ComponentData.SectioningData.TimeStep * Convert_From_seconds(CMB_TimeUnits.Text), True)

        LBL_TransientControlFrequency.Text = "Transient Output Frequency:" & vbNewLine & "(From Transient Control)"
        LBL_TransientControlStepSize.Text = "Every " & CStr(ComponentData.TransientControl.Frequency) & " Steps"

        ' Default to the full transient time range and to every step. Checking every step before
        ' the combo's index is set means any SelectedIndexChanged raised at that point sets the
        ' frequency to 1.
        OPT_StartStopTimeForce_AllTimes.Checked = True
        OPT_OutFileFrequency_EveryStep.Checked = True
        'Note both have to have different combo numbers, with the ForceFileFrequency
        'starting with 1, because the number is used as the frequency

        CommonControls.FillComboNumbers(CMB_OutputFrequency, 2, 4, 1, "", True)
        ' The second call is passed False where the first was passed True, so the combo ends up
        ' holding both ranges of numbers. The item text is parsed directly as the output
        ' frequency.
        CommonControls.FillComboNumbers(CMB_OutputFrequency, 5, 25, 5, "", False)
        CMB_OutputFrequency.SelectedIndex = 0
        ' Disabled to match the every-step default, which ignores the combo.
        CMB_OutputFrequency.Enabled = False

        ' For the first listed target, each output unit combo gets a single fixed entry. The other
        ' three targets get the full unit lists, with the preferred force unit and seconds
        ' selected.
        Select Case ForceFilePipeStressSoftwareName
            Case "AutoPIPE" & Convert.ToChar(174)
                CMB_OutputForceUnits.BindStart()
                CMB_OutputForceUnits.RENVEVIAListAdd(GetCustomDisplayUnit(UnitID.Force, "lbf"), "lbf", 1)
                CMB_OutputForceUnits.BindEnd()
                CMB_OutputForceUnits.SelectedItem = CMB_OutputForceUnits.RENVEVIAList.Item(0)

                CMB_OutputTimeUnits.BindStart()
                CMB_OutputTimeUnits.RENVEVIAListAdd(GetCustomDisplayUnit(UnitID.Time, "seconds"), "seconds", 1)
                CMB_OutputTimeUnits.BindEnd()
                CMB_OutputTimeUnits.SelectedItem = CMB_OutputTimeUnits.RENVEVIAList.Item(0)
            Case "CAESAR II" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                Call LoadUnitsInCombo(CMB_OutputForceUnits, UnitID.Force)
                Call Change_ComboBox_ListIndex(CMB_OutputForceUnits, ComponentData.ParameterData.PreferredUnits(UnitID.Force), False, False, False)
                Call LoadUnitsInCombo(CMB_OutputTimeUnits, UnitID.Time)
                Call Change_ComboBox_ListIndex(CMB_OutputTimeUnits, "seconds", False, False, False)
        End Select

        LBL_ForcePairsSelected.Text = "Force Sets Selected:" & vbNewLine & "(" & 249 & " pairs maximum)"
        LBL_DataPoints.Text = "Number of Data Points:" & vbNewLine & "(" & 2500 & " points maximum)"

        ' Counts are computed only after the time unit, option buttons and frequency combo are
        ' set, because SetTimeSteps_NumberOfPoints reads all of them.
        UpdateNumberForceSetsSelected()
        Call SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()

        ' Only the first target's unit-vector box reflects the force sets: it is checked when
        ' AllForceSetsHaveUnitVectors returns True. The other targets hide the box with a fixed
        ' value and grow the time-frame group, label and combo by 24 pixels.
        Select Case ForceFilePipeStressSoftwareName
            Case "CAESAR II" & Convert.ToChar(174)
                If AllForceSetsHaveUnitVectors() = True Then
                    CHK_Export_Unit_Vector.Checked = True
                Else
                    CHK_Export_Unit_Vector.Checked = False
                End If
            Case "AutoPIPE" & Convert.ToChar(174)
                CHK_Export_Unit_Vector.Checked = True
                CHK_Export_Unit_Vector.Hide()
                FRM_TimeFrameForce.Height += 24
                LBL_TimeUnits.Height += 24
                CMB_TimeUnits.Height += 24
            Case "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                CHK_Export_Unit_Vector.Checked = False      'ROHR and Triflex don't use the unit vector.
                CHK_Export_Unit_Vector.Hide()
                FRM_TimeFrameForce.Height += 24
                LBL_TimeUnits.Height += 24
                CMB_TimeUnits.Height += 24
        End Select

        ' The analysis-type frame is shown only for the first target in this list.
        Select Case ForceFilePipeStressSoftwareName
            Case "CAESAR II" & Convert.ToChar(174)
                FRM_ForceAnalysisType.Visible = True
            Case "AutoPIPE" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                FRM_ForceAnalysisType.Visible = False
        End Select

        '- code to enable/disable momentum and/or forces
        Call SetCheckBox(CHK_Momentum, ForceFileIncludeMomentum)
        Call SetCheckBox(CHK_Friction, ForceFileIncludeFriction)
        '- if at least 1 of the force components are disabled then force the user
        '    to specify which force components are used
        '- this piggy backs on the way CAESAR V analysis decides how to calculate
        '    thermal frictions (only in V2 do we do any transient analysis)
        If ForceFileIncludeFriction = False Or ForceFileIncludeMomentum = False Then
            ComponentData.TransientControl.ShowForceComponentsCheckboxes = True
        End If
        ' When the momentum frame is hidden, the output-units and analysis-type frames move to the
        ' data-points frame's left edge. Otherwise they sit 10 pixels right of the momentum frame.
        If ComponentData.TransientControl.ShowForceComponentsCheckboxes = False Then
            FRM_ApplyMomentum.Visible = False
            FRM_OutputUnits.Left = FRM_DataPoints.Left
            FRM_ForceAnalysisType.Left = FRM_DataPoints.Left
        Else
            FRM_ApplyMomentum.Visible = True
            FRM_OutputUnits.Left = FRM_ApplyMomentum.Right + 10
            FRM_ForceAnalysisType.Left = FRM_ApplyMomentum.Right + 10
        End If

        With GRD_ForcePairData
            ' Selects cell (1, 1) only when the grid has more than one row, so an empty grid is
            ' left alone.
            If .Rows > 1 Then .Select(1, 1)
        End With
        Cursor.Current = Cursors.Default
        LoadFlag = False
    End Sub
    Private Sub CMD_ForceWarningHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_ForceWarningHelp.Click
        RENVEVIAHelp(HelpEnum.WarningsAboutForceCalculations).OpenHelpFile()
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    '       End form related
    '------------------------------------------------------------------------------------------------------------------
    Private Function SetTimeSteps_NumberOfPoints() As Boolean
        ' Holds the step numbers nearest to the start and stop times, used to count points below.
        Dim StartStepNumber, StopStepNumber As Single

        If ForceFileOutputFrequency = 0 Then ForceFileOutputFrequency = 1 'if the user decides to select a output frequency not on the drop down box don't let it be zero
        ' Multiplying seconds by this factor gives the displayed unit, so dividing typed values by
        ' it gives seconds. For example, with a factor of 1000 an entry of 250 becomes 0.25
        ' seconds.
        Dim TimeStepFactor As Single = Convert_From_seconds(CMB_TimeUnits.Text)
        With ComponentData.TransientControl
            ' With neither option checked, StartTimeSeconds and StopTimeSeconds keep whatever
            ' values they already had.
            If OPT_StartStopTimeForce_AllTimes.Checked Then
                StartTimeSeconds = .StartTimeSeconds
                StopTimeSeconds = .StopTimeSeconds
            Else
                If OPT_StartStopTimeForce_UserSpecified.Checked Then
                    StartTimeSeconds = CommonNumbers.CSingle(TXT_StartTimeForce.Text, False, False) / TimeStepFactor
                    StopTimeSeconds = CommonNumbers.CSingle(TXT_StopTimeforce.Text, False, False) / TimeStepFactor
                    'Make sure that the user start time is not less than the transient control start step
                    If StartTimeSeconds < .StartTimeSeconds Then
                        StartTimeSeconds = .StartTimeSeconds
                    End If
                    If StopTimeSeconds > .StopTimeSeconds Then
                        StopTimeSeconds = .StopTimeSeconds
                    End If
                End If
            End If

            ' Both times are snapped to step numbers, so the counts below work on whole steps.
            StartStepNumber = GetNearestTimeStep(StartTimeSeconds, False)
            StopStepNumber = GetNearestTimeStep(StopTimeSeconds, False)

            ' NumPoints counts transient output points inclusively, and DisplayPoints further
            ' divides by the file output frequency; both are rounded with NearLong. For example,
            ' steps 0 to 1000 with a transient frequency of 10 give 1000/10 + 1 = 101 points, and
            ' an output frequency of 5 gives 100/5 + 1 = 21 displayed points.
            NumPoints = CommonNumbers.NearLong((StopStepNumber - StartStepNumber) / ComponentData.TransientControl.Frequency + 1, False)
            DisplayPoints = CommonNumbers.NearLong(((StopStepNumber - StartStepNumber) / ComponentData.TransientControl.Frequency) / ForceFileOutputFrequency + 1, False)
        End With
    End Function
End Class
