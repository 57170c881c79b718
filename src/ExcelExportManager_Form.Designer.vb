<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ExcelExportManager_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.GRD_ExportItems = New System.Windows.Forms.DataGridView()
        Me.LBL_Parameter = New System.Windows.Forms.Label()
        Me.CMB_Parameter = New System.Windows.Forms.ComboBox()
        Me.CMB_GeneralItem = New System.Windows.Forms.ComboBox()
        Me.BTN_AddGeneral = New System.Windows.Forms.Button()
        Me.CMB_Graph = New System.Windows.Forms.ComboBox()
        Me.BTN_AddGraph = New System.Windows.Forms.Button()
        Me.BTN_Delete = New System.Windows.Forms.Button()
        Me.FRM_Workbook = New System.Windows.Forms.GroupBox()
        Me.OPT_NewWorkbook = New System.Windows.Forms.RadioButton()
        Me.OPT_WorkbookFile = New System.Windows.Forms.RadioButton()
        Me.TXT_WorkbookPath = New System.Windows.Forms.TextBox()
        Me.BTN_Browse = New System.Windows.Forms.Button()
        Me.CHK_ClearSheetData = New System.Windows.Forms.CheckBox()
        Me.BTN_Export = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.COL_Apply = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Sheet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StartCell = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EndCell = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Object = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Parameter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Units = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Header = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_ShowUnits = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Comments = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.FRM_Workbook.SuspendLayout()
        Me.SuspendLayout()
        '
        'GRD_ExportItems
        '
        Me.GRD_ExportItems.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GRD_ExportItems.AllowUserToAddRows = False
        Me.GRD_ExportItems.AllowUserToDeleteRows = False
        Me.GRD_ExportItems.RowHeadersVisible = False
        Me.GRD_ExportItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GRD_ExportItems.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Apply, Me.COL_Sheet, Me.COL_StartCell, Me.COL_EndCell, Me.COL_Object, Me.COL_Parameter, Me.COL_Units, Me.COL_Header, Me.COL_ShowUnits, Me.COL_Comments})
        Me.GRD_ExportItems.Location = New System.Drawing.Point(12, 12)
        Me.GRD_ExportItems.Size = New System.Drawing.Size(876, 300)
        Me.GRD_ExportItems.Name = "GRD_ExportItems"
        '
        'COL_Apply
        '
        Me.COL_Apply.HeaderText = "Apply"
        Me.COL_Apply.Width = 45
        Me.COL_Apply.Name = "COL_Apply"
        '
        'COL_Sheet
        '
        Me.COL_Sheet.HeaderText = "Sheet"
        Me.COL_Sheet.Width = 110
        Me.COL_Sheet.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Sheet.Name = "COL_Sheet"
        '
        'COL_StartCell
        '
        Me.COL_StartCell.HeaderText = "Start Cell"
        Me.COL_StartCell.Width = 65
        Me.COL_StartCell.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_StartCell.Name = "COL_StartCell"
        '
        'COL_EndCell
        '
        Me.COL_EndCell.HeaderText = "End Cell"
        Me.COL_EndCell.Width = 65
        Me.COL_EndCell.ReadOnly = True
        Me.COL_EndCell.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_EndCell.Name = "COL_EndCell"
        '
        'COL_Object
        '
        Me.COL_Object.HeaderText = "Object"
        Me.COL_Object.Width = 170
        Me.COL_Object.ReadOnly = True
        Me.COL_Object.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Object.Name = "COL_Object"
        '
        'COL_Parameter
        '
        Me.COL_Parameter.HeaderText = "Parameter"
        Me.COL_Parameter.Width = 150
        Me.COL_Parameter.ReadOnly = True
        Me.COL_Parameter.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Parameter.Name = "COL_Parameter"
        '
        'COL_Units
        '
        Me.COL_Units.HeaderText = "Units"
        Me.COL_Units.Width = 70
        Me.COL_Units.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Units.Name = "COL_Units"
        '
        'COL_Header
        '
        Me.COL_Header.HeaderText = "Header"
        Me.COL_Header.Width = 55
        Me.COL_Header.Name = "COL_Header"
        '
        'COL_ShowUnits
        '
        Me.COL_ShowUnits.HeaderText = "Units"
        Me.COL_ShowUnits.Width = 45
        Me.COL_ShowUnits.Name = "COL_ShowUnits"
        '
        'COL_Comments
        '
        Me.COL_Comments.HeaderText = "Comments"
        Me.COL_Comments.Width = 70
        Me.COL_Comments.Name = "COL_Comments"
        '
        'LBL_Parameter
        '
        Me.LBL_Parameter.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.LBL_Parameter.Location = New System.Drawing.Point(12, 324)
        Me.LBL_Parameter.Size = New System.Drawing.Size(170, 20)
        Me.LBL_Parameter.Text = "Parameter:"
        Me.LBL_Parameter.Name = "LBL_Parameter"
        '
        'CMB_Parameter
        '
        Me.CMB_Parameter.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.CMB_Parameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Parameter.Location = New System.Drawing.Point(186, 321)
        Me.CMB_Parameter.Size = New System.Drawing.Size(220, 21)
        Me.CMB_Parameter.Name = "CMB_Parameter"
        '
        'CMB_GeneralItem
        '
        Me.CMB_GeneralItem.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.CMB_GeneralItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_GeneralItem.Location = New System.Drawing.Point(12, 354)
        Me.CMB_GeneralItem.Size = New System.Drawing.Size(170, 21)
        Me.CMB_GeneralItem.Name = "CMB_GeneralItem"
        '
        'BTN_AddGeneral
        '
        Me.BTN_AddGeneral.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.BTN_AddGeneral.Location = New System.Drawing.Point(186, 352)
        Me.BTN_AddGeneral.Size = New System.Drawing.Size(130, 25)
        Me.BTN_AddGeneral.Text = "Add General Item"
        Me.BTN_AddGeneral.Name = "BTN_AddGeneral"
        '
        'CMB_Graph
        '
        Me.CMB_Graph.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.CMB_Graph.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Graph.Location = New System.Drawing.Point(330, 354)
        Me.CMB_Graph.Size = New System.Drawing.Size(170, 21)
        Me.CMB_Graph.Name = "CMB_Graph"
        '
        'BTN_AddGraph
        '
        Me.BTN_AddGraph.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.BTN_AddGraph.Location = New System.Drawing.Point(504, 352)
        Me.BTN_AddGraph.Size = New System.Drawing.Size(100, 25)
        Me.BTN_AddGraph.Text = "Add Graph"
        Me.BTN_AddGraph.Name = "BTN_AddGraph"
        '
        'BTN_Delete
        '
        Me.BTN_Delete.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.BTN_Delete.Location = New System.Drawing.Point(618, 352)
        Me.BTN_Delete.Size = New System.Drawing.Size(100, 25)
        Me.BTN_Delete.Text = "Delete Item"
        Me.BTN_Delete.Name = "BTN_Delete"
        '
        'FRM_Workbook
        '
        Me.FRM_Workbook.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FRM_Workbook.Location = New System.Drawing.Point(12, 386)
        Me.FRM_Workbook.Size = New System.Drawing.Size(876, 78)
        Me.FRM_Workbook.Text = "Workbook"
        Me.FRM_Workbook.Name = "FRM_Workbook"
        Me.FRM_Workbook.Controls.Add(Me.OPT_NewWorkbook)
        Me.FRM_Workbook.Controls.Add(Me.OPT_WorkbookFile)
        Me.FRM_Workbook.Controls.Add(Me.TXT_WorkbookPath)
        Me.FRM_Workbook.Controls.Add(Me.BTN_Browse)
        '
        'OPT_NewWorkbook
        '
        Me.OPT_NewWorkbook.Location = New System.Drawing.Point(12, 20)
        Me.OPT_NewWorkbook.Size = New System.Drawing.Size(200, 22)
        Me.OPT_NewWorkbook.Text = "New workbook"
        Me.OPT_NewWorkbook.Name = "OPT_NewWorkbook"
        '
        'OPT_WorkbookFile
        '
        Me.OPT_WorkbookFile.Location = New System.Drawing.Point(12, 46)
        Me.OPT_WorkbookFile.Size = New System.Drawing.Size(120, 22)
        Me.OPT_WorkbookFile.Text = "Workbook file:"
        Me.OPT_WorkbookFile.Name = "OPT_WorkbookFile"
        '
        'TXT_WorkbookPath
        '
        Me.TXT_WorkbookPath.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TXT_WorkbookPath.Location = New System.Drawing.Point(136, 46)
        Me.TXT_WorkbookPath.Size = New System.Drawing.Size(640, 20)
        Me.TXT_WorkbookPath.Name = "TXT_WorkbookPath"
        '
        'BTN_Browse
        '
        Me.BTN_Browse.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTN_Browse.Location = New System.Drawing.Point(786, 44)
        Me.BTN_Browse.Size = New System.Drawing.Size(80, 25)
        Me.BTN_Browse.Text = "Browse..."
        Me.BTN_Browse.Name = "BTN_Browse"
        '
        'CHK_ClearSheetData
        '
        Me.CHK_ClearSheetData.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.CHK_ClearSheetData.Location = New System.Drawing.Point(12, 474)
        Me.CHK_ClearSheetData.Size = New System.Drawing.Size(400, 22)
        Me.CHK_ClearSheetData.Text = "Clear the data of each sheet before exporting to it"
        Me.CHK_ClearSheetData.Name = "CHK_ClearSheetData"
        '
        'BTN_Export
        '
        Me.BTN_Export.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTN_Export.Location = New System.Drawing.Point(642, 472)
        Me.BTN_Export.Size = New System.Drawing.Size(80, 25)
        Me.BTN_Export.Text = "Export"
        Me.BTN_Export.Name = "BTN_Export"
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.Location = New System.Drawing.Point(727, 472)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 25)
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.Name = "BTN_OK"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(812, 472)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.Name = "BTN_Cancel"
        '
        'ExcelExportManager_Form
        '
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(900, 508)
        Me.Controls.Add(Me.GRD_ExportItems)
        Me.Controls.Add(Me.LBL_Parameter)
        Me.Controls.Add(Me.CMB_Parameter)
        Me.Controls.Add(Me.CMB_GeneralItem)
        Me.Controls.Add(Me.BTN_AddGeneral)
        Me.Controls.Add(Me.CMB_Graph)
        Me.Controls.Add(Me.BTN_AddGraph)
        Me.Controls.Add(Me.BTN_Delete)
        Me.Controls.Add(Me.FRM_Workbook)
        Me.Controls.Add(Me.CHK_ClearSheetData)
        Me.Controls.Add(Me.BTN_Export)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Name = "ExcelExportManager_Form"
        Me.ShowInTaskbar = False
        Me.Text = "Excel Export Manager"
        Me.FRM_Workbook.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents GRD_ExportItems As System.Windows.Forms.DataGridView
    Friend WithEvents LBL_Parameter As System.Windows.Forms.Label
    Friend WithEvents CMB_Parameter As System.Windows.Forms.ComboBox
    Friend WithEvents CMB_GeneralItem As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_AddGeneral As System.Windows.Forms.Button
    Friend WithEvents CMB_Graph As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_AddGraph As System.Windows.Forms.Button
    Friend WithEvents BTN_Delete As System.Windows.Forms.Button
    Friend WithEvents FRM_Workbook As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_NewWorkbook As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_WorkbookFile As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_WorkbookPath As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Browse As System.Windows.Forms.Button
    Friend WithEvents CHK_ClearSheetData As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_Export As System.Windows.Forms.Button
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents COL_Apply As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_Sheet As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StartCell As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EndCell As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Object As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Parameter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Units As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Header As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_ShowUnits As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_Comments As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
