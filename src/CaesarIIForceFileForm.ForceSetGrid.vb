' Fills and maintains the force set grid and the time-range controls of the force file form.
' SetupForceSetGrid rebuilds GRD_ForcePairData from ForceSetManager, adding one row per applied
' force set, and then calls FormatForceSetGrid, which colors each row by the type text written
' into column 2. Column 0 holds the only editable cells, which are check boxes. Every path that
' changes them ends by calling UpdateNumberForceSetsSelected to refresh the selected count. The
' time-range and output-frequency handlers each call SetTimeSteps_NumberOfPoints and then
' UpdateNumberDataPointsSelected, which shows DisplayPoints and colors it by a limit chosen from
' GlobalDeclarations.ForceFilePipeStressSoftwareName.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class CaesarIIForceFileForm
    Inherits System.Windows.Forms.Form

    Public WithEvents CMD_ForceWarningHelp As System.Windows.Forms.Button
    ''' <summary>
    ''' Holds the warning lines built by SetupForceSetGrid. That routine always makes this list
    ''' visible together with CMD_ForceWarningHelp.
    ''' </summary>
    Public WithEvents LST_ForceWarnings As CodeBase.AFTListBox
    Public WithEvents LBL_NumberDataPoints As System.Windows.Forms.Label
    Public WithEvents LBL_NumberSelected As System.Windows.Forms.Label
    Public WithEvents FRM_StartStopTimeForce As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Handled below: while checked, it hides grid rows whose column 0 box is unchecked.
    ''' </summary>
    Public WithEvents OPT_DisplayPairs_AppliedOnly As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Handled below: while checked, it shows all rows again, whatever their check state.
    ''' </summary>
    Public WithEvents OPT_DisplayPairs_ShowAll As System.Windows.Forms.RadioButton

#Region "Force Set Grid"

    '**********************************************************************
    '* Subroutine - SetupForceSetGrid
    '*
    '* Purpose - Sets up the grid for display
    '*
    '**********************************************************************
    Private Sub SetupForceSetGrid(Optional ByRef AllTransientDataRequired As Boolean = False)

        ' From here on, any runtime error moves on to the next statement. For example, if a length
        ' text fails CDbl, that row keeps whatever its cell already held and the remaining rows
        ' are still filled.
        On Error Resume Next

        Dim iRow As Integer
        Dim NumForceSets As Integer 'Number of Force Pairs
        Dim jcount As Short

        'preliminary definitions

        NumForceSets = ForceSetManager.NumberofForceSets

        With ForceSetManager
            ' Setting Rows to 1 drops every earlier data row, so each call rebuilds the grid from
            ' the header alone.
            GRD_ForcePairData.Rows = 1

            ' The 13 columns form a fixed index layout: 0 is the check box, 1 to 4 are name, type,
            ' start pipe and inlet/outlet, 5 is a hidden start station, 6 and 7 are the end pipe
            ' and inlet/outlet, 8 is a hidden end station, 9 is ambient pressure, and 10 to 12 are
            ' the unit vector. FormatForceSetGrid and FormatForceSetAlignment address these same
            ' indices.
            GRD_ForcePairData.Cols = 13
            iRow = 0

            GRD_ForcePairData.set_TextMatrix(iRow, 0, ("Write To" & vbCrLf & "File"))
            GRD_ForcePairData.set_TextMatrix(iRow, 1, "Force Set Name")
            GRD_ForcePairData.set_TextMatrix(iRow, 2, "Force Type")
            GRD_ForcePairData.set_TextMatrix(iRow, 3, ("Start Pipe"))
            GRD_ForcePairData.set_TextMatrix(iRow, 4, ("Start Location"))
            GRD_ForcePairData.set_ColHidden(5, True)
            GRD_ForcePairData.set_TextMatrix(iRow, 6, ("End Pipe"))
            GRD_ForcePairData.set_TextMatrix(iRow, 7, ("End Location"))
            GRD_ForcePairData.set_ColHidden(8, True)
            GRD_ForcePairData.set_TextMatrix(iRow, 9, ("Ambient" & vbCrLf & "Pressure (" & Units_Mod.GetCustomDisplayUnit(6, .ForceSetAmbientPressureUnits) & ")"))

            GRD_ForcePairData.set_TextMatrix(iRow, 10, ("Force Unit" & vbCrLf & "Vector" & vbCrLf & "X Coordinate"))
            GRD_ForcePairData.set_TextMatrix(iRow, 11, ("Force Unit" & vbCrLf & "Vector" & vbCrLf & "Y Coordinate"))
            GRD_ForcePairData.set_TextMatrix(iRow, 12, ("Force Unit" & vbCrLf & "Vector" & vbCrLf & "Z Coordinate"))

            ' Editing is switched off for columns 1 through 12, which leaves the column 0 check
            ' boxes as the only editable cells. GRD_ForcePairData_AfterEdit relies on this.
            For jcount = 1 To GRD_ForcePairData.Cols - 1
                GRD_ForcePairData.ColumnCollection(jcount).AllowEditing = False
            Next jcount

            ' NumForceSets is used as a Boolean here, so any nonzero count takes the fill branch.
            ' Only sets with Apply set become rows, so the grid can still end up with just the
            ' header.
            If NumForceSets Then


                'NODE Warnings
                With LST_ForceWarnings
                    If ComponentData.SystemData.VariableProperties = 1 Then
                        ' The "WARNINGS" header is added only when the list is still empty, so
                        ' earlier lines are not given a second header.
                        If .AFTList.Count = 0 Then
                            .AFTListAdd("WARNINGS", -1)
                        End If

                        .AFTListAdd("", -1)

                        .AFTListAdd("Transient Forces are calculated assuming a constant density.", -1)

                        .AFTListAdd("This may not be a valid assumption for variable density models.", -1)

                        .Visible = True
                        Me.CMD_ForceWarningHelp.Visible = True
                    End If
                End With

                GRD_ForcePairData.Enabled = True

                ' Fill the Transient Grid with Transient Data
                For jcount = 1 To NumForceSets
                    ' A row is added first, and its index is taken as Rows - 1, so each applied
                    ' set lands in the next free row.
                    If (ForceSetManager.Item(jcount).Apply) Then
                        GRD_ForcePairData.Rows = GRD_ForcePairData.Rows + 1
                        iRow = GRD_ForcePairData.Rows - 1
                        ' RowData stores the ForceSetID on the row itself, which ties the row to
                        ' its set even if rows are later hidden or reordered.
                        GRD_ForcePairData.set_RowData(iRow, ForceSetManager.Item(jcount).ForceSetID)
                        ' Fill in the GRID with Transient Information
                        Dim ForceSetItem As ForceSet

                        ' These locals have no initializers, so VB keeps their values from the
                        ' previous iteration. Each Case below assigns only the fields its type
                        ' uses. For example, a Point row leaves ToPipeLengthText holding the
                        ' previous set's value, which is why the end-location write further down
                        ' skips Point sets.
                        Dim TransientForceSetName As String
                        Dim ForceSetType As Short
                        Dim StartPipeTagText As String
                        Dim StartPipeLengthText As String
                        Dim ToPipeTagText As String
                        Dim ToPipeLengthText As String
                        Dim AmbientPressureText As String
                        Dim ForceUnitXCoord As Single
                        Dim ForceUnitYCoord As Single
                        Dim ForceUnitZCoord As Single

                        ForceSetItem = ForceSetManager.Item(jcount)

                        Select Case ForceSetItem.ForceSetType
                            Case NodeType.Difference,
                                    NodeType.TransientSteadyState
                                TransientForceSetName = ForceSetItem.ForceSetName
                                ForceSetType = ForceSetItem.ForceSetType
                                StartPipeTagText = ForceSetItem.FromPipeTag
                                StartPipeLengthText = ForceSetItem.FromPipeLength
                                ToPipeTagText = ForceSetItem.ToPipeTag
                                ToPipeLengthText = ForceSetItem.ToPipeLength
                            Case NodeType.Point
                                TransientForceSetName = ForceSetItem.ForceSetName
                                ForceSetType = ForceSetItem.ForceSetType
                                StartPipeTagText = ForceSetItem.FromPipeTag
                                StartPipeLengthText = ForceSetItem.FromPipeLength
                                AmbientPressureText = ForceSetItem.AmbientPressure

                            Case NodeType.DifferenceExit,
                                    NodeType.DifferenceExitTransient
                                TransientForceSetName = ForceSetItem.ForceSetName
                                ForceSetType = ForceSetItem.ForceSetType
                                StartPipeTagText = ForceSetItem.FromPipeTag
                                StartPipeLengthText = ForceSetItem.FromPipeLength
                                ToPipeTagText = ForceSetItem.ToPipeTag
                                ToPipeLengthText = ForceSetItem.ToPipeLength
                        End Select

                        ForceUnitXCoord = ForceSetItem.ForceUnitVectorXCoord
                        ForceUnitYCoord = ForceSetItem.ForceUnitVectorYCoord
                        ForceUnitZCoord = ForceSetItem.ForceUnitVectorZCoord

                        ForceSetItem = Nothing

                        ' The inlet/outlet label comes from the start pipe length text. For
                        ' example, "12.5" gives "Outlet", and "0" or a negative value gives
                        ' "Inlet".
                        If CDbl(StartPipeLengthText) > 0.0# Then
                            GRD_ForcePairData.set_TextMatrix(iRow, 4, "Outlet")
                        Else
                            GRD_ForcePairData.set_TextMatrix(iRow, 4, "Inlet")
                        End If

                        ' Point sets fill only the start side, so the end-location column stays
                        ' empty for them.
                        If ForceSetManager.Item(jcount).ForceSetType <> NodeType.Point Then
                            If CDbl(ToPipeLengthText) > 0.0# Then
                                GRD_ForcePairData.set_TextMatrix(iRow, 7, "Outlet")
                            Else
                                GRD_ForcePairData.set_TextMatrix(iRow, 7, "Inlet")
                            End If
                        End If

                        Select Case ForceSetManager.Item(jcount).ForceSetType
                            Case NodeType.Difference,
                                    NodeType.TransientSteadyState
                                ' Every new row starts with its box unchecked and flexcpData set
                                ' to 1. The same pair of settings is repeated in each Case.
                                GRD_ForcePairData.Cell(CellPropertySettings.flexcpChecked, iRow, 0, iRow, 0) = CellCheckedSettings.flexUnchecked
                                GRD_ForcePairData.Cell(CellPropertySettings.flexcpData, iRow, 0, iRow, 0) = 1

                                GRD_ForcePairData.set_TextMatrix(iRow, 2, GetNodeTypeText(ForceSetType))
                                GRD_ForcePairData.set_TextMatrix(iRow, 1, TransientForceSetName)
                                GRD_ForcePairData.set_TextMatrix(iRow, 3, StartPipeTagText)
                                GRD_ForcePairData.set_TextMatrix(iRow, 6, ToPipeTagText)

                                Dim StationLength As Single

                                ' The hidden station cell shows the station followed by its length
                                ' converted from feet to ForceSetLengthUnits. For example, station
                                ' 3 at 100 feet with a factor of 0.3048 gives "3 (30.48)".
                                StationLength = ForceSetManager.Item(jcount).FromPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                GRD_ForcePairData.set_TextMatrix(iRow, 5, (CStr(ForceSetManager.Item(jcount).FromPipeStation) & " (" & CommonStrings.FormatStandard(CStr(StationLength), False) & ")"))

                                StationLength = ForceSetManager.Item(jcount).ToPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)

                                GRD_ForcePairData.set_TextMatrix(iRow, 8, (CStr(ForceSetManager.Item(jcount).ToPipeStation) & " (" & CommonStrings.FormatStandard(CStr(StationLength), False) & ")"))
                            Case NodeType.Point
                                GRD_ForcePairData.Cell(CellPropertySettings.flexcpChecked, iRow, 0, iRow, 0) = CellCheckedSettings.flexUnchecked
                                GRD_ForcePairData.Cell(CellPropertySettings.flexcpData, iRow, 0, iRow, 0) = 1

                                GRD_ForcePairData.set_TextMatrix(iRow, 2, GetNodeTypeText(ForceSetType))
                                GRD_ForcePairData.set_TextMatrix(iRow, 1, TransientForceSetName)
                                GRD_ForcePairData.set_TextMatrix(iRow, 3, StartPipeTagText)
                                Dim StationLength As Single
                                StationLength = ForceSetManager.Item(jcount).FromPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                GRD_ForcePairData.set_TextMatrix(iRow, 5, (CStr(ForceSetManager.Item(jcount).FromPipeStation) & " (" & CommonStrings.FormatStandard(CStr(StationLength), False) & ")"))
                                ' Only Point rows fill column 9. FormatForceSetGrid later gives
                                ' this cell the window color for Point rows and bkcolor for the
                                ' other types.
                                GRD_ForcePairData.set_TextMatrix(iRow, 9, AmbientPressureText)

                            ' GetNodeTypeText maps both of these types to "Difference Exit".
                            Case NodeType.DifferenceExit, NodeType.DifferenceExitTransient
                                GRD_ForcePairData.Cell(CellPropertySettings.flexcpChecked, iRow, 0, iRow, 0) = CellCheckedSettings.flexUnchecked
                                GRD_ForcePairData.Cell(CellPropertySettings.flexcpData, iRow, 0, iRow, 0) = 1

                                GRD_ForcePairData.set_TextMatrix(iRow, 2, GetNodeTypeText(ForceSetType))
                                GRD_ForcePairData.set_TextMatrix(iRow, 1, TransientForceSetName)
                                GRD_ForcePairData.set_TextMatrix(iRow, 3, StartPipeTagText)
                                ' For exit types, this overwrites the "Inlet"/"Outlet" text set
                                ' above with the raw start pipe length text.
                                GRD_ForcePairData.set_TextMatrix(iRow, 4, StartPipeLengthText)
                                GRD_ForcePairData.set_TextMatrix(iRow, 6, ToPipeTagText)
                                Dim StationLength As Single
                                StationLength = ForceSetManager.Item(jcount).FromPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                GRD_ForcePairData.set_TextMatrix(iRow, 5, (CStr(ForceSetManager.Item(jcount).FromPipeStation) & " (" & CommonStrings.FormatStandard(CStr(StationLength), False) & ")"))
                                StationLength = ForceSetManager.Item(jcount).ToPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                GRD_ForcePairData.set_TextMatrix(iRow, 8, (CStr(ForceSetManager.Item(jcount).ToPipeStation) & " (" & CommonStrings.FormatStandard(CStr(StationLength), False) & ")"))

                        End Select

                        With ForceSetManager.Item(jcount)
                            ' The unit vector is shown only when all three components exceed the
                            ' value returned by GetSpecialOutputFlags(0, True). If any component
                            ' fails the test, columns 10 to 12 stay blank. Because And does not
                            ' short-circuit, all three comparisons are evaluated.
                            If (.ForceUnitVectorXCoord > GetSpecialOutputFlags(0, True) _
                                    And .ForceUnitVectorYCoord > GetSpecialOutputFlags(0, True) _
                                    And .ForceUnitVectorZCoord > GetSpecialOutputFlags(0, True)) Then
                                With GRD_ForcePairData
                                    .set_TextMatrix(iRow, 10, CStr(ForceUnitXCoord))
                                    .set_TextMatrix(iRow, 11, CStr(ForceUnitYCoord))
                                    .set_TextMatrix(iRow, 12, CStr(ForceUnitZCoord))
                                End With
                            End If
                        End With

                    End If

                Next jcount

                ' Sizing and formatting run once, after all rows exist, because FormatForceSetGrid
                ' reads every row's type text.
                CommonControls.SizeGridGeneric(GRD_ForcePairData, 10, 0, False, False)

                'FormatForceSetGrid Not Faster But less error prone
                FormatForceSetGrid()


                'Set the Column to be a picture column
                GRD_ForcePairData.Cell(CellPropertySettings.flexcpPictureAlignment, 1, 0, GRD_ForcePairData.Rows - 1, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter

            Else
                ' With no force sets at all, the grid is disabled and the list explains how to add
                ' data.
                GRD_ForcePairData.Enabled = False

                With LST_ForceWarnings
                    ' A blank line separates these messages from any lines already in the list.
                    If .AFTList.Count > 0 Then
                        .AFTListAdd("", -1)
                    End If

                    .AFTListAdd("No Force Set Data is currently available.", -1)

                    .AFTListAdd("Enter Force Set data in the Transient Control window.", -1)
                    .Visible = True
                    Me.CMD_ForceWarningHelp.Visible = True
                End With

                ' At this point the list already holds the messages above, so the "WARNINGS"
                ' header check below never adds a header on this path.
                If ComponentData.SystemData.VariableProperties = 1 Then
                    With LST_ForceWarnings
                        If .AFTList.Count = 0 Then
                            .AFTListAdd("WARNINGS", -1)
                        End If

                        .AFTListAdd("", -1)

                        .AFTListAdd("Transient Forces are calculated assuming a constant density.", -1)

                        .AFTListAdd("This may not be a valid assumption for variable density models.", -1)

                        .Visible = True
                        Me.CMD_ForceWarningHelp.Visible = True
                    End With
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Maps a type code to the text stored in column 2: 0 and 2 give "Difference", 1 gives "Point",
    ''' and 3 and 4 give "Difference Exit". Any other code falls off the end of the Select, so the
    ''' function returns Nothing. FormatForceSetGrid matches rows against these exact strings, so a
    ''' change here needs the same change there.
    ''' </summary>
    Private Function GetNodeTypeText(ByRef NodeType As Short) As String
        Select Case NodeType
            Case 0, 2
                Return "Difference"
            Case 1
                Return "Point"
            Case 3, 4
                Return "Difference Exit"
        End Select
    End Function

    Public Sub FormatForceSetAlignment()
        Dim iCol As Integer
        ' Every column 0 to 12 first gets RightBottom with CenterTop as the last argument. Columns
        ' 2 and 1 are overridden afterwards; running the loop after them would undo those
        ' overrides.
        For iCol = 0 To 12
            CommonControls.SetGridColAlignment(GRD_ForcePairData, TextAlignEnum.RightBottom, iCol, 1, TextAlignEnum.CenterTop)
        Next
        CommonControls.SetGridColAlignment(GRD_ForcePairData, TextAlignEnum.LeftCenter, 2, 1, CType(-1, TextAlignEnum))
        CommonControls.SetGridColAlignment(GRD_ForcePairData, TextAlignEnum.LeftBottom, 1, 1, CType(-1, TextAlignEnum))
    End Sub


    ''**********************************************************************
    ''* Subroutine - FormatForceSetGrid
    ''*
    ''* Purpose - Formats the grid
    ''*
    ''*
    ''* Assumptions and Limitations of calculations:
    ''*
    ''**********************************************************************
    Public Sub FormatForceSetGrid()

        Dim iRow As Integer
        Dim bkcolor As Color

        ' Built from RGB(1, 1, 1) and used below for the cells that do not apply to a row's type.
        bkcolor = ColorTranslator.FromOle(RGB(1, 1, 1))

        'Grid Format

        FormatForceSetAlignment()

        Dim TranForceSetGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        TranForceSetGrid = GRD_ForcePairData

        Try
            ' Columns 3 to 5, the start side, get StartNodeColorLight on every data row. The
            ' per-row loop below colors only columns 6 to 9.
            CommonControls.SetGridCellColor(GRD_ForcePairData, StartNodeColorLight, 1, 3, TranForceSetGrid.Rows - 1, 5)

            'Color of nodes according to Node Type

            For iRow = 1 To TranForceSetGrid.Rows - 1

                ' Each branch compares the column 2 text written by GetNodeTypeText. All
                ' difference-style rows color the end columns 6 to 8 and give column 9 bkcolor.
                ' Point rows do the reverse: bkcolor on the end columns and the window color on
                ' the pressure cell.
                If TranForceSetGrid.get_TextMatrix(iRow, 2) = "Difference" Then
                    CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, iRow, 6, iRow, 8)
                    CommonControls.SetGridCellColor(GRD_ForcePairData, bkcolor, iRow, 9, iRow, 9)

                ElseIf TranForceSetGrid.get_TextMatrix(iRow, 2) = "Difference (3+ Pipes)" Then
                    CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, iRow, 6, iRow, 8)
                    CommonControls.SetGridCellColor(GRD_ForcePairData, bkcolor, iRow, 9, iRow, 9)

                ElseIf TranForceSetGrid.get_TextMatrix(iRow, 2) = "Point" Then
                    CommonControls.SetGridCellColor(GRD_ForcePairData, bkcolor, iRow, 6, iRow, 8)
                    CommonControls.SetGridCellColor(GRD_ForcePairData, SystemColors.Window, iRow, 9, iRow, 9)

                ElseIf TranForceSetGrid.get_TextMatrix(iRow, 2) = "Difference Exit" Then
                    CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, iRow, 6, iRow, 8)
                    CommonControls.SetGridCellColor(GRD_ForcePairData, bkcolor, iRow, 9, iRow, 9)

                ElseIf TranForceSetGrid.get_TextMatrix(iRow, 2) = "Difference Exit (3+ Pipes)" Then
                    CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, iRow, 6, iRow, 8)
                    CommonControls.SetGridCellColor(GRD_ForcePairData, bkcolor, iRow, 9, iRow, 9)

                Else
                    ' A row whose type text matches none of these strings, including an empty
                    ' cell, is only logged and keeps its default colors.
                    CommonFiles.WriteLog()
                End If

            Next iRow

        Catch ex As Exception
            ' Any exception during coloring is logged. It is not passed on, so the caller in
            ' SetupForceSetGrid carries on.
            CommonFiles.WriteLog()
        End Try
    End Sub

    Private Sub GRD_ForcePairData_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ForcePairData.AfterEdit
        Dim Col As Integer = eventArgs.Col

        ' Only check-box edits in column 0 change the selected count; other columns are not
        ' editable anyway.
        If Col <> 0 Then
            Exit Sub
        End If

        Call UpdateNumberForceSetsSelected()

    End Sub

    '*********************************************************************
    '
    ' Private Sub BTN_ForceDefault_Click
    ' Purpose:  Button click even to save changes
    '
    '*********************************************************************
    Private Sub BTN_ForceDefault_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_ForceDefault.Click
        Dim PromptMsg As String
        Dim ButtonStyle As MessageBoxButtons
        Dim IconStyle As MessageBoxIcon
        Dim DefaultButton As MessageBoxDefaultButton
        Dim Response As DialogResult

        PromptMsg = "Set new force component defaults based on current selections?"
        ButtonStyle = MessageBoxButtons.YesNo
        IconStyle = MessageBoxIcon.Exclamation
        ' Button2 makes "No" the default, so pressing Enter leaves the saved defaults untouched.
        DefaultButton = MessageBoxDefaultButton.Button2
        Response = ShowMessage(PromptMsg, ButtonStyle, IconStyle, Me, HelpSource.HelpEnum.None, DefaultButton, Nothing, CType(0, MessageBoxOptions))

        If Response = Windows.Forms.DialogResult.Yes Then
            'Need to write in the ini file if user specified to show point on the form so that these settings will be retained next time a user comes in accessing the Transient Force form from input file
            Pipe_Mod.ForceFileIncludeMomentum = CType(CHK_Momentum.CheckState, Boolean)
            ' CType of a CheckState to Boolean gives False for Unchecked and True for both Checked
            ' and Indeterminate.
            Pipe_Mod.ForceFileIncludeFriction = CType(CHK_Friction.CheckState, Boolean)

            'Update the .ini file in settings folder
            Call FileIO_Mod.Write_INI_ForceSets()
        End If

    End Sub

    ''' <summary>
    ''' Any change to the start time recounts the time steps and then refreshes the data point
    ''' label. UpdateNumberDataPointsSelected only reads DisplayPoints, so it must come after the
    ''' recount.
    ''' </summary>
    Private Sub TXT_StartTimeForce_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_StartTimeForce.TextChanged

        'We will update the Number of data points avaiable here

        'Get the Max Value of Time from the Input File
        'Get the Min Value of Time

        'Check the formatting of the stop and start times
        'call either the Transient Control validation routine or another one

        'Calculate the Total Number of Time Steps

        Dim bSuccess As Boolean

        bSuccess = SetTimeSteps_NumberOfPoints()

        Call UpdateNumberDataPointsSelected()

    End Sub

    ''' <summary>
    ''' Mirrors the start-time handler, so editing either end of the range refreshes the count.
    ''' </summary>
    Private Sub TXT_StopTimeforce_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_StopTimeforce.TextChanged

        Dim bSuccess As Boolean

        bSuccess = SetTimeSteps_NumberOfPoints()

        Call UpdateNumberDataPointsSelected()

    End Sub

    ''**********************************************************************
    ''* Subroutine - UpdateNumberForceSetsSelected
    ''*
    ''* Purpose - Updates the number of Force Set Pairs Selected Label
    ''*
    ''*
    ''* Assumptions and Limitations of calculations:
    ''*
    ''**********************************************************************
    Private Sub UpdateNumberForceSetsSelected()

        ' Counts the checked boxes in column 0. The result is narrowed to Short, which raises an
        ' error above 32767 rows.
        ForceSetsSelectedInGrid = CShort(CommonControls.NumberOfSelectedItemsInGrid(GRD_ForcePairData, 0))

        'Update the Grid Label
        LBL_NumberSelected.Text = CStr(ForceSetsSelectedInGrid)
        ' The label turns red from 250 selected sets upward. For example, 249 stays blue and 250
        ' turns red.
        If ForceSetsSelectedInGrid > 249 Then
            LBL_NumberSelected.ForeColor = Color.Red
        Else
            LBL_NumberSelected.ForeColor = Color.Blue
        End If

    End Sub

    ''**********************************************************************
    ''* Subroutine - UpdateNumberDataPointsSelected
    ''*
    ''* Purpose - Updates the total number of time steps to be used in the
    ''*           calculation
    ''*
    ''*
    ''* Assumptions and Limitations of calculations:
    ''*
    ''**********************************************************************
    Private Sub UpdateNumberDataPointsSelected()

        ' Shows DisplayPoints as it stands; this routine does not recompute it.
        LBL_NumberDataPoints.Text = CStr(DisplayPoints)


        'Set the Color of the Time steps Label
        Dim SoftwarePipeStressName As String = GlobalDeclarations.ForceFilePipeStressSoftwareName
        ' Each name is compared with Convert.ToChar(174) appended. For the first three names, more
        ' than 2500 points turns the label red; for example, 2501 is red and 2500 is blue. The
        ' fourth name is always blue, and any other name leaves the color unchanged.
        If SoftwarePipeStressName = "CAESAR II" & Convert.ToChar(174) OrElse _
            SoftwarePipeStressName = "TRIFLEX" & Convert.ToChar(174) OrElse
            SoftwarePipeStressName = "ROHR2" & Convert.ToChar(174) Then

            If DisplayPoints > 2500 Then
                LBL_NumberDataPoints.ForeColor = Color.Red
            Else
                LBL_NumberDataPoints.ForeColor = Color.Blue
            End If
        ElseIf SoftwarePipeStressName = "AutoPIPE" & Convert.ToChar(174) Then

            LBL_NumberDataPoints.ForeColor = Color.Blue

        End If

    End Sub

#End Region

    ''' <summary>
    ''' CheckedChanged fires both when a button gains its check and when it loses it, so the work
    ''' runs only on the newly checked button.
    ''' </summary>
    Private Sub OPT_StartStopTimeForce_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartStopTimeForce_AllTimes.CheckedChanged
        Dim bSuccess As Boolean

        'Select which radio button
        If OPT_StartStopTimeForce_AllTimes.Checked = True Then

            'Convert values to current units
            Dim TimeConvFactor As Single
            Dim StartTimeSeconds As Single
            Dim StopTimeSeconds As Single

            TimeConvFactor = Convert_From_seconds(CMB_TimeUnits.Text)

            ' Disables the controls inside FRM_StartStopTimeForce, because "all times" takes the
            ' range from the transient control rather than from the text boxes.
            CommonControls.EnableControlsInContainer(Me, Me.FRM_StartStopTimeForce, False, False, True)

            StartTimeSeconds = ComponentData.TransientControl.StartTimeSeconds
            StopTimeSeconds = ComponentData.TransientControl.StopTimeSeconds

            'We will update the Number of data points avaiable here

            'Get the Max Value of Time from the Input File
            'Get the Min Value of Time

            'Check the formatting of the stop and start times
            'call either the Transient Control validation routine or another one

            'Calculate the Total Number of Time Steps

            bSuccess = SetTimeSteps_NumberOfPoints()

            Call UpdateNumberDataPointsSelected()
        End If
    End Sub

    Private Sub OPT_StartStopTimeForce_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartStopTimeForce_UserSpecified.CheckedChanged
        Dim bSuccess As Boolean

        'Select which radio button
        If OPT_StartStopTimeForce_UserSpecified.Checked = True Then

            'Convert values to current units
            Dim TimeConvFactor As Single

            TimeConvFactor = Convert_From_seconds(CMB_TimeUnits.Text)

            ' Re-enables the start/stop controls so the user can type a range.
            CommonControls.EnableControlsInContainer(Me, Me.FRM_StartStopTimeForce, True, False, True)

            ' An empty start box is filled with CStr(0.0), which is "0". Setting Text raises
            ' TextChanged, so the start-time handler also recounts.
            If String.IsNullOrEmpty(TXT_StartTimeForce.Text) Then
                TXT_StartTimeForce.Text = CStr(0.0)
            End If

            If String.IsNullOrEmpty(TXT_StopTimeforce.Text) Then
                ' An empty stop box gets the transient StopTime converted from its own time units
                ' to the units in CMB_TimeUnits. For example, a StopTime of 2 with a factor of
                ' 1000 gives "2000".
                TXT_StopTimeforce.Text = CStr(ComponentData.TransientControl.StopTime * GetConversionFactor(UnitID.Time, ComponentData.TransientControl.TimeUnits, CMB_TimeUnits.Text))
            End If

            'We will update the Number of data points avaiable here

            'Get the Max Value of Time from the Input File
            'Get the Min Value of Time

            'Check the formatting of the stop and start times
            'call either the Transient Control validation routine or another one

            'Calculate the Total Number of Time Steps

            bSuccess = SetTimeSteps_NumberOfPoints()

            Call UpdateNumberDataPointsSelected()
        End If
    End Sub

    Private Sub OPT_OutFileFrequency_EveryStep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_OutFileFrequency_EveryStep.CheckedChanged

        ' Every step is written, so the frequency drop-down is disabled and the frequency is
        ' forced to 1 before the recount.
        If OPT_OutFileFrequency_EveryStep.Checked = True Then
            'Ensure the Drop down box is disabled
            CMB_OutputFrequency.Enabled = False

            'Set the OutputFrequency to the default value of 1
            ForceFileOutputFrequency = 1

            'We will update the Number of data points avaiable here

            'Get the Max Value of Time from the Input File
            'Get the Min Value of Time

            'Check the formatting of the stop and start times
            'call either the Transient Control validation routine or another one

            Dim bSuccess As Boolean

            bSuccess = SetTimeSteps_NumberOfPoints()

            Call UpdateNumberDataPointsSelected()
        End If

    End Sub

    Private Sub OPT_OutFileFrequency_IntermediateSteps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_OutFileFrequency_IntermediateSteps.CheckedChanged

        ' The frequency combo is enabled, and its current text becomes the output frequency before
        ' the recount.
        If OPT_OutFileFrequency_IntermediateSteps.Checked = True Then
            'Ensure the Drop down box is enabled
            CMB_OutputFrequency.Enabled = True


            ' CShort raises an exception if the combo text is not a whole number within Short
            ' range.
            ForceFileOutputFrequency = CShort(CMB_OutputFrequency.Text)

            'We will update the Number of data points avaiable here

            'Get the Max Value of Time from the Input File
            'Get the Min Value of Time

            'Check the formatting of the stop and start times
            'call either the Transient Control validation routine or another one

            'Calculate the Total Number of Time Steps

            Dim bSuccess As Boolean

            bSuccess = SetTimeSteps_NumberOfPoints()

            Call UpdateNumberDataPointsSelected()
        End If

    End Sub

    Private Sub OPT_DisplayPairs_AppliedOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DisplayPairs_AppliedOnly.CheckedChanged
        'Display Data Points Applied for transient analysis
        'Hide unchecked rows

        If OPT_DisplayPairs_AppliedOnly.Checked = True Then
            ' Hides rows whose column 0 box is unchecked. Rows checked later stay hidden until
            ' this is applied again.
            Call CommonControls.HideGridUncheckedRows(GRD_ForcePairData, 0, True)
        End If
    End Sub

    Private Sub OPT_DisplayPairs_ShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DisplayPairs_ShowAll.CheckedChanged
        'Display all Data Points

        If OPT_DisplayPairs_ShowAll.Checked = True Then
            ' Passing False to the same helper makes every row visible again.
            Call CommonControls.HideGridUncheckedRows(GRD_ForcePairData, 0, False)
        End If
    End Sub

    Private Sub BTN_SelectGridPair_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectGridPair_All.Click
        ' Errors are skipped with On Error Resume Next only in EXE_Mode; in other modes they
        ' propagate to the caller.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer

        i = 0

        With GRD_ForcePairData
            ' A single range call checks column 0 for rows 1 through Rows - 1, leaving the header
            ' row alone.
            .Cell(CellPropertySettings.flexcpChecked, 1, i, .Rows - 1, i) = CellCheckedSettings.flexChecked

            ' Setting cells from code does not raise AfterEdit, so the count is refreshed
            ' explicitly.
            Call UpdateNumberForceSetsSelected()
        End With

    End Sub

    Private Sub BTN_SelectGridPair_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectGridPair_Invert.Click
        'Get the current state
        'Set to the opposite state

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer
        Dim j As Integer

        j = 0

        With GRD_ForcePairData
            ' Each data row toggles on its own: checked becomes unchecked, and any other state,
            ' including unchecked, becomes checked.
            For i = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, i, j, i, j) = CellCheckedSettings.flexChecked Then
                    .Cell(CellPropertySettings.flexcpChecked, i, j, i, j) = CellCheckedSettings.flexUnchecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, i, j, i, j) = CellCheckedSettings.flexChecked
                End If
            Next i

            Call UpdateNumberForceSetsSelected()
        End With

    End Sub

    Private Sub BTN_SelectGridPair_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectGridPair_None.Click
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer

        i = 0

        With GRD_ForcePairData
            ' Clears column 0 for all data rows in one call and then refreshes the count, as
            ' Select All does.
            .Cell(CellPropertySettings.flexcpChecked, 1, i, .Rows - 1, i) = CellCheckedSettings.flexUnchecked

            Call UpdateNumberForceSetsSelected()
        End With

    End Sub
    Private Sub GRD_ForcePairData_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_ForcePairData.MouseWheel
        With GRD_ForcePairData
            ' Each wheel notch scrolls five rows: up while TopRow is at least 1, and down while
            ' the last visible row is before Rows.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow = (.TopRow - 5)
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow = (.TopRow + 5)
            End If
        End With

    End Sub

End Class
