''' <summary>
''' One row of the Excel Export Manager: what to export and where in the workbook it goes.
''' </summary>
Friend Class ExcelExportItem

    ''' <summary>
    ''' The names the max/min export gives ExportType; the values are those of
    ''' ExcelExportManager.ExportTypeEnum.
    ''' </summary>
    Friend Enum ExportTypeEnum
        CheckBoxTransientPipe = ExcelExportManager.ExportTypeEnum.grdExportTypeSingleValue
        FormTotal = ExcelExportManager.ExportTypeEnum.grdExportTypeColumn
        SingleObject = ExcelExportManager.ExportTypeEnum.grdExportTypeRow
        TotalComponent = ExcelExportManager.ExportTypeEnum.grdExportTypeTable
    End Enum

    Friend ExportItemID As Integer
    Friend ApplyToExport As Boolean = True
    Friend ExportType As ExcelExportManager.ExportTypeEnum
    Friend SourceObjectType As objtypesEnum
    Friend ObjectTag As Integer
    Friend ParameterID As Integer
    Friend UnitFamily As Integer
    Friend Units As String = ""
    Friend GraphListName As String = ""
    Friend SheetName As String = ""
    Friend StartCell As String = "A1"
    Friend ExcelHeader As Boolean = True
    Friend ExcelUnits As Boolean = True
    Friend ExcelComments As Boolean

    Friend Function Copy() As ExcelExportItem
        Return CType(MemberwiseClone(), ExcelExportItem)
    End Function

    ''' <summary>
    ''' The last cell the item fills: its start cell moved by its header and units rows, a label
    ''' column and a column per parameter (six for a max/min summary), and a row per object, time
    ''' step, station or general output line; a graph's points are known only when it is drawn.
    ''' "" when the start cell is no cell.
    ''' </summary>
    Friend ReadOnly Property EndCell As String
        Get
            Dim Row, Col As Integer
            ConvertExcelCellReferenceToRC(StartCell, Row, Col, "")
            If Row = 0 OrElse Col = 0 Then Return ""
            Dim AllObjects As Boolean = ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeColumn OrElse ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeTable
            Dim NumRows As Integer = 1, NumCols As Integer = 2
            Select Case True
                Case ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeOther
                    If ParameterID = ExcelExportManager.ExcelExportGeneralInformationEnum.AllGeneralAreaInformation Then NumRows = FORMOutput.LST_GeneralOutput.Items.Count
                    NumCols = 1
                Case ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeGraph
                Case SourceObjectType = objtypesEnum.objtypePipeTransient, SourceObjectType = objtypesEnum.objtypeJctTransient
                    NumRows = TransientControl.TotalTimeSteps
                Case SourceObjectType = objtypesEnum.objtypePipeInternal
                    NumRows = PipeObj.Skip(1).Where(Function(p) p.Tag = ObjectTag).Select(Function(p) p.NSections + 1).FirstOrDefault
                Case SourceObjectType = objtypesEnum.objtypePipeTransientMaxMin
                    If AllObjects Then NumRows = MaxPipeIndex
                    NumCols = 7
                Case AllObjects
                    NumRows = GetSortedTagIndexList(SourceObjectType).Count
            End Select
            If ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeRow OrElse ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeTable Then
                NumCols = 1 + ExcelExportMgr.GetParameterList(SourceObjectType).Count * If(SourceObjectType = objtypesEnum.objtypePipeTransientMaxMin, 6, 1)
            End If
            Dim HeaderRows As Integer = If(ExcelHeader, 1, 0) + If(ExcelUnits AndAlso ExportType <> ExcelExportManager.ExportTypeEnum.grdExportTypeGraph, 1, 0)
            If ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeOther Then HeaderRows = 0
            Return BuildExcelA1String(Row + Math.Max(NumRows, 1) - 1 + HeaderRows, Col + NumCols - 1)
        End Get
    End Property

End Class
