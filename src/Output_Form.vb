''' <summary>
''' The Output window: the general output list and the result grids, filled from the results file
''' after a run. A grid's Tag is its GridTag value, and the RowData of each row the index of its
''' pipe, junction or force set; in the grids of one object (transient, pipe internal) the header
''' row's too, for the Excel export of a column or the table.
''' </summary>
Friend Class Output_Form

    Friend Const GridTagPipe As String = "Pipe"
    Friend Const GridTagJct As String = "Jct"
    Friend Const GridTagPipeTransient As String = "PipeTransient"
    Friend Const GridTagJctTransient As String = "JctTransient"
    Friend Const GridTagPipeInternal As String = "PipeInternal"
    Friend Const GridTagPipeMaxMinSummary As String = "PipeMaxMinSummary"
    Friend Const GridTagForceSummary As String = "ForceSummary"
    ' The grids of other programs, which this window does not hold.
    Friend Const GridTagPipeHeatTransfer As String = "PipeHeatTransfer"
    Friend Const GridTagPipeSlurry As String = "PipeSlurry"
    Friend Const GridTagPipeSlurryTransient As String = "PipeSlurryTransient"
    Friend Const GridTagPipeOptimization As String = "PipeOptimization"
    Friend Const GridTagPipeConstraints As String = "PipeConstraints"
    Friend Const GridTagPipeDatabaseSource As String = "PipeDatabaseSource"
    Friend Const GridTagJctOptimization As String = "JctOptimization"
    Friend Const GridTagJctDatabaseSource As String = "JctDatabaseSource"

    Friend ReadOnly Property GridTagSummary(ByVal Index As Integer) As String
        Get
            Return "Summary" & Index
        End Get
    End Property

    Friend ReadOnly Property GridTagJctConstraints(ByVal JctType As Integer) As String
        Get
            Return "JctConstraints" & JctType
        End Get
    End Property

    ''' <summary>
    ''' The tag of the grid of one junction type; this window shows every junction in one grid.
    ''' </summary>
    Default Friend ReadOnly Property GridTagJctType(ByVal JctType As Integer) As String
        Get
            Return "Jct" & JctType
        End Get
    End Property

    Friend Class SummaryGrid
        Inherits AFTGrid
    End Class

    ''' <summary>
    ''' The summary grids of pumps, valves and the like; this program has none.
    ''' </summary>
    Friend ReadOnly GRDLST_Summary As New List(Of SummaryGrid)

    Private Structure GridRow
        Friend Label As String
        Friend Index As Integer
        Friend Station As Integer
        Friend TimeStep As Integer

        Friend Sub New(ByVal RowLabel As String, ByVal ObjectIndex As Integer, ByVal RowStation As Integer, ByVal RowTimeStep As Integer)
            Label = RowLabel
            Index = ObjectIndex
            Station = RowStation
            TimeStep = RowTimeStep
        End Sub
    End Structure

    ''' <summary>
    ''' Fills the general output list with the run's information and messages, the grids from the
    ''' results file, and the lists that choose what the transient and pipe internal grids show.
    ''' </summary>
    Friend Sub LoadResults()
        With LST_GeneralOutput.Items
            .Clear()
            .Add("Title: " & OutputData.Title)
            .Add("Analysis run on: " & StartDateAndTime)
            .Add("Input File: " & ModelFileName)
            .Add("Output File: " & TransOutFile.FileName)
            .Add("Scenario: " & ScenarioMgr.ActiveScenario.FullPath)
            .Add("")
            .AddRange(MessageManager.Messages.ToArray)
        End With
        TransOutFile.OpenFile(False, -1, False, False)
        FillGrid(GRD_Pipe, objtypesEnum.objtypePipe, "Pipe", ObjectRows(objtypesEnum.objtypePipe))
        FillGrid(GRD_Jct, objtypesEnum.objtypeJct, "Junction", ObjectRows(objtypesEnum.objtypeJct))
        FillGrid(GRD_ForceSummary, objtypesEnum.objtypeForceSet, "Force Set", ObjectRows(objtypesEnum.objtypeForceSet))
        FillMaxMinGrid()
        CMB_TransientStation.BindStart()
        CMB_InternalPipe.BindStart()
        For Each PipeIndex As Integer In GetSortedTagIndexList(objtypesEnum.objtypePipe).Values
            CMB_InternalPipe.RENVEVIAListAdd(PipeObj(PipeIndex).NumberAndName(True, 1, False), PipeIndex)
            For Station As Integer = 0 To PipeObj(PipeIndex).NSections
                CMB_TransientStation.RENVEVIAListAdd(PipeObj(PipeIndex).NumberAndName(True, 1, False) & " Station " & Station, Tuple.Create(PipeIndex, Station))
            Next
        Next
        CMB_TransientStation.BindEnd()
        CMB_InternalPipe.BindEnd()
        CMB_TransientJct.BindStart()
        For Each JctIndex As Integer In GetSortedTagIndexList(objtypesEnum.objtypeJct).Values
            CMB_TransientJct.RENVEVIAListAdd(JctObj(JctIndex).NumberAndName(True, 1, False), JctIndex)
        Next
        CMB_TransientJct.BindEnd()
        CMB_InternalTime.BindStart()
        For TimeStep As Integer = 0 To TransOutFile.NumTimeSteps - 1
            CMB_InternalTime.RENVEVIAListAdd(TimeText(TimeStep), TimeStep)
        Next
        CMB_InternalTime.BindEnd()
        TransOutFile.CloseFile(False)
        For Each Combo As RENVEVIAComboBox In {CMB_TransientStation, CMB_TransientJct, CMB_InternalPipe, CMB_InternalTime}
            Combo.SelectedIndex = 0
        Next
    End Sub

    Private Function CellText(ByVal Value As Double) As String
        Return CStr(RoundNumber(Value, 1, OutputData.Digits))
    End Function

    Friend Function TimeText(ByVal TimeStep As Integer) As String
        Return CellText(Convert_From_seconds(TransOutFile.TimeValue(TimeStep), TransientControl.TimeUnits))
    End Function

    Private Function Header(ByVal Text As String, ByVal Units As String) As String
        Return If(UnitsExist(Units), Text & " (" & Units & ")", Text)
    End Function

    ''' <summary>
    ''' A row for each object of the kind, in tag order.
    ''' </summary>
    Private Function ObjectRows(ByVal ObjectType As objtypesEnum) As List(Of GridRow)
        Dim Rows As New List(Of GridRow)
        For Each Index As Integer In GetSortedTagIndexList(ObjectType).Values
            Select Case ObjectType
                Case objtypesEnum.objtypePipe : Rows.Add(New GridRow(PipeObj(Index).NumberAndName(True, 1, False), Index, 0, 0))
                Case objtypesEnum.objtypeJct : Rows.Add(New GridRow(JctObj(Index).NumberAndName(True, 1, False), Index, 0, 0))
                Case Else : Rows.Add(New GridRow(ForceSetManager(Index).NumberAndName, Index, 0, 0))
            End Select
        Next
        Return Rows
    End Function

    ''' <summary>
    ''' Fills the grid with a row for each of Rows and a column for each parameter of the object
    ''' kind, in the display order and units of GetListOfOutputParams. The results file is open.
    ''' </summary>
    Private Sub FillGrid(ByVal Grid As AFTGrid, ByVal ObjectType As objtypesEnum, ByVal Title As String, ByVal Rows As List(Of GridRow))
        Dim IDs As New List(Of Integer), Families As New List(Of Integer), Units As New List(Of String)
        GetListOfOutputParams(ObjectType, IDs, Families, Units, 0)
        Dim Params() As OutputParameter = GetOutputParams(ObjectType)
        With Grid
            .Rows = 0
            .Cols = IDs.Count + 1
            .Rows = Rows.Count + 1
            .set_TextMatrix(0, 0, Title)
            For k As Integer = 0 To IDs.Count - 1
                .set_TextMatrix(0, k + 1, Header(Params(IDs(k)).HeaderNoUnits, Units(k)))
            Next
            For r As Integer = 1 To Rows.Count
                .set_TextMatrix(r, 0, Rows(r - 1).Label)
                .set_RowData(r, Rows(r - 1).Index)
                For k As Integer = 0 To IDs.Count - 1
                    .set_TextMatrix(r, k + 1, CellText(GetSingleExcelExportValue(1, ObjectType, 0, Rows(r - 1).Index, IDs(k), Rows(r - 1).TimeStep, Rows(r - 1).Station, Units(k))))
                Next
            Next
            .AutoResizeColumns()
        End With
    End Sub

    ''' <summary>
    ''' The max/min grid as OutputData.MaxMinTransientType asks: detailed, a row per pipe station
    ''' with the maximum and minimum of each parameter and their times; summary, a row per pipe
    ''' with the maximum and minimum over its stations, their times and stations. The results file
    ''' is open.
    ''' </summary>
    Private Sub FillMaxMinGrid()
        Dim IDs As New List(Of Integer), Families As New List(Of Integer), Units As New List(Of String)
        GetListOfOutputParams(objtypesEnum.objtypePipeTransientMaxMin, IDs, Families, Units, 0)
        Dim Detailed As Boolean = OutputData.MaxMinTransientType = OutputListControl.eRuntimeOrMaxMin.ShowDetailed
        Dim Width As Integer = If(Detailed, 2, 3)
        Dim Rows As New List(Of GridRow)
        For Each PipeIndex As Integer In GetSortedTagIndexList(objtypesEnum.objtypePipeTransientMaxMin).Values
            If Not Detailed Then Rows.Add(New GridRow(PipeObj(PipeIndex).NumberAndName(True, 1, False), PipeIndex, 0, 0))
            For Station As Integer = 0 To If(Detailed, PipeObj(PipeIndex).NSections, -1)
                Rows.Add(New GridRow(PipeObj(PipeIndex).Number & " -- " & Station, PipeIndex, Station, 0))
            Next
        Next
        With GRD_PipeMaxMin
            .Rows = 0
            .Cols = 1 + IDs.Count * 2 * Width
            .Rows = Rows.Count + 1
            .set_TextMatrix(0, 0, If(Detailed, "Pipe -- Station", "Pipe"))
            For r As Integer = 1 To Rows.Count
                .set_TextMatrix(r, 0, Rows(r - 1).Label)
                .set_RowData(r, Rows(r - 1).Index)
            Next
            Dim Col As Integer = 1
            For k As Integer = 0 To IDs.Count - 1
                OutputData.DisplayOrderPipeTrans(k + 1).TransMaxMinGridCol = Col
                Dim Param As OutputParameter = PipeTransOutputParams(IDs(k))
                For Each MaxMin As MaxMinEnum In {MaxMinEnum.MaxFlag, MaxMinEnum.MinFlag}
                    Dim Name As String = If(MaxMin = MaxMinEnum.MaxFlag, "Max. ", "Min. ") & Param.HeaderNoUnits
                    .set_TextMatrix(0, Col, Header(Name, Units(k)))
                    .set_TextMatrix(0, Col + 1, Header(Name & " Time", TransientControl.TimeUnits))
                    If Not Detailed Then .set_TextMatrix(0, Col + 2, Name & " Station")
                    For r As Integer = 1 To Rows.Count
                        Dim Station As Integer = Rows(r - 1).Station
                        Dim Value, Time As Single
                        If Detailed Then
                            Value = GetMaxMinDetailedExcelValues(1, IDs(k), Rows(r - 1).Index, Station, MaxMin)
                            Time = GetMaxMinDetailedExcelTime(1, IDs(k), Rows(r - 1).Index, Station, MaxMin)
                        Else
                            Value = GetMaxMinSummaryExcelValues(1, 1, IDs(k), Rows(r - 1).Index, Station, MaxMin, Units(k))
                            Time = GetMaxMinSummaryExcelTime(1, IDs(k), Rows(r - 1).Index, Station, MaxMin)
                            .set_TextMatrix(r, Col + 2, CStr(Station))
                        End If
                        .set_TextMatrix(r, Col, CellText(ConvertUnits(Value, Param.Units, Units(k))))
                        .set_TextMatrix(r, Col + 1, CellText(Time))
                    Next
                    Col += Width
                Next
            Next
            .AutoResizeColumns()
        End With
    End Sub

    ''' <summary>
    ''' The object's values at Station at every saved time step.
    ''' </summary>
    Private Sub FillTimeGrid(ByVal Grid As AFTGrid, ByVal ObjectType As objtypesEnum, ByVal ObjectIndex As Integer, ByVal Station As Integer)
        TransOutFile.OpenFile(False, -1, False, False)
        Dim Rows As New List(Of GridRow)
        For TimeStep As Integer = 0 To TransOutFile.NumTimeSteps - 1
            Rows.Add(New GridRow(TimeText(TimeStep), ObjectIndex, Station, TimeStep))
        Next
        FillGrid(Grid, ObjectType, "Time (" & TransientControl.TimeUnits & ")", Rows)
        Grid.set_RowData(0, ObjectIndex)
        TransOutFile.CloseFile(False)
    End Sub

    Private Sub CMB_TransientStation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_TransientStation.SelectedIndexChanged
        If CMB_TransientStation.SelectedIndex < 0 Then Return
        Dim Selected As Tuple(Of Integer, Integer) = CMB_TransientStation.SelectedValue
        FillTimeGrid(GRD_PipeTransient, objtypesEnum.objtypePipeTransient, Selected.Item1, Selected.Item2)
    End Sub

    Private Sub CMB_TransientJct_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_TransientJct.SelectedIndexChanged
        If CMB_TransientJct.SelectedIndex < 0 Then Return
        FillTimeGrid(GRD_JctTransient, objtypesEnum.objtypeJctTransient, CMB_TransientJct.SelectedValue, 0)
    End Sub

    ''' <summary>
    ''' The chosen pipe's values at every station at the chosen time.
    ''' </summary>
    Private Sub CMB_Internal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_InternalPipe.SelectedIndexChanged, CMB_InternalTime.SelectedIndexChanged
        If CMB_InternalPipe.SelectedIndex < 0 OrElse CMB_InternalTime.SelectedIndex < 0 Then Return
        Dim PipeIndex As Integer = CMB_InternalPipe.SelectedValue
        Dim Rows As New List(Of GridRow)
        For Station As Integer = 0 To PipeObj(PipeIndex).NSections
            Rows.Add(New GridRow(CStr(Station), PipeIndex, Station, CMB_InternalTime.SelectedValue))
        Next
        TransOutFile.OpenFile(False, -1, False, False)
        FillGrid(GRD_PipeInternal, objtypesEnum.objtypePipeInternal, "Station", Rows)
        GRD_PipeInternal.set_RowData(0, PipeIndex)
        TransOutFile.CloseFile(False)
    End Sub

    ''' <summary>
    ''' A right click on a result grid's cells offers to add the cell, column (header row), row
    ''' (first column) or table (corner) to the Excel Export Manager.
    ''' </summary>
    Private Sub MNU_GridContext_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MNU_GridContext.Opening
        Dim Grid As AFTGrid = CType(MNU_GridContext.SourceControl, AFTGrid)
        e.Cancel = Grid.MouseDownRow < 0 OrElse Grid.MouseDownCol < 0
    End Sub

    Private Sub MNU_AddToExcelExport_Click(sender As Object, e As EventArgs) Handles MNU_AddToExcelExport.Click
        ExcelExportMgr.AddItemFromGridClick(CType(MNU_GridContext.SourceControl, AFTGrid))
    End Sub

    ''' <summary>
    ''' Closing the window hides it, for the menu to show again.
    ''' </summary>
    Private Sub Output_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
