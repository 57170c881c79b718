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
    ''' <summary>
    ''' The station of a pipe transient item and the saved time step (0-based) of a pipe internal
    ''' item: those of the Output window's grid that the item came from.
    ''' </summary>
    Friend Station As Integer
    Friend TimeStep As Integer
    Friend SheetName As String = ""
    Friend StartCell As String = "A1"
    Friend ExcelHeader As Boolean = True
    Friend ExcelUnits As Boolean = True
    Friend ExcelComments As Boolean

    ''' <summary>
    ''' The station or time after the pipe's name, in the manager and the export's labels; the
    ''' step where the results file holds no such saved step.
    ''' </summary>
    Friend ReadOnly Property PlaceText As String
        Get
            Select Case SourceObjectType
                Case objtypesEnum.objtypePipeTransient : Return " Station " & Station
                Case objtypesEnum.objtypePipeInternal : Return If(TimeStep < TransOutFile.NumTimeSteps, " at " & FORMOutput.TimeText(TimeStep) & " " & TransientControl.TimeUnits, " at step " & TimeStep)
            End Select
            Return ""
        End Get
    End Property

    Friend Function Copy() As ExcelExportItem
        Return CType(MemberwiseClone(), ExcelExportItem)
    End Function

    ''' <summary>
    ''' The last cell the item fills: from its start cell, the label column (object names with
    ''' headers; times or stations always), a column per parameter (six for a max/min summary; a
    ''' single value has its header before it and its units after it), the header and units rows,
    ''' and a row per object, time step, station or general output line; a graph's points are
    ''' known only when it is drawn. "" when the start cell is no cell.
    ''' </summary>
    Friend ReadOnly Property EndCell As String
        Get
            Dim Row, Col As Integer
            ConvertExcelCellReferenceToRC(StartCell, Row, Col, "")
            If Row = 0 OrElse Col = 0 Then Return ""
            Dim AllObjects As Boolean = ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeColumn OrElse ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeTable
            Dim NumRows As Integer = 1, NumCols As Integer = 1
            Dim LabelCols As Integer = If(ExcelHeader, 1, 0)
            Dim HeaderRows As Integer = If(ExcelHeader, 1, 0) + If(ExcelUnits, 1, 0)
            Select Case True
                Case ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeOther
                    If ParameterID = ExcelExportManager.ExcelExportGeneralInformationEnum.AllGeneralAreaInformation Then NumRows = FORMOutput.LST_GeneralOutput.Items.Count
                    LabelCols = 0
                    HeaderRows = 0
                Case ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeGraph
                    NumCols = 2
                    LabelCols = 0
                    HeaderRows = If(ExcelHeader, 1, 0)
                Case SourceObjectType = objtypesEnum.objtypePipeTransient, SourceObjectType = objtypesEnum.objtypeJctTransient
                    NumRows = TransientControl.TotalTimeSteps
                    LabelCols = 1
                Case SourceObjectType = objtypesEnum.objtypePipeInternal
                    NumRows = PipeObj.Skip(1).Where(Function(p) p.Tag = ObjectTag).Select(Function(p) p.NSections + 1).FirstOrDefault
                    LabelCols = 1
                Case SourceObjectType = objtypesEnum.objtypePipeTransientMaxMin
                    If AllObjects Then NumRows = MaxPipeIndex
                    NumCols = 6
                Case ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeSingleValue
                    NumCols = 1 + If(ExcelUnits, 1, 0)
                    HeaderRows = 0
                Case AllObjects
                    NumRows = GetSortedTagIndexList(SourceObjectType).Count
            End Select
            If ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeRow OrElse ExportType = ExcelExportManager.ExportTypeEnum.grdExportTypeTable Then
                NumCols = ExcelExportMgr.GetParameterList(SourceObjectType).Count * If(SourceObjectType = objtypesEnum.objtypePipeTransientMaxMin, 6, 1)
            End If
            Return BuildExcelA1String(Row + Math.Max(NumRows, 1) - 1 + HeaderRows, Col + LabelCols + NumCols - 1)
        End Get
    End Property

End Class
