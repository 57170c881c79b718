''' <summary>
''' The Excel Export Manager: the list of items to export, the workbook they go to, and the export.
''' The form edits copies of the manager's items; SaveExportItems hands them back.
''' </summary>
Friend Class ExcelExportManager_Form

    ''' <summary>
    ''' Each item is duplicated with Copy, so edits in the grid change only the form's list until
    ''' SaveExportItems hands copies back to the manager.
    ''' </summary>
    Private ReadOnly Items As List(Of ExcelExportItem) = ExcelExportMgr.ExportItems.Select(Function(i) i.Copy).ToList
    ''' <summary>
    ''' IDs of the rows FillGrid marks as selected. They are set by SetInitialInfo or AddItem, and
    ''' cleared on delete.
    ''' </summary>
    Private SelectedIDs As New List(Of Integer)
    ''' <summary>
    ''' True while code writes cells or rows. The CellValueChanged and SelectionChanged handlers
    ''' then skip that work and do not treat programmatic changes as user edits.
    ''' </summary>
    Private Filling As Boolean

    Friend Sub New()
        InitializeComponent()
        ' A FileLocationType of 1 picks an existing workbook file; any other value picks a new
        ' workbook. SaveExportItems writes back only 1 or 0.
        OPT_WorkbookFile.Checked = ExcelExportMgr.FileLocationType = 1
        OPT_NewWorkbook.Checked = Not OPT_WorkbookFile.Checked
        TXT_WorkbookPath.Text = ExcelExportMgr.WorkBookPathName
        CHK_ClearSheetData.Checked = ExcelExportMgr.ClearSheetData
    End Sub

    ''' <summary>
    ''' Adds the item of a click on an Output window grid and selects it.
    ''' </summary>
    Friend Sub SetInitialInfo(ByVal QuickGrid As AFTGrid)
        ' Only FillGrid shows Items and SelectedIDs, and the Load handler calls it. The new item
        ' therefore appears selected when this runs before the form loads.
        AddItem(ExcelExportMgr.NewItemFromGridClick(QuickGrid))
    End Sub

    ''' <summary>
    ''' Selects the items with these IDs.
    ''' </summary>
    Friend Sub SetInitialInfo(ByVal ExportItemIDs As List(Of Integer))
        ' The caller's list object itself is kept. A later Clear in the delete handler empties
        ' that same list.
        SelectedIDs = ExportItemIDs
    End Sub

    Friend Sub SaveExportItems()
        ' The manager receives Copy results, not the form's item objects, so the grid rows' Tags
        ' stay separate from the manager's list.
        ExcelExportMgr.ExportItems = Items.Select(Function(i) i.Copy).ToList
        ExcelExportMgr.FileLocationType = If(OPT_WorkbookFile.Checked, 1, 0)
        ExcelExportMgr.WorkBookPathName = TXT_WorkbookPath.Text
        ExcelExportMgr.ClearSheetData = CHK_ClearSheetData.Checked
    End Sub

    Private Sub AddItem(ByVal Item As ExcelExportItem)
        ' The new ID is one more than the largest ID, or 1 when the list is empty. With IDs 2 and
        ' 5 the new item gets 6. Deleting 6 and adding again reuses 6.
        Item.ExportItemID = Items.Select(Function(i) i.ExportItemID).DefaultIfEmpty(0).Max + 1
        Item.SheetName = "Item " & Item.ExportItemID
        Items.Add(Item)
        ' The selection becomes just the new item, so the next FillGrid highlights only it.
        SelectedIDs = New List(Of Integer) From {Item.ExportItemID}
    End Sub

    Private Sub ExcelExportManager_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' BTN_AddGeneral stores the combo index as ParameterID, and ParameterText casts it back to
        ' this enum. The index matches the name only while the enum's values run 0, 1, 2 in
        ' declaration order.
        CMB_GeneralItem.Items.AddRange([Enum].GetNames(GetType(ExcelExportManager.ExcelExportGeneralInformationEnum)))
        CMB_GeneralItem.SelectedIndex = 0
        CMB_Graph.Items.AddRange(GraphNames(FORMMDI.GraphList.lst_Current.Nodes).ToArray)
        If CMB_Graph.Items.Count > 0 Then CMB_Graph.SelectedIndex = 0
        BTN_AddGraph.Enabled = CMB_Graph.Items.Count > 0
        FillGrid()
    End Sub

    ''' <summary>
    ''' The saved graphs: the nodes of the graph list that hold no others.
    ''' </summary>
    Private Function GraphNames(ByVal Nodes As TreeNodeCollection) As IEnumerable(Of String)
        ' The tree is walked depth-first in node order, and nodes without children become names. A
        ' folder holding g1 and g2, followed by a leaf g3, gives g1, g2, g3. A folder with no
        ' children yields its own text.
        Return Nodes.Cast(Of TreeNode).SelectMany(Function(n) If(n.Nodes.Count = 0, {n.Text}, GraphNames(n.Nodes)))
    End Function

    Private Sub FillGrid()
        ' Clearing and adding rows and setting Row.Selected would each fire SelectionChanged.
        ' Filling suppresses those, and ShowParameters runs once at the end instead.
        Filling = True
        GRD_ExportItems.Rows.Clear()
        For Each Item As ExcelExportItem In Items
            Dim Row As DataGridViewRow = GRD_ExportItems.Rows(GRD_ExportItems.Rows.Add())
            Row.Tag = Item
            ShowItem(Row)
            Row.Selected = SelectedIDs.Contains(Item.ExportItemID)
        Next
        Filling = False
        ' SelectedItem reads CurrentRow, so this points it at the first selected row before
        ' ShowParameters reads it.
        If GRD_ExportItems.SelectedRows.Count > 0 Then GRD_ExportItems.CurrentCell = GRD_ExportItems.SelectedRows(0).Cells(COL_Sheet.Index)
        ShowParameters()
    End Sub

    Private Sub ShowItem(ByVal Row As DataGridViewRow)
        Dim Item As ExcelExportItem = CType(Row.Tag, ExcelExportItem)
        ' The earlier value is restored rather than reset to False, so a call from inside FillGrid
        ' does not end FillGrid's suppression early.
        Dim WasFilling As Boolean = Filling
        Filling = True
        ' The values must follow the grid's column order. The object and parameter columns hold
        ' derived text, not stored fields.
        Row.SetValues(Item.ApplyToExport, Item.SheetName, Item.StartCell, Item.EndCell, ObjectText(Item), ParameterText(Item), Item.Units, Item.ExcelHeader, Item.ExcelUnits, Item.ExcelComments)
        Filling = WasFilling
    End Sub

    Private Function ObjectText(ByVal Item As ExcelExportItem) As String
        Select Case Item.ExportType
            Case ExcelExportManager.ExportTypeEnum.grdExportTypeOther : Return "General Information"
            Case ExcelExportManager.ExportTypeEnum.grdExportTypeGraph : Return "Graph"
            Case ExcelExportManager.ExportTypeEnum.grdExportTypeColumn, ExcelExportManager.ExportTypeEnum.grdExportTypeTable
                ' An ObjectTag of 0 on a column or table item means every object of the kind,
                ' shown for example as "Pipe: all".
                If Item.ObjectTag = 0 Then Return ConvertObjTypesEnumToString(Item.SourceObjectType) & ": all"
        End Select
        ' When the tag's index lookup gives 0 or less, the text falls back to the bare tag number.
        Dim Name As String = Item.ObjectTag.ToString
        Select Case Item.SourceObjectType
            Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeTransient, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypePipeTransientMaxMin
                If PipeIndexFromTag(Item.ObjectTag) > 0 Then Name = PipeObj(PipeIndexFromTag(Item.ObjectTag)).NumberAndName(True, 1, False) & Item.PlaceText
            Case objtypesEnum.objtypeForceSet
                If ForceSetManager.GetForceSetIndexFromID(Item.ObjectTag) > 0 Then Name = ForceSetManager(ForceSetManager.GetForceSetIndexFromID(Item.ObjectTag)).ForceSetName
            Case Else
                If JctIndexFromTag(Item.ObjectTag) > 0 Then Name = JctObj(JctIndexFromTag(Item.ObjectTag)).NumberAndName(True, 1, False)
        End Select
        Return ConvertObjTypesEnumToString(Item.SourceObjectType) & ": " & Name
    End Function

    Private Function ParameterText(ByVal Item As ExcelExportItem) As String
        Select Case Item.ExportType
            Case ExcelExportManager.ExportTypeEnum.grdExportTypeOther
                Return CType(Item.ParameterID, ExcelExportManager.ExcelExportGeneralInformationEnum).ToString
            Case ExcelExportManager.ExportTypeEnum.grdExportTypeGraph
                Return Item.GraphListName
        End Select
        ' This matches the "All" entry that ShowParameters puts at combo index 0.
        If Item.ParameterID = ExcelExportManager.ALL_VALUE Then Return "All"
        ' Returns the name of the first parameter with this ID, or Nothing. In that case IndexOf
        ' in ShowParameters yields -1 and Math.Max selects "All".
        Return ExcelExportMgr.GetParameterList(Item.SourceObjectType).Where(Function(p) p.Item1 = Item.ParameterID).Select(Function(p) p.Item2).FirstOrDefault
    End Function

    ''' <summary>
    ''' Offers the parameters of the selected item's object kind; general and graph items have none.
    ''' </summary>
    Private Sub ShowParameters()
        CMB_Parameter.Items.Clear()
        Dim Item As ExcelExportItem = SelectedItem()
        ' Enabling depends on the per-object export kinds having enum values no greater than
        ' grdExportTypeTable. Items with no selection stay disabled.
        CMB_Parameter.Enabled = Item IsNot Nothing AndAlso Item.ExportType <= ExcelExportManager.ExportTypeEnum.grdExportTypeTable
        If Not CMB_Parameter.Enabled Then Return
        CMB_Parameter.Items.Add("All")
        CMB_Parameter.Items.AddRange(ExcelExportMgr.GetParameterList(Item.SourceObjectType).Select(Function(p) p.Item2).ToArray)
        CMB_Parameter.SelectedIndex = Math.Max(CMB_Parameter.Items.IndexOf(ParameterText(Item)), 0)
    End Sub

    Private Function SelectedItem() As ExcelExportItem
        If GRD_ExportItems.CurrentRow Is Nothing Then Return Nothing
        Return CType(GRD_ExportItems.CurrentRow.Tag, ExcelExportItem)
    End Function

    Private Sub GRD_ExportItems_SelectionChanged(sender As Object, e As EventArgs) Handles GRD_ExportItems.SelectionChanged
        If Not Filling Then ShowParameters()
    End Sub

    ''' <summary>
    ''' A parameter exports one column, "All" every parameter; the item keeps whether it is for one
    ''' object or all.
    ''' </summary>
    Private Sub CMB_Parameter_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CMB_Parameter.SelectionChangeCommitted
        Dim Item As ExcelExportItem = SelectedItem()
        ' The item's scope (every object versus one) is kept while the parameter choice switches
        ' the kind. All objects with "All" gives Table, and with one parameter gives Column. One
        ' object with "All" gives Row, and with one parameter gives SingleValue.
        Dim AllObjects As Boolean = Item.ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeColumn OrElse Item.ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeTable
        If CMB_Parameter.SelectedIndex = 0 Then
            Item.ParameterID = ExcelExportManager.ALL_VALUE
            Item.Units = ExcelExportManager.ALL_STRING
            Item.ExportType = If(AllObjects, ExcelExportManager.ExportTypeEnum.grdExportTypeTable, ExcelExportManager.ExportTypeEnum.grdExportTypeRow)
        Else
            ' One is subtracted because "All" holds index 0. This relies on the list being in the
            ' same order ShowParameters used to fill the combo.
            Dim Parameter As Tuple(Of Integer, String, String) = ExcelExportMgr.GetParameterList(Item.SourceObjectType)(CMB_Parameter.SelectedIndex - 1)
            Item.ParameterID = Parameter.Item1
            Item.Units = Parameter.Item3
            Item.ExportType = If(AllObjects, ExcelExportManager.ExportTypeEnum.grdExportTypeColumn, ExcelExportManager.ExportTypeEnum.grdExportTypeSingleValue)
        End If
        ' The unit family is recomputed from the new units string, which is ALL_STRING in the
        ' "All" case.
        Item.UnitFamily = GetUnitFamilyIndexFromUnitName(Item.Units)
        ShowItem(GRD_ExportItems.CurrentRow)
    End Sub

    Private Sub GRD_ExportItems_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles GRD_ExportItems.CurrentCellDirtyStateChanged
        ' A checkbox click is committed at once, so CellValueChanged updates the item immediately
        ' rather than when the cell is left.
        If TypeOf GRD_ExportItems.CurrentCell Is DataGridViewCheckBoxCell Then GRD_ExportItems.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub GRD_ExportItems_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GRD_ExportItems.CellValueChanged
        ' A row index below 0 is the header row.
        If Filling OrElse e.RowIndex < 0 Then Return
        Dim Row As DataGridViewRow = GRD_ExportItems.Rows(e.RowIndex)
        Dim Item As ExcelExportItem = CType(Row.Tag, ExcelExportItem)
        Dim Value As Object = Row.Cells(e.ColumnIndex).Value
        ' Columns not listed here, such as end cell, object and parameter, change no field.
        ' ShowItem below rewrites the row from the item, undoing such edits.
        Select Case e.ColumnIndex
            Case COL_Apply.Index : Item.ApplyToExport = CBool(Value)
            Case COL_Sheet.Index : Item.SheetName = CStr(Value)
            Case COL_StartCell.Index : Item.StartCell = CStr(Value)
            Case COL_Units.Index
                Item.Units = CStr(Value)
                Item.UnitFamily = GetUnitFamilyIndexFromUnitName(Item.Units)
            Case COL_Header.Index : Item.ExcelHeader = CBool(Value)
            Case COL_ShowUnits.Index : Item.ExcelUnits = CBool(Value)
            Case COL_Comments.Index : Item.ExcelComments = CBool(Value)
        End Select
        ShowItem(Row)
    End Sub

    Private Sub BTN_AddGeneral_Click(sender As Object, e As EventArgs) Handles BTN_AddGeneral.Click
        ' ParameterID holds the combo index of the general-information entry.
        AddItem(New ExcelExportItem With {.ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeOther, .ParameterID = CMB_GeneralItem.SelectedIndex, .Units = ExcelExportManager.NONE_STRING})
        FillGrid()
    End Sub

    Private Sub BTN_AddGraph_Click(sender As Object, e As EventArgs) Handles BTN_AddGraph.Click
        AddItem(New ExcelExportItem With {.ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeGraph, .SourceObjectType = objtypesEnum.objtypePFAGraph, .GraphListName = CMB_Graph.Text, .Units = ExcelExportManager.NONE_STRING})
        FillGrid()
    End Sub

    Private Sub BTN_Delete_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click
        For Each Row As DataGridViewRow In GRD_ExportItems.SelectedRows
            ' Tag holds the very item object, so Remove finds it by reference.
            Items.Remove(CType(Row.Tag, ExcelExportItem))
        Next
        ' After a delete, no row is selected once FillGrid runs.
        SelectedIDs.Clear()
        FillGrid()
    End Sub

    Private Sub BTN_Browse_Click(sender As Object, e As EventArgs) Handles BTN_Browse.Click
        Using Dialog As New OpenFileDialog With {.Title = "Workbook File", .FileName = TXT_WorkbookPath.Text}
            If Dialog.ShowDialog(Me) = DialogResult.OK Then
                TXT_WorkbookPath.Text = Dialog.FileName
                ' Choosing a file also switches to the existing-workbook option.
                OPT_WorkbookFile.Checked = True
            End If
        End Using
    End Sub

    Private Sub BTN_Export_Click(sender As Object, e As EventArgs) Handles BTN_Export.Click
        ' EndEdit commits a cell still being edited, so CellValueChanged updates its item before
        ' the save.
        GRD_ExportItems.EndEdit()
        SaveExportItems()
        ' StartExport is called after SaveExportItems, once the manager holds the current items
        ' and workbook settings.
        ExcelExportMgr.StartExport(Me)
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        GRD_ExportItems.EndEdit()
        SaveExportItems()
        ' Setting DialogResult closes a form shown modally.
        DialogResult = DialogResult.OK
    End Sub

End Class
