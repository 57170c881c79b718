' A user control for editing how a simulation ends and which solver mode it runs. The constructor
' puts the incoming transient settings into a private TransientData, fills the unit, event and
' design-alert lists, and pushes stored values to the screen. End conditions are read from and
' written to ComponentData.TransientControl, while the solver mode lives in the private object.
' TransferData writes the screen back: the checked end option decides which text boxes and unit
' lists are read, times in seconds are then derived, and the solver mode also sets
' FORMMDI.AnalysisType. The end-option handlers enable only the controls of the option just
' checked.
Imports RENVEVIA.ParametricData.Common

Public Class AS_SimulationDuration_xStreamUC

    ''' <summary>
    ''' Starts True and is set False only after the constructor has finished loading the controls.
    ''' </summary>
    Private LoadFlag As Boolean = True

    ''' <summary>
    ''' A new TransientData filled by CopyMeFrom in the constructor; TransferData writes the solver
    ''' mode into it, not into the argument passed to New.
    ''' </summary>
    Friend SimulationDurationData As AnalysisSetup.TransientData

    Friend Sub New(ByVal SimulationDurationDataIn As AnalysisSetup.TransientData)
        MyBase.New()

        InitializeComponent()

        SimulationDurationData = New AnalysisSetup.TransientData
        SimulationDurationData.CopyMeFrom(SimulationDurationDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        ' LoadData selects entries in these three unit lists, so they are filled before it runs.
        Load_Time_Units(CMB_TimeUnits)
        Load_Time_Units(CMB_EventMaxTimeUnits)
        Load_Time_Units(CMB_DesignAlertMaxTimeUnits)
        LoadData()
        ' Runs the start/stop check once with no sender, so the undefined-value icons match the
        ' loaded texts before the user types anything.
        Call ValidateInput(Nothing, Nothing)

        LoadFlag = False
    End Sub

    ''' <summary>
    ''' Any exception from DisposeControls is caught and ignored, so disposal does not fail because
    ''' of it.
    ''' </summary>
    Private Sub FrmClosing(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            DisposeControls(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadData()
        'Get list of Multevent names, add to combo box
        CMB_EventName.BindStart()

        Dim EventKey As Integer
        ' Events from both lists share one combo box, told apart by the sign of the key: a
        ' multi-condition event whose EventID is "x7" gets key 7, and a simple event with the same
        ' ID text gets -7. Convert.ToInt32 throws if the text after the first character is not an
        ' integer.
        For Each multi As TransientEventMultiCondition In TransientEventMod.TransientEventMultiConditionList.Values
            EventKey = Convert.ToInt32(multi.EventID.Substring(1))
            CMB_EventName.RENVEVIAListAdd(multi.Name & " (M)", EventKey)
        Next

        For Each simple As TransientEventSimple In TransientEventMod.TransientEventSimpleList.Values
            EventKey = Convert.ToInt32(simple.EventID.Substring(1)) * -1
            CMB_EventName.RENVEVIAListAdd(simple.Name & " (S)", EventKey)
        Next
        CMB_EventName.BindEnd()

        ' With no events at all, ending on an event cannot be chosen, so that option and all its
        ' controls are disabled.
        If CMB_EventName.RENVEVIAList.Count = 0 Then
            OPT_EndOnEvent.Enabled = False
            LBL_EventName.Enabled = False
            CMB_EventName.Enabled = False
            LBL_EventMaxTime.Enabled = False
            TXT_EventMaxTime.Enabled = False
            CMB_EventMaxTimeUnits.Enabled = False
        End If

        ' With no design-alert sets, the list is bound empty and the design-alert option is
        ' disabled, the same way as for events.
        If ComponentData.DesignAlertMgr.NumDesignAlertSets = 0 Then
            CMB_DesignAlertName.BindStart()
            CMB_DesignAlertName.BindEnd()

            OPT_EndOnDesignAlert.Enabled = False
            LBL_DesignAlertName.Enabled = False
            CMB_DesignAlertName.Enabled = False
            LBL_DesignAlertMaxTime.Enabled = False
            TXT_DesignAlertMaxTime.Enabled = False
            CMB_DesignAlertMaxTimeUnits.Enabled = False
        Else
            CMB_DesignAlertName.BindStart()
            ' Design-alert sets are indexed from 1, and each entry uses DASetID as its value.
            For i As Integer = 1 To ComponentData.DesignAlertMgr.NumDesignAlertSets
                CMB_DesignAlertName.RENVEVIAListAdd(ComponentData.DesignAlertMgr.DesignAlertSet(i).DASetName, ComponentData.DesignAlertMgr.DesignAlertSet(i).DASetID)
            Next
            CMB_DesignAlertName.BindEnd()
        End If

        'Load the simulation mode
        With SimulationDurationData
            ' Only these two modes are matched; any other value leaves both mode buttons
            ' unchecked.
            Select Case .SimulationMode
                Case SolverGasTranSettings.SimulationModeEnum.ArrowSteady
                    OPT_SimMode_ArrowSteady.Checked = True
                Case SolverGasTranSettings.SimulationModeEnum.MOCTransient
                    OPT_SimMode_Transient.Checked = True
            End Select
        End With

        'Load the data stuctures to the screen
        With ComponentData.TransientControl
            TXT_StartTime.Text = .StartTime
            ' A StopTime of -1 means undefined and is shown as an empty box.
            If .StopTime = -1 Then
                TXT_StopTime.Text = ""
            Else
                TXT_StopTime.Text = .StopTime
            End If

            'Text Box for the Stop Time and dropdown for the End Time Units
            Change_ComboBox_ListIndex(CMB_TimeUnits, .TimeUnits)
            ' All three end options share one StopTime and one TimeUnits, so the event and
            ' design-alert max-time boxes show the same stored values.
            If .StopTime = -1 Then
                TXT_EventMaxTime.Text = ""
                TXT_DesignAlertMaxTime.Text = ""
            Else
                TXT_EventMaxTime.Text = .StopTime
                TXT_DesignAlertMaxTime.Text = .StopTime
            End If
            Change_ComboBox_ListIndex(CMB_EventMaxTimeUnits, .TimeUnits)
            Change_ComboBox_ListIndex(CMB_DesignAlertMaxTimeUnits, .TimeUnits)

            ' If the stored event or design alert no longer exists, the end type is changed to
            ' Stop Time in TransientControl right away, during loading, and the user is warned.
            If ComponentData.DoesSimulationEndIDExist = False AndAlso .SimulationEndType <> GlobalDeclarations.simEndTypeEnum.simEndOnTime Then
                .SimulationEndType = GlobalDeclarations.simEndTypeEnum.simEndOnTime
                ShowMessage("The simulation will now end on Stop Time because the previous Event or Design Alert has been deleted.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' An event or design-alert end type still falls back to Stop Time when its list is
            ' empty. The saved EventOrDesignAlertID is matched against the signed event keys or
            ' the DASetIDs.
            Select Case .SimulationEndType
                Case GlobalDeclarations.simEndTypeEnum.simEndOnTime
                    OPT_EndOnTime.Checked = True
                Case GlobalDeclarations.simEndTypeEnum.simEndOnEvent
                    If CMB_EventName.RENVEVIAList.Count = 0 Then
                        OPT_EndOnTime.Checked = True
                    Else
                        OPT_EndOnEvent.Checked = True
                        CMB_EventName.RENVEVIAListSetSelectedItem(.EventOrDesignAlertID, True)
                    End If
                Case GlobalDeclarations.simEndTypeEnum.simEndOnDesignAlert
                    If CMB_DesignAlertName.RENVEVIAList.Count = 0 Then
                        OPT_EndOnTime.Checked = True
                    Else
                        OPT_EndOnDesignAlert.Checked = True
                        CMB_DesignAlertName.RENVEVIAListSetSelectedItem(.EventOrDesignAlertID, True)
                    End If
            End Select
        End With
    End Sub

    'Transfer data from the screen to the data structures
    Friend Sub TransferData()
        With ComponentData.TransientControl

            ' Only the checked option's controls are read. If no end option is checked, the end
            ' type and times stay as they were, but the seconds values below are still recomputed.
            If OPT_EndOnTime.Checked = True Then
                'Read back organization data
                .SimulationEndType = GlobalDeclarations.simEndTypeEnum.simEndOnTime
                ' A start box that fails ControlDefined gives -1, the same marker used for an
                ' undefined stop time.
                If ControlDefined(TXT_StartTime) Then .StartTime = Convert.ToSingle(TXT_StartTime.Text) Else .StartTime = -1
                If ControlDefined(TXT_StopTime) = True AndAlso (Not String.IsNullOrEmpty(TXT_StopTime.Text)) Then .StopTime = CSingle(TXT_StopTime.Text) Else .StopTime = -1 'This equates to an undefined number
                .TimeUnits = CMB_TimeUnits.Text

            ElseIf OPT_EndOnEvent.Checked = True Then
                .SimulationEndType = GlobalDeclarations.simEndTypeEnum.simEndOnEvent
                .EventOrDesignAlertName = CMB_EventName.Text
                ' For events this is the signed combo key, negative for simple events.
                .EventOrDesignAlertID = CMB_EventName.RENVEVIAListSelectedValue()
                ' Event and design-alert ends have no start box, so the start time is forced to 0.
                .StartTime = 0 'Arbitrary value
                If ControlDefined(TXT_EventMaxTime) = True AndAlso (Not String.IsNullOrEmpty(TXT_EventMaxTime.Text)) Then .StopTime = CSingle(TXT_EventMaxTime.Text) Else .StopTime = -1 'This equates to an undefined number
                .TimeUnits = CMB_EventMaxTimeUnits.Text

            ElseIf OPT_EndOnDesignAlert.Checked = True Then
                .SimulationEndType = GlobalDeclarations.simEndTypeEnum.simEndOnDesignAlert
                .EventOrDesignAlertName = CMB_DesignAlertName.Text
                .EventOrDesignAlertID = CMB_DesignAlertName.RENVEVIAListSelectedValue()
                .StartTime = 0 'Arbitrary value
                If ControlDefined(TXT_DesignAlertMaxTime) = True AndAlso (Not String.IsNullOrEmpty(TXT_DesignAlertMaxTime.Text)) Then .StopTime = CSingle(TXT_DesignAlertMaxTime.Text) Else .StopTime = -1 'This equates to an undefined number
                .TimeUnits = CMB_DesignAlertMaxTimeUnits.Text
            End If

            ' Both times are scaled by the factor for the chosen units. For example, a StopTime of
            ' 5 with a factor of 60 gives 300. A stop of -1 also gets scaled, so it becomes -1
            ' times the factor rather than staying -1.
            .StartTimeSeconds = .StartTime * Convert_To_seconds(.TimeUnits)
            .StopTimeSeconds = .StopTime * Convert_To_seconds(.TimeUnits)

        End With
        ' Called after TransientControl has been updated and before the solver mode is written
        ' into the same object.
        SimulationDurationData.SyncInternalData()

        'Save solver run mode
        With SimulationDurationData
            ' The solver choice also sets the global analysis type: steady gives
            ' analysisTypeSteady, and transient gives analysisTypeTransientWH.
            If OPT_SimMode_ArrowSteady.Checked = True Then
                .SimulationMode = SolverGasTranSettings.SimulationModeEnum.ArrowSteady
                FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady
            ElseIf OPT_SimMode_Transient.Checked = True Then
                .SimulationMode = SolverGasTranSettings.SimulationModeEnum.MOCTransient
                FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the start and stop boxes trigger this check; the max-time boxes are never validated
    ''' here. The start time may be any Single. If it is valid, the stop time must be strictly
    ''' greater than the start text, so start 2 with stop 2 marks the stop box. Only when the stop
    ''' time passes is the start rechecked to be strictly below it. If the start time is invalid,
    ''' the stop time is checked only against the Single range with an exclusive upper bound.
    ''' </summary>
    Private Sub ValidateInput(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_StartTime.TextChanged, TXT_StopTime.TextChanged
        If ValueOK(TXT_StartTime.Text, Single.MinValue, True, Single.MaxValue, True, ValidationDataType.Float) = True Then
            HideControlUndefinedIcon(TXT_StartTime)
            If ValueOK(TXT_StopTime.Text, TXT_StartTime.Text, False, Single.MaxValue, True, ValidationDataType.Float) = False Then
                ShowControlUndefinedIcon(TXT_StopTime, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_StopTime)
                If ValueOK(TXT_StartTime.Text, Single.MinValue, False, TXT_StopTime.Text, False, ValidationDataType.Float) = False Then
                    ShowControlUndefinedIcon(TXT_StartTime, ArrowDirection.Right, Nothing, "")
                Else
                    HideControlUndefinedIcon(TXT_StartTime)
                End If
            End If
        Else
            ShowControlUndefinedIcon(TXT_StartTime, ArrowDirection.Right, Nothing, "")
            If ValueOK(TXT_StopTime.Text, Single.MinValue, True, Single.MaxValue, False, ValidationDataType.Float) = False Then
                ShowControlUndefinedIcon(TXT_StopTime, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_StopTime)
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both mode buttons. It also fires for the button being unchecked, so the
    ''' description always follows whichever button is checked.
    ''' </summary>
    Private Sub OPT_SimMode_ArrowSteady_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SimMode_ArrowSteady.CheckedChanged, OPT_SimMode_Transient.CheckedChanged
        If OPT_SimMode_ArrowSteady.Checked = True Then
            LBL_SimModeDescription.Text = "A steady state simulation using the Arrow™ solver will be run. This solver uses iterative marching and network techniques to attain a steady solution with precise mass and energy balance throughout the system."
        ElseIf OPT_SimMode_Transient.Checked = True Then
            LBL_SimModeDescription.Text = "A transient simulation using the Method of Characteristics (MOC) will be run with user defined transients enabled. A period of Artificial Transient Resolution with transient junction behavior disabled will first be run to avoid artificial transients from being propagated in the system."
        End If
    End Sub

    Private Sub OPT_EndOnTime_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_EndOnTime.CheckedChanged
        ' CheckedChanged also fires for the option losing its check, so only the newly checked
        ' option applies its layout; otherwise the handlers would overwrite each other.
        If OPT_EndOnTime.Checked = False Then Exit Sub
        LBL_EventName.Enabled = False
        CMB_EventName.Enabled = False
        LBL_EventMaxTime.Enabled = False
        TXT_EventMaxTime.Enabled = False
        CMB_EventMaxTimeUnits.Enabled = False

        LBL_DesignAlertName.Enabled = False
        CMB_DesignAlertName.Enabled = False
        LBL_DesignAlertMaxTime.Enabled = False
        TXT_DesignAlertMaxTime.Enabled = False
        CMB_DesignAlertMaxTimeUnits.Enabled = False

        LBL_StartTime.Enabled = True
        TXT_StartTime.Enabled = True
        LBL_StopTime.Enabled = True
        TXT_StopTime.Enabled = True
        CMB_TimeUnits.Enabled = True
    End Sub

    Private Sub OPT_EndOnEvent_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_EndOnEvent.CheckedChanged
        If OPT_EndOnEvent.Checked = False Then Exit Sub
        ' Disables the Stop Time and design-alert controls and enables only the event name, max
        ' time and its units.
        LBL_StartTime.Enabled = False
        TXT_StartTime.Enabled = False
        LBL_StopTime.Enabled = False
        TXT_StopTime.Enabled = False
        CMB_TimeUnits.Enabled = False

        LBL_DesignAlertName.Enabled = False
        CMB_DesignAlertName.Enabled = False
        LBL_DesignAlertMaxTime.Enabled = False
        TXT_DesignAlertMaxTime.Enabled = False
        CMB_DesignAlertMaxTimeUnits.Enabled = False

        LBL_EventName.Enabled = True
        CMB_EventName.Enabled = True
        LBL_EventMaxTime.Enabled = True
        TXT_EventMaxTime.Enabled = True
        CMB_EventMaxTimeUnits.Enabled = True

    End Sub

    Private Sub OPT_EndOnDesignAlert_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_EndOnDesignAlert.CheckedChanged
        If OPT_EndOnDesignAlert.Checked = False Then Exit Sub
        ' Disables the Stop Time and event controls and enables only the design-alert name, max
        ' time and its units.
        LBL_StartTime.Enabled = False
        TXT_StartTime.Enabled = False
        LBL_StopTime.Enabled = False
        TXT_StopTime.Enabled = False
        CMB_TimeUnits.Enabled = False

        LBL_EventName.Enabled = False
        CMB_EventName.Enabled = False
        LBL_EventMaxTime.Enabled = False
        TXT_EventMaxTime.Enabled = False
        CMB_EventMaxTimeUnits.Enabled = False

        LBL_DesignAlertName.Enabled = True
        CMB_DesignAlertName.Enabled = True
        LBL_DesignAlertMaxTime.Enabled = True
        TXT_DesignAlertMaxTime.Enabled = True
        CMB_DesignAlertMaxTimeUnits.Enabled = True

    End Sub

End Class
