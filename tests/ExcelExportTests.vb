Imports System.IO
Imports Microsoft.Office.Interop
Imports Xunit
Imports ExportType = CodeBase.ExcelExportManager.ExportTypeEnum
Imports Info = CodeBase.ExcelExportManager.ExcelExportGeneralInformationEnum

''' <summary>
''' Shares the Model collection with the analysis setup tests, so xUnit runs them one after another
''' rather than in parallel, as they work on the same global model.
''' </summary>
<Collection("Model")>
Public Class ExcelExportTests
    Implements IDisposable

    ''' <summary>
    ''' Returns the workbook Excel has active after an export, which is where the tests read their
    ''' cells.
    ''' </summary>
    Private ReadOnly Property Book As Excel.Workbook
        Get
            Return ExcelExportMgr.ExcelApp.ActiveWorkbook
        End Get
    End Property

    Private Function Cell(ByVal Sheet As String, ByVal Row As Integer, ByVal Col As Integer) As Object
        ' The sheet is looked up by name. Value2 gives the raw cell value, and Nothing for an
        ' empty cell, which the tests use to check where an export stops.
        Return Book.Sheets(Sheet).Cells(Row, Col).Value2
    End Function

    ''' <summary>
    ''' The sample model and the extra lines after Run Model, with a new export manager.
    ''' </summary>
    Private Shared Sub LoadAndRun(ParamArray Lines() As String)
        ' A fresh manager keeps items and the Excel instance of an earlier test out of this one.
        ' The run is started from the menu with its dialogs collected.
        ExcelExportMgr = New ExcelExportManager
        FoundationTests.LoadSample(Lines)
        Using New ModalDialogs
            FORMMDI.MNU_RunModel.PerformClick()
        End Using
    End Sub

    Private Shared Function Export(ParamArray Items() As ExcelExportItem) As String
        ' With no items given, the export uses what the manager already holds, such as items
        ' loaded from model lines or added by grid clicks. The returned dialog text serves as the
        ' export report.
        If Items.Length > 0 Then ExcelExportMgr.ExportItems = Items.ToList
        Using Dialogs As New ModalDialogs
            ExcelExportMgr.StartExport(FORMMDI)
            Return Dialogs.AllText
        End Using
    End Function

    Private Shared Function General(ByVal Sheet As String, ByVal Start As String, ByVal Item As Info) As ExcelExportItem
        ' Builds a general information item: type Other, with the Info member as its parameter and
        ' a given sheet and start cell.
        Return New ExcelExportItem With {.ExportType = ExportType.grdExportTypeOther, .ParameterID = Item, .SheetName = Sheet, .StartCell = Start}
    End Function

    ''' <summary>
    ''' An item of the kind; a single value or a column exports the kind's first parameter (or the
    ''' first with a max and min), in its base units.
    ''' </summary>
    Private Shared Function Item(ByVal Kind As objtypesEnum, ByVal Type As ExportType, ByVal Sheet As String, Optional ByVal Tag As Integer = 0) As ExcelExportItem
        Dim NewItem As New ExcelExportItem With {.SourceObjectType = Kind, .ExportType = Type, .SheetName = Sheet, .ObjectTag = Tag, .ParameterID = ExcelExportManager.ALL_VALUE, .Units = ExcelExportManager.ALL_STRING}
        ' Single value and column items need one parameter and its units. Tables and graphs keep
        ' the ALL values set above.
        If Type <= ExportType.grdExportTypeColumn Then
            ' For the max/min kind, the first parameter that is a max/min one is taken; for other
            ' kinds, simply the first.
            Dim Param = Params(Kind).First(Function(p) Kind <> objtypesEnum.objtypePipeTransientMaxMin OrElse IsPipeParamMaxMin(p.ID))
            NewItem.ParameterID = Param.ID
            NewItem.UnitFamily = Param.Family
            NewItem.Units = UnitFamily(Param.Family).BaseUnit
        End If
        Return NewItem
    End Function

    ''' <summary>
    ''' ID, unit family and units come from GetListOfOutputParams, and the header from the manager's
    ''' parameter list. The k-th entries of each are paired, so the two lists are taken to be in the
    ''' same order.
    ''' </summary>
    Private Shared Function Params(ByVal Kind As objtypesEnum) As List(Of (ID As Integer, Family As Integer, Units As String, Header As String))
        Dim IDs As New List(Of Integer), Families As New List(Of Integer), Units As New List(Of String)
        GetListOfOutputParams(Kind, IDs, Families, Units, 0)
        Dim Headers = ExcelExportMgr.GetParameterList(Kind)
        Return Enumerable.Range(0, IDs.Count).Select(Function(k) (IDs(k), Families(k), Units(k), Headers(k).Item2)).ToList
    End Function

    ''' <summary>
    ''' The export's value of a parameter in the given units, or "N/A".
    ''' </summary>
    Private Shared Function Expected(ByVal Kind As objtypesEnum, ByVal Tag As Integer, ByVal Index As Integer, ByVal Param As (ID As Integer, Family As Integer, Units As String, Header As String), ByVal TimeStep As Integer, Optional ByVal Station As Integer = 0) As Object
        ' Values at or below the threshold from GetSpecialOutputFlags export as N/A. The rest are
        ' converted from the family's base units to the parameter's units.
        Dim Value As Single = GetSingleExcelExportValue(1, Kind, Tag, Index, Param.ID, TimeStep, Station)
        If Value <= GetSpecialOutputFlags(0, True) Then Return "N/A"
        Return ConvertUnits(Value, UnitFamily(Param.Family).BaseUnit, Param.Units)
    End Function

    Private Sub AssertValue(ByVal Value As Object, ByVal Actual As Object)
        ' Text must match exactly, and numbers must match to three decimal places.
        If TypeOf Value Is String Then Assert.Equal(Value, Actual) Else Assert.Equal(CDbl(Value), CDbl(Actual), 3)
    End Sub

    ''' <summary>
    ''' A value written with OutputData.Digits significant figures.
    ''' </summary>
    Private Sub AssertNear(ByVal Value As Double, ByVal Actual As Object)
        ' Allows a relative band of 0.1 percent, plus 1e-6 for values near zero. For 250, the cell
        ' may hold 249.75 to 250.25.
        Assert.InRange(CDbl(Actual), Value - Math.Abs(Value) * 0.001 - 0.000001, Value + Math.Abs(Value) * 0.001 + 0.000001)
    End Sub

    <Fact>
    Public Sub GeneralInformationGoesToItsCellAndTheGeneralOutputDownAColumn()
        LoadAndRun()
        ' Writes the title to B2 and all of the general output from C4 down.
        Export(General("Info", "B2", Info.ModelTitle), General("Info", "C4", Info.AllGeneralAreaInformation))
        Assert.Equal("Title: " & OutputData.Title.Trim, Cell("Info", 2, 2))
        Dim Lines As List(Of String) = FORMOutput.LST_GeneralOutput.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList
        For k As Integer = 0 To Lines.Count - 1
            ' Line k goes to row 4 + k. A blank line leaves an empty cell, which Value2 returns as
            ' Nothing.
            Assert.Equal(If(Lines(k) = "", Nothing, Lines(k)), Cell("Info", 4 + k, 3))
        Next
        ' Only the named sheet is in the workbook.
        Assert.Equal({"Info"}, Book.Sheets.Select(Function(s) s.Name))
    End Sub

    <Fact>
    Public Sub TablesLandFromTheirStartCellWithHeadersAndUnitsWhenAsked()
        LoadAndRun()
        Dim Forces As ExcelExportItem = Item(objtypesEnum.objtypeForceSet, ExportType.grdExportTypeColumn, "Forces")
        ' Without header and units rows, the column of force values starts at row 1, which is
        ' where the force loop below reads it.
        Forces.ExcelHeader = False
        Forces.ExcelUnits = False
        ' The max/min writer first: it closes the results file when it is done.
        Export(Item(objtypesEnum.objtypePipeTransientMaxMin, ExportType.grdExportTypeSingleValue, "MaxMin", 1), Item(objtypesEnum.objtypePipe, ExportType.grdExportTypeTable, "Pipes"), Item(objtypesEnum.objtypeJct, ExportType.grdExportTypeTable, "Jcts"), Forces, Item(objtypesEnum.objtypeForceSet, ExportType.grdExportTypeTable, "ForceTable"))
        ' Table layout: headers in row 1 and units in row 2, then one object per row from row 3,
        ' in tag order. Each row has the number and name in column 1 and parameter k in column 2 +
        ' k.
        For Each Kind As objtypesEnum In {objtypesEnum.objtypePipe, objtypesEnum.objtypeJct}
            Dim Sheet As String = If(Kind = objtypesEnum.objtypePipe, "Pipes", "Jcts")
            Dim Objects As SortedList(Of Integer, Integer) = GetSortedTagIndexList(Kind)
            For k As Integer = 0 To Params(Kind).Count - 1
                Dim Param = Params(Kind)(k)
                Assert.Equal(Param.Header, Cell(Sheet, 1, 2 + k))
                ' Units are checked only where the parameter has real units.
                If UnitsExist(Param.Units) AndAlso Param.Units <> "N/A" Then Assert.Equal(Param.Units, Cell(Sheet, 2, 2 + k))
                For j As Integer = 0 To Objects.Count - 1
                    If k = 0 Then Assert.Equal(If(Kind = objtypesEnum.objtypePipe, PipeObj(Objects.Values(j)).NumberAndName(True, 1, False), JctObj(Objects.Values(j)).NumberAndName(True, 1, False)), Cell(Sheet, 3 + j, 1))
                    Dim Actual As Object = Cell(Sheet, 3 + j, 2 + k)
                    ' Text other than N/A is a string result and is compared with
                    ' GetStringExcelExportValue. Anything else is checked as a number or as N/A.
                    If TypeOf Actual Is String AndAlso CStr(Actual) <> "N/A" Then
                        Assert.Equal(GetStringExcelExportValue(Kind, Objects.Keys(j), Objects.Values(j), Param.ID, -1), Actual)
                    Else
                        AssertValue(Expected(Kind, Objects.Keys(j), Objects.Values(j), Param, 0), Actual)
                    End If
                Next
            Next
        Next
        Dim ForceSets As SortedList(Of Integer, Integer) = GetSortedTagIndexList(objtypesEnum.objtypeForceSet)
        For j As Integer = 0 To ForceSets.Count - 1
            AssertValue(Expected(objtypesEnum.objtypeForceSet, ForceSets.Keys(j), ForceSets.Values(j), Params(objtypesEnum.objtypeForceSet)(0), 0), Cell("Forces", 1 + j, 1))
        Next
        ' The force table lists the sample's two force sets by number and name from row 3.
        Assert.Equal({"1 (Elbow A)", "2 (Header)"}, {Cell("ForceTable", 3, 1), Cell("ForceTable", 4, 1)})
    End Sub

    <Fact>
    Public Sub ASingleValueGoesBesideItsHeaderWithUnitsAndAComment()
        LoadAndRun()
        Dim One As ExcelExportItem = Item(objtypesEnum.objtypePipe, ExportType.grdExportTypeSingleValue, "One", 2)
        ' The header goes to the start cell, the value to its right and the units after that, so
        ' the item ends in D2. The value cell carries the comment.
        One.StartCell = "B2"
        One.ExcelComments = True
        Export(One)
        Dim Param = Params(objtypesEnum.objtypePipe)(0)
        Dim Name As String = PipeObj(PipeIndexFromTag(2)).NumberAndName(True, 1, False)
        Assert.Equal(Name & " " & Param.Header, Cell("One", 2, 2))
        ' The value is expected in the item's own units, the base units Item chose, rather than
        ' the parameter's display units.
        AssertValue(Expected(objtypesEnum.objtypePipe, 2, PipeIndexFromTag(2), (Param.ID, Param.Family, One.Units, ""), 0), Cell("One", 2, 3))
        Assert.Equal(One.Units, Cell("One", 2, 4))
        Assert.Equal("D2", One.EndCell)
        Assert.Equal(Name & " in " & One.Units, Book.Sheets("One").Cells(2, 3).Comment.Text)
    End Sub

    <Fact>
    Public Sub TheTablesOfThePipeTransientAndInternalGridsGoAtTheirStationAndTime()
        LoadAndRun()
        ExcelExportMgr.OpenWhenAdding = False
        With FORMOutput
            ' Selects station 1 for the transient grid, the second pipe (P2) for the internal
            ' grid, and time entry 10, which Expected reads as step 10.
            .CMB_TransientStation.SelectedIndex = 1
            .CMB_InternalPipe.SelectedIndex = 1
            .CMB_InternalTime.SelectedIndex = 10
            For Each Grid As AFTGrid In {.GRD_PipeTransient, .GRD_PipeInternal}
                ' A click on each grid's corner cell adds that grid's whole table as an item, in
                ' click order. Item 0 is therefore the time series and item 1 the stations.
                Grid.MouseDownRow = 0
                Grid.MouseDownCol = 0
                ExcelExportMgr.AddItemFromGridClick(Grid)
            Next
        End With
        ExcelExportMgr.ExportItems(0).SheetName = "Series"
        ExcelExportMgr.ExportItems(1).SheetName = "Stations"
        Export()
        ' Time series layout: time and its units in column 1, step t in row 3 + t, and parameter k
        ' in column 2 + k.
        Assert.Equal("Time", Cell("Series", 1, 1))
        Assert.Equal(TransientControl.TimeUnits, Cell("Series", 2, 1))
        Assert.Equal("Station", Cell("Stations", 1, 1))
        For k As Integer = 0 To Params(objtypesEnum.objtypePipeTransient).Count - 1
            Dim Param = Params(objtypesEnum.objtypePipeTransient)(k)
            Assert.Equal("P1 Station 1 " & Param.Header, Cell("Series", 1, 2 + k))
            For Each TimeStep As Integer In {0, 1, TransOutFile.NumTimeSteps - 1}
                Assert.Equal(TransOutFile.TimeValue(TimeStep), CDbl(Cell("Series", 3 + TimeStep, 1)), 5)
                AssertValue(Expected(objtypesEnum.objtypePipeTransient, 1, 1, Param, TimeStep, 1), Cell("Series", 3 + TimeStep, 2 + k))
            Next
        Next
        ' The row after the last step is empty.
        Assert.Null(Cell("Series", 3 + TransOutFile.NumTimeSteps, 1))
        Dim InternalParam = Params(objtypesEnum.objtypePipeInternal)(0)
        Assert.Equal("P2 at " & FORMOutput.CMB_InternalTime.Text & " seconds " & InternalParam.Header, Cell("Stations", 1, 2))
        For Station As Integer = 0 To PipeObj(2).NSections
            ' Station numbers 0 to NSections go in column 1, one per row from row 3.
            Assert.Equal(CDbl(Station), Cell("Stations", 3 + Station, 1))
            AssertValue(Expected(objtypesEnum.objtypePipeInternal, 2, 2, InternalParam, 10, Station), Cell("Stations", 3 + Station, 2))
        Next
    End Sub

    <Fact>
    Public Sub TheManagerNamesAPipeInternalItemByItsStepWhenTheResultsFileLacksIt()
        ' Any open results file is closed first. The loaded model then names a results file that
        ' does not exist, so no time is known for step 30.
        TransOutFile.CloseFile(False)
        ExcelExportMgr = New ExcelExportManager
        FoundationTests.LoadSample("Results = missing_results.csv", "ExcelExportItem 1.ExportType = grdExportTypeTable", "ExcelExportItem 1.SourceObjectType = objtypePipeInternal",
                                   "ExcelExportItem 1.ObjectTag = 1", "ExcelExportItem 1.ParameterID = -1000", "ExcelExportItem 1.TimeStep = 30")
        Using Manager As New ExcelExportManager_Form
            Manager.Show()
            ' Lacking the time, the manager's list names the internal item by its step.
            Assert.Equal("PipeInternal: P1 at step 30", Manager.GRD_ExportItems.Rows(0).Cells(Manager.COL_Object.Index).Value)
        End Using
    End Sub

    <Theory>
    <InlineData(CInt(OutputListControl.eRuntimeOrMaxMin.ShowSummary))>
    <InlineData(CInt(OutputListControl.eRuntimeOrMaxMin.ShowDetailed))>
    Public Sub MaxMinGoesAsTheOutputWindowShowsIt(ByVal Mode As Integer)
        LoadAndRun()
        OutputData.MaxMinTransientType = Mode
        Dim MaxMin As ExcelExportItem = Item(objtypesEnum.objtypePipeTransientMaxMin, ExportType.grdExportTypeSingleValue, "MaxMin", 1)
        Export(MaxMin)
        Dim Header As String = Params(objtypesEnum.objtypePipeTransientMaxMin).First(Function(p) p.ID = MaxMin.ParameterID).Header
        Dim Station As Integer, Value As Double
        If Mode = OutputListControl.eRuntimeOrMaxMin.ShowSummary Then
            ' Summary layout: Max, its time, its station and Min from column 2, with the pipe
            ' number and name in column 1 from row 3. The station comes back through the ByRef
            ' argument and is written as text.
            Assert.Equal({"Max. " & Header, "Max. " & Header & " Time", "Max. " & Header & " Station", "Min. " & Header}, Enumerable.Range(2, 4).Select(Function(c) Cell("MaxMin", 1, c)))
            Assert.Equal(PipeObj(1).NumberAndName(True, 1, False), Cell("MaxMin", 3, 1))
            Value = GetMaxMinSummaryExcelValues(1, 1, MaxMin.ParameterID, 1, Station, MaxMinEnum.MaxFlag, MaxMin.Units)
            Assert.Equal(CStr(Station), Cell("MaxMin", 3, 4))
        Else
            ' Detailed layout: one row per pipe station, labelled "pipe -- station", so row 3 is
            ' pipe 1 station 0 and its max follows in column 2.
            Assert.Equal({"Pipe -- Station", "Max. " & Header, "Max. " & Header & " Time", "Min. " & Header}, Enumerable.Range(1, 4).Select(Function(c) Cell("MaxMin", 1, c)))
            Assert.Equal("1 -- 0", Cell("MaxMin", 3, 1))
            Value = GetMaxMinDetailedExcelValues(1, MaxMin.ParameterID, 1, 0, MaxMinEnum.MaxFlag)
        End If
        Assert.Equal(MaxMin.Units, Cell("MaxMin", 2, 2))
        AssertNear(Value, Cell("MaxMin", 3, 2))
    End Sub

    <Theory>
    <InlineData(CInt(OutputListControl.eRuntimeOrMaxMin.ShowSummary))>
    <InlineData(CInt(OutputListControl.eRuntimeOrMaxMin.ShowDetailed))>
    Public Sub AMaxMinTableLeavesOutHiddenPipesAndKeepsItsColumnsInStep(ByVal Mode As Integer)
        ' Pipe 2 is hidden from output, so the table holds only pipes 1 and 3.
        LoadAndRun("Pipe 2.ShowInOutput = False")
        OutputData.MaxMinTransientType = Mode
        ' The first parameter has no units to write, yet keeps its columns.
        OutputData.DisplayOrderPipeTrans(1).OutputDisplayUnits = "None"
        Export(Item(objtypesEnum.objtypePipeTransientMaxMin, ExportType.grdExportTypeTable, "MaxMin"))
        Dim Summary As Boolean = Mode = OutputListControl.eRuntimeOrMaxMin.ShowSummary
        Dim Last = Params(objtypesEnum.objtypePipeTransientMaxMin).Last
        ' Summary writes 6 columns per parameter and detailed writes 4, so the last of n
        ' parameters starts at 2 + 6(n − 1) or 2 + 4(n − 1). With 3 parameters, that is column 14
        ' or 10.
        Dim Col As Integer = 2 + If(Summary, 6, 4) * (Params(objtypesEnum.objtypePipeTransientMaxMin).Count - 1)
        Dim Pipe3 As Integer = PipeIndexFromTag(3), Station As Integer
        ' Pipe 3's rows follow pipe 1's, and nothing follows them.
        Dim Row As Integer = 3 + If(Summary, 1, PipeObj(1).NSections + 1)
        ' The header of the last parameter, its units, and the label of pipe 3's first row, whose
        ' max is checked next.
        Assert.Equal({"Max. " & Last.Header, Last.Units, If(Summary, PipeObj(Pipe3).NumberAndName(True, 1, False), "3 -- 0")}, {Cell("MaxMin", 1, Col), Cell("MaxMin", 2, Col), Cell("MaxMin", Row, 1)})
        AssertNear(If(Summary, GetMaxMinSummaryExcelValues(1, 1, Last.ID, Pipe3, Station, MaxMinEnum.MaxFlag, Last.Units), GetMaxMinDetailedExcelValues(1, Last.ID, Pipe3, 0, MaxMinEnum.MaxFlag)), Cell("MaxMin", Row, Col))
        ' Past pipe 3's block the last column is empty.
        Assert.Null(Cell("MaxMin", Row + If(Summary, 1, PipeObj(Pipe3).NSections + 1), Col))
    End Sub

    <Fact>
    Public Sub ASavedGraphGoesAsXAndYColumnsPerSeries()
        LoadAndRun()
        ' A PFA graph drawn and saved in the graph list, as a user saves it in the graph window.
        With FormGraphTabber
            .Show()
            ' Checks the fifth station in the list before drawing.
            .LST_Stations.SetItemChecked(4, True)
            .BTN_Draw.PerformClick()
            .BTN_AddToList.PerformClick()
        End With
        ' The graph is exported by the name it was saved under in the graph list.
        Dim GraphName As String = FORMMDI.GraphList.lst_Current.Nodes.Cast(Of Windows.Forms.TreeNode).First.Text
        Dim Graph As ExcelExportItem = Item(objtypesEnum.objtypePFAGraph, ExportType.grdExportTypeGraph, "Graph")
        Graph.GraphListName = GraphName
        Export(Graph)
        Assert.NotEmpty(FormGraphTabber.Series)
        For s As Integer = 0 To FormGraphTabber.Series.Count - 1
            ' Series s takes two columns, X at 1 + 2s and Y at 2 + 2s, headed in row 1 with data
            ' from row 2. The last Y value therefore lies in row 1 + count.
            Assert.Equal(FormGraphTabber.XAxisTitle, Cell("Graph", 1, 1 + 2 * s))
            Assert.Equal(FormGraphTabber.Series(s).Name & " " & FormGraphTabber.YAxisTitle, Cell("Graph", 1, 2 + 2 * s))
            Assert.Equal(FormGraphTabber.Series(s).Y.Last, CDbl(Cell("Graph", 1 + FormGraphTabber.Series(s).Y.Count, 2 + 2 * s)), 6)
        Next
    End Sub

    <Fact>
    Public Sub BadItemsAreReportedAndTheOthersStillExport()
        LoadAndRun()
        ' 1A is not a valid cell reference.
        Dim BadCell As ExcelExportItem = General("Good", "1A", Info.ModelTitle)
        Dim NoGraph As ExcelExportItem = Item(objtypesEnum.objtypePFAGraph, ExportType.grdExportTypeGraph, "Graph")
        NoGraph.GraphListName = "No Such Graph"
        ' Bad/Name holds a character that sheet names cannot have. The report numbers items from 1
        ' in the order given, and the good fourth item still exports.
        Dim Report As String = Export(General("Bad/Name", "A1", Info.ModelTitle), BadCell, NoGraph, General("Good", "A1", Info.ModelTitle))
        Assert.Contains("You cannot use / or \, [ or ], *, :, or ? characters in a Worksheet name. Could not export row 1.", Report)
        Assert.Contains("You must enter a valid start cell. Could not export row 2.", Report)
        Assert.Contains("The graph No Such Graph could not be found.", Report)
        Assert.Contains("Exported row 4, General Items", Report)
        Assert.Equal("Title: " & OutputData.Title.Trim, Cell("Good", 1, 1))
        ' Failed items leave no sheet behind.
        Assert.Equal({"Good"}, Book.Sheets.Select(Function(s) s.Name))
    End Sub

    <Fact>
    Public Sub AnEmptyItemListIsReportedWithoutStartingExcel()
        LoadAndRun()
        ' A new manager holds no items, so the export stops with a message and never creates the
        ' Excel application.
        Assert.Contains("There are no items to export.", Export())
        Assert.Null(ExcelExportMgr.ExcelApp)
    End Sub

    <Fact>
    Public Sub AClickedCellThatIsInTheManagerIsFound()
        LoadAndRun()
        ExcelExportMgr.OpenWhenAdding = False
        ' A bare grid tagged as the pipe grid. Row 2 holds the index of pipe 2, and the click
        ' falls in the column of the first displayed pipe parameter.
        Dim Grid As New AFTGrid With {.Tag = FORMOutput.GridTagPipe, .Cols = 4, .Rows = 3}
        Grid.set_RowData(2, PipeIndexFromTag(2))
        Grid.MouseDownRow = 2
        Grid.MouseDownCol = OutputData.DisplayOrderPipe(1).GridColumn
        Assert.False(ExcelExportMgr.ExportItemAlreadyExists(Grid))
        ExcelExportMgr.AddItemFromGridClick(Grid)
        Dim Found As New List(Of Integer)
        ' Once the click has added the item, the same cell is found, and the ID of the one
        ' matching item comes back in the list.
        Assert.True(ExcelExportMgr.ExportItemAlreadyExists(Grid, Found))
        Assert.Equal({ExcelExportMgr.ExportItems.Single.ExportItemID}, Found)
        Assert.Equal(OutputData.DisplayOrderPipe(1).ParamID, ExcelExportMgr.ExportItems.Single.ParameterID)
        ' The header row in the same column matches no item.
        Grid.MouseDownRow = 0
        Assert.False(ExcelExportMgr.ExportItemAlreadyExists(Grid))
        ' The corner of a grid that shows one pipe: that pipe's table.
        With FORMOutput.GRD_PipeTransient
            .MouseDownRow = 0
            .MouseDownCol = 0
            ExcelExportMgr.AddItemFromGridClick(FORMOutput.GRD_PipeTransient)
            ' The item names the pipe in the grid's first data row.
            Assert.Equal(PipeObj(CInt(.RowData(1))).Tag, ExcelExportMgr.ExportItems.Last.ObjectTag)
        End With
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ExportingIntoAWorkbookFileReportsOverwrittenCellsWhenAsked(ByVal ShowOverwrites As Boolean)
        Dim FileName As String = Path.Combine(Path.GetTempPath, "excel_export_test.txt")
        ' The file sets up sheet Info with "old" in A1 and 2.5 in B1.
        File.WriteAllLines(FileName, {"[Info]", "A1" & vbTab & "old", "B1" & vbTab & "2.5"})
        LoadAndRun("ExcelExportItem 1.SheetName = Info", "ExcelExportItem 1.ExportType = grdExportTypeOther", "ExcelExportMgr.FileLocationType = 1",
                   "ExcelExportMgr.WorkBookPathName = " & FileName, "ExcelExportMgr.ShowSheetCellOverwrites = " & ShowOverwrites)
        ' No start cell is set for the item, so the title lands in A1 over the old value while B1
        ' keeps 2.5. The overwrite is reported only when ShowSheetCellOverwrites is on.
        Dim Report As String = Export()
        Assert.Equal(FileName, Book.FullName)
        Assert.Equal("Title: " & OutputData.Title.Trim, Cell("Info", 1, 1))
        Assert.Equal(2.5, Cell("Info", 1, 2))
        Assert.Equal(ShowOverwrites, Report.Contains("Excel Export Row 1 data output overwrote the data in cell ""A1"" in Excel Workbook ""excel_export_test.txt"" on Sheet ""Info""."))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the class after each test. This closes any Excel the test started, and a
        ' new OutputData drops the display settings the test changed.
        If ExcelExportMgr.ExcelApp IsNot Nothing Then ExcelExportMgr.ExcelApp.Quit()
        OutputData = New OutputDataClass
    End Sub

End Class
