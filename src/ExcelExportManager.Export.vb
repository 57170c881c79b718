''' <summary>
''' The state, options and steps of an export that the other parts of ExcelExportManager use.
''' </summary>
Partial Friend Class ExcelExportManager

    ''' <summary>
    ''' The names the export code gives an item's ExportType; the values are those of ExportTypeEnum.
    ''' </summary>
    Friend Enum DataExportTypeEnum
        SingleObjectSingleOutputMultipleTimesteps = ExportTypeEnum.grdExportTypeSingleValue
        AllObjectsSingleOutputMultiplesTimesteps = ExportTypeEnum.grdExportTypeColumn
        SingleObjectMultipleOutputsSingleTimestep = ExportTypeEnum.grdExportTypeRow
        AllObjectsMultipleOutputsSingleTimestep = ExportTypeEnum.grdExportTypeTable
    End Enum

    Friend Enum ExcelExportTypeEnum
        EXPORT_TYPE_GRAPH_ITEM = ExportTypeEnum.grdExportTypeGraph
        EXPORT_TYPE_GENERAL_ITEM = ExportTypeEnum.grdExportTypeOther
    End Enum

    ''' <summary>
    ''' The tag of an item whose object kind has no values in the run.
    ''' </summary>
    Friend Const DOES_NOT_EXIST_VALUE As Integer = -99999

    ' This program has one scenario, so there is no batch export.
    Friend Const BatchMode As Boolean = False
    Friend BatchExportMode As Integer = 0

    Friend ExcelApp As Microsoft.Office.Interop.Excel.Application
    Friend IsNewInstanceOfExcel As Boolean
    Friend IsNewWorkbook As Boolean
    ''' <summary>
    ''' 0: a new workbook; 1: the workbook file WorkBookPathName; 2: a workbook open in a running Excel.
    ''' </summary>
    Friend FileLocationType As Integer = 0
    Friend WorkBookPathName As String = ""
    Friend ClearSheetData As Boolean
    Friend ShowSheetCellOverwrites As Boolean
    Friend OpenWhenAdding As Boolean = True
    Friend ForExistingItems As ExcelExportExistingItemEnum = ExcelExportExistingItemEnum.Ask

    Friend ErrorList As New List(Of String)
    Friend CompletedTaskList As New List(Of String)
    Friend TableOfContentsList As New List(Of String)
    Friend ExportCancelled As Boolean
    Friend ExceptionThrown As Boolean
    Friend StopProcessing As Boolean

    Shared Sub New()
        NONE_STRING = "None"
        NA_STRING = "N/A"
        ALL_STRING = "ALL"
    End Sub

    Friend Sub New()
        ExcelExportItemList = New List(Of ExcelExportItem)
        CollisionOverwriteList = New SortedList(Of String, List(Of String))
        EXCELNUMBERFORMAT = "General"
    End Sub

    Friend Property ExportItems As List(Of ExcelExportItem)
        Get
            Return ExcelExportItemList
        End Get
        Set(ByVal Value As List(Of ExcelExportItem))
            ExcelExportItemList = Value
        End Set
    End Property

    ''' <summary>
    ''' The item with the ID, added when there is none; the model file's "ExcelExportItem n" lines.
    ''' </summary>
    Friend Function GetExportItemForLoad(ByVal ID As Integer) As ExcelExportItem
        Dim Item As ExcelExportItem = ExcelExportItemList.Find(Function(i) i.ExportItemID = ID)
        If Item Is Nothing Then
            Item = New ExcelExportItem With {.ExportItemID = ID}
            ExcelExportItemList.Add(Item)
        End If
        Return Item
    End Function

    ''' <summary>
    ''' Exports the items, then puts Excel's screen updating and input back and lists the errors
    ''' and completed tasks of the export.
    ''' </summary>
    Friend Sub StartExport(ByVal SendingForm As Form)
        ErrorList.Clear()
        CompletedTaskList.Clear()
        CollisionOverwriteList.Clear()
        ExportCancelled = False
        ExceptionThrown = False
        StopProcessing = False
        IsNewInstanceOfExcel = False
        IsNewWorkbook = False
        ExcelWorkbook = Nothing
        ExcelWorksheet = Nothing
        ExportToExcel(SendingForm)
        If ExcelApp IsNot Nothing Then
            ExcelApp.ScreenUpdating = True
            ExcelApp.Interactive = True
        End If
        ' Each list starts with the scenario's header and ends with "DONE".
        Dim Errors As List(Of String) = ErrorList.Where(Function(e) e <> "DONE").ToList
        Dim Report As New List(Of String)
        If Errors.Count > 1 Then Report.AddRange({"Errors:"}.Concat(Errors).Concat({"", "Completed:"}))
        Report.AddRange(CompletedTaskList.Where(Function(e) e <> "DONE"))
        Dim gif As New General_Info_Form
        gif.HideHelp()
        gif.Text = "Excel Export"
        gif.LBL_Header.Text = If(Errors.Count > 1, "The export reported errors.", "The export is complete.")
        gif.ShowDataWithList(700, 0, Report, True, True)
        gif.ShowDialog(SendingForm)
    End Sub

    Private Sub AddError(ByVal Text As String)
        ErrorList.Add(Text)
    End Sub

    Private Sub AddCompletedTask(ByVal Text As String)
        CompletedTaskList.Add(Text)
    End Sub

    Private Sub AddScenarioHeaders()
        AddError("Scenario """ & ScenarioMgr.ActiveScenario.FullPath & """:")
        AddCompletedTask("Scenario """ & ScenarioMgr.ActiveScenario.FullPath & """:")
    End Sub

    Private Sub OpenAllExcelExportTransFiles(ByRef Success As MultiScenErrorEnum)
        If Not IO.File.Exists(TransOutFile.FileName) Then
            Success = MultiScenErrorEnum.multiscenerrorNoOutputFile
            Return
        End If
        TransOutFile.OpenFile(False, -1, False, False)
        Success = If(TransOutFile.FileIsOpen, MultiScenErrorEnum.multiscenerrorNone, MultiScenErrorEnum.multiscenerrorBadOutputFile)
    End Sub

    Private Sub CloseAllExcelExportTransFiles()
        TransOutFile.CloseFile(False)
    End Sub

    Friend Function SheetNameIsValid(ByVal SheetName As String) As Boolean
        Return SheetName.IndexOfAny("/\[]*:?".ToCharArray) < 0
    End Function

    ''' <summary>
    ''' An A1 reference inside Excel's sheet: columns A to XFD, rows 1 to 1048576.
    ''' </summary>
    Friend Function CellIsValid(ByVal Cell As String) As Boolean
        If Not Text.RegularExpressions.Regex.IsMatch(If(Cell, ""), "^[A-Za-z]{1,3}[1-9][0-9]{0,6}$") Then Return False
        Dim Row, Col As Integer
        ConvertExcelCellReferenceToRC(Cell, Row, Col, "")
        Return Row <= 1048576 AndAlso Col <= 16384
    End Function

    Friend Function GetExportTypeFromKey(ByVal ExportType As ExportTypeEnum) As String
        Select Case ExportType
            Case ExportTypeEnum.grdExportTypeSingleValue : Return "Single Value"
            Case ExportTypeEnum.grdExportTypeColumn : Return "Column"
            Case ExportTypeEnum.grdExportTypeRow : Return "Row"
            Case ExportTypeEnum.grdExportTypeTable : Return "Table"
            Case ExportTypeEnum.grdExportTypeGraph : Return "Graph"
        End Select
        Return "General Item"
    End Function

    ''' <summary>
    ''' A new workbook's first sheet, when no item wrote to it; Excel keeps a workbook's last sheet.
    ''' </summary>
    Private Sub RemoveSheet1FromExcel()
        If ExcelWorkbook Is Nothing OrElse ExcelWorkbook.Sheets.Count < 2 Then Return
        For Each Sheet As Microsoft.Office.Interop.Excel.Worksheet In ExcelWorkbook.Sheets
            If Sheet.Name = "Sheet1" Then
                ExcelApp.DisplayAlerts = False
                Sheet.Delete()
                ExcelApp.DisplayAlerts = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' After a failed export: quits the Excel this export started, or closes the workbook it added.
    ''' </summary>
    Private Sub ExitExcelIfNeeded()
        If ExcelApp Is Nothing Then Return
        If IsNewInstanceOfExcel Then
            ExcelApp.Quit()
            ExcelApp = Nothing
        ElseIf IsNewWorkbook AndAlso ExcelWorkbook IsNot Nothing Then
            ExcelWorkbook.Close(False)
        End If
    End Sub

    ''' <summary>
    ''' The object's values at every saved time step: a time column, then a column per parameter.
    ''' </summary>
    Private Sub ProcessExcelExportItemXTS(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)
        Dim Times As List(Of Double) = Enumerable.Range(0, TransOutFile.NumTimeSteps).Select(Function(s) CDbl(Convert_From_seconds(TransOutFile.TimeValue(s), TransientControl.TimeUnits))).ToList
        WriteValueTable(ExcelWorksheet, ExportItem, ExportItemRow, "Time", TransientControl.TimeUnits, Times)
    End Sub

    ''' <summary>
    ''' The pipe's values station by station: a station column, then a column per parameter.
    ''' </summary>
    Private Sub ProcessExcelExportItemAxialPoints(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)
        Dim Stations As List(Of Double) = Enumerable.Range(0, PipeObj(PipeIndexFromTag(ExportItem.ObjectTag)).NSections + 1).Select(Function(s) CDbl(s)).ToList
        WriteValueTable(ExcelWorksheet, ExportItem, ExportItemRow, "Station", NONE_STRING, Stations)
    End Sub

    ''' <summary>
    ''' From the start cell: a header row (with headers), a units row (with units), then a row per
    ''' point: its label, then the value of each parameter at that point, converted from internal
    ''' units. A point is a saved time step (at the item's station), or for a pipe internal item a
    ''' station at the item's time step. Types 0 and 1 export the item's parameter, 2 and 3 every
    ''' parameter of the object kind.
    ''' </summary>
    Private Sub WriteValueTable(ByVal Sheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer, ByVal LabelHeader As String, ByVal LabelUnits As String, ByVal Labels As List(Of Double))
        Dim ParamIDs As New List(Of Integer), Families As New List(Of Integer), UnitsList As New List(Of String)
        If ExportItem.ExportType = ExportTypeEnum.grdExportTypeSingleValue OrElse ExportItem.ExportType = ExportTypeEnum.grdExportTypeColumn Then
            ParamIDs.Add(ExportItem.ParameterID)
            Families.Add(ExportItem.UnitFamily)
            UnitsList.Add(ExportItem.Units)
        Else
            GetListOfOutputParams(ExportItem.SourceObjectType, ParamIDs, Families, UnitsList, 0)
        End If
        Dim IsPipe As Boolean = ExportItem.SourceObjectType <> objtypesEnum.objtypeJctTransient
        Dim IsStations As Boolean = ExportItem.SourceObjectType = objtypesEnum.objtypePipeInternal
        Dim Index As Integer = If(IsPipe, PipeIndexFromTag(ExportItem.ObjectTag), JctIndexFromTag(Math.Abs(ExportItem.ObjectTag)))
        Dim ObjectName As String = If(IsPipe, PipeObj(Index).NumberAndName(True, 1, False), JctObj(Index).NumberAndName(True, 1, False)) & ExportItem.PlaceText
        Dim Row, Col As Integer
        ConvertExcelCellReferenceToRC(ExportItem.StartCell, Row, Col, "")
        If ExportItem.ExcelHeader Then
            CheckForCellData(ExcelWorkbook.Name, Sheet, WhatDataIsOverwritten.Header, ExportItemRow, Row, Col)
            Sheet.Cells(Row, Col).Value2 = LabelHeader
            For k As Integer = 0 To ParamIDs.Count - 1
                CheckForCellData(ExcelWorkbook.Name, Sheet, WhatDataIsOverwritten.Header, ExportItemRow, Row, Col + 1 + k)
                Sheet.Cells(Row, Col + 1 + k).Value2 = ObjectName & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDs(k))
            Next
            Row += 1
        End If
        If ExportItem.ExcelUnits Then
            Dim RowUnits As List(Of String) = {LabelUnits}.Concat(UnitsList).ToList
            For k As Integer = 0 To RowUnits.Count - 1
                If RowUnits(k) = NONE_STRING OrElse RowUnits(k) = NA_STRING OrElse RowUnits(k) = ALL_STRING Then Continue For
                CheckForCellData(ExcelWorkbook.Name, Sheet, WhatDataIsOverwritten.Units, ExportItemRow, Row, Col + k)
                Sheet.Cells(Row, Col + k).Value2 = RowUnits(k)
            Next
            Row += 1
        End If
        For Point As Integer = 0 To Labels.Count - 1
            CheckForCellData(ExcelWorkbook.Name, Sheet, WhatDataIsOverwritten.Data, ExportItemRow, Row, Col)
            Sheet.Cells(Row, Col).Value2 = Labels(Point)
            For k As Integer = 0 To ParamIDs.Count - 1
                Dim Value As Double = GetSingleExcelExportValue(1, ExportItem.SourceObjectType, ExportItem.ObjectTag, Index, ParamIDs(k), If(IsStations, ExportItem.TimeStep, Point), If(IsStations, Point, ExportItem.Station))
                CheckForCellData(ExcelWorkbook.Name, Sheet, WhatDataIsOverwritten.Data, ExportItemRow, Row, Col + 1 + k)
                If Value > GetSpecialOutputFlags(0, True) Then
                    Sheet.Cells(Row, Col + 1 + k).Value2 = ConvertUnits(Value, UnitFamily(Families(k)).BaseUnit, UnitsList(k))
                Else
                    Sheet.Cells(Row, Col + 1 + k).Value2 = GetSpecialOutputText(Value)
                End If
                Sheet.Cells(Row, Col + 1 + k).NumberFormat = EXCELNUMBERFORMAT
                If ExportItem.ExcelComments Then ProcessComments(Sheet, ExportItemRow, Row, Col + 1 + k, ObjectName & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDs(k)), UnitsList(k))
            Next
            Row += 1
        Next
    End Sub

    ''' <summary>
    ''' Draws the graph saved in the graph list under the item's name and writes its series from
    ''' the start cell: two columns each, x then y, under a header row of the axis titles.
    ''' </summary>
    Private Sub ProcessExcelExportItemGraph(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)
        FORMMDI.GraphList.GraphProcessStart(True)
        FORMMDI.GraphList.lst_Current.SelectedNode = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, ExportItem.GraphListName)
        Dim StartRow, Col As Integer
        ConvertExcelCellReferenceToRC(ExportItem.StartCell, StartRow, Col, "")
        For Each Series As GraphSeries In FormGraphTabber.Series
            Dim Row As Integer = StartRow
            If ExportItem.ExcelHeader Then
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, Row, Col)
                ExcelWorksheet.Cells(Row, Col).Value2 = FormGraphTabber.XAxisTitle
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, Row, Col + 1)
                ExcelWorksheet.Cells(Row, Col + 1).Value2 = Series.Name & " " & FormGraphTabber.YAxisTitle
                Row += 1
            End If
            For i As Integer = 0 To Series.X.Count - 1
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, Row + i, Col)
                ExcelWorksheet.Cells(Row + i, Col).Value2 = Series.X(i)
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, Row + i, Col + 1)
                ExcelWorksheet.Cells(Row + i, Col + 1).Value2 = Series.Y(i)
            Next
            Col += 2
        Next
        FORMMDI.GraphList.GraphProcessEnd(True, False)
    End Sub

    ''' <summary>
    ''' Adds the clicked cell, column, row or table of an Output window grid to the manager: a new
    ''' item, or for one it holds already what ForExistingItems says.
    ''' </summary>
    Friend Sub AddItemFromGridClick(ByVal QuickGrid As AFTGrid)
        Dim FormExcelExportManager As New ExcelExportManager_Form
        Dim LocalExportItemID As New List(Of Integer)
        If ExportItemAlreadyExists(QuickGrid, LocalExportItemID) Then
            ForExistingItemsAsk(FormExcelExportManager, QuickGrid, LocalExportItemID)
        Else
            FormExcelExportManager.SetInitialInfo(QuickGrid)
            If OpenWhenAdding Then FormExcelExportManager.ShowDialog(FORMOutput) Else FormExcelExportManager.SaveExportItems()
        End If
    End Sub

    ''' <summary>
    ''' An item for a click on an Output window grid, the parameter and units as the click gives them.
    ''' </summary>
    Friend Function NewItemFromGridClick(ByVal QuickGrid As AFTGrid) As ExcelExportItem
        Dim Item As New ExcelExportItem With {.ParameterID = ALL_VALUE}
        Dim ObjectIndex As Integer
        Dim Units As String = CStr(ALL_VALUE)
        GetInfoFromGridClick(QuickGrid, Item.ExportType, Item.SourceObjectType, ObjectIndex, Item.ParameterID, "", Units)
        ' The table of a grid of one object is that object's.
        If Item.ExportType = ExportTypeEnum.grdExportTypeTable Then ObjectIndex = CInt(QuickGrid.RowData(0))
        ' A click that names no parameter exports them all.
        If Item.ParameterID = ALL_VALUE AndAlso Item.ExportType < ExportTypeEnum.grdExportTypeRow Then Item.ExportType += 2
        Select Case Units
            Case CStr(-1) : Item.Units = NONE_STRING
            Case CStr(NA_VALUE) : Item.Units = NA_STRING
            Case CStr(ALL_VALUE) : Item.Units = ALL_STRING
            Case Else : Item.Units = Units
        End Select
        Item.UnitFamily = GetUnitFamilyIndexFromUnitName(Item.Units)
        If ObjectIndex > 0 Then
            Select Case Item.SourceObjectType
                Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeTransient, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypePipeTransientMaxMin
                    Item.ObjectTag = PipeObj(ObjectIndex).Tag
                    If Item.SourceObjectType = objtypesEnum.objtypePipeTransient Then Item.Station = FORMOutput.CMB_TransientStation.SelectedValue.Item2
                    If Item.SourceObjectType = objtypesEnum.objtypePipeInternal Then Item.TimeStep = FORMOutput.CMB_InternalTime.SelectedValue
                Case objtypesEnum.objtypeForceSet
                    Item.ObjectTag = ForceSetManager(ObjectIndex).ForceSetID
                Case Else
                    Item.ObjectTag = JctObj(ObjectIndex).Tag
            End Select
        End If
        Return Item
    End Function

    ''' <summary>
    ''' The parameters of the object kind: ID, name and display units, in output order.
    ''' </summary>
    Friend Function GetParameterList(ByVal ObjectType As objtypesEnum) As List(Of Tuple(Of Integer, String, String))
        Dim IDs As New List(Of Integer), Families As New List(Of Integer), UnitsList As New List(Of String)
        GetListOfOutputParams(ObjectType, IDs, Families, UnitsList, 0)
        Return Enumerable.Range(0, IDs.Count).Select(Function(k) Tuple.Create(IDs(k), GetParameterHeaderNoUnits(ObjectType, IDs(k)), UnitsList(k))).ToList
    End Function

End Class
