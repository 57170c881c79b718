' Writes a max/min summary table for pipes into an Excel worksheet, positioned at the export
' item's start cell. The export type decides which pipes and which output parameters to use,
' collected into a tag-sorted pipe list and three parallel parameter lists. The method then writes
' the parameter header row, the optional units row and the pipe name column. It then fills six
' columns per qualifying parameter: value, time and station for the max pass, then again for the
' min pass, reading each through FileIO_Mod. CheckForCellData runs before every cell write, and
' TransOutFile is closed once at the end.
Option Strict Off
Option Explicit On

Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices

Partial Friend Class ExcelExportManager

#Region "PROCESSING DATA, COMMENTS, HEADERS, AND UNITS-Pipe-Max and Min Items"

    ''' <summary>
    ''' Writes the max/min summary of one export item at its start cell. Pipe names run down the
    ''' first column and parameter headers across the first row, with an optional units row below
    ''' them. Then each shown pipe gets one row holding value, time and station for each max and min.
    ''' ExcelWorkbook must be set, because its name is passed to every overwrite check.
    ''' </summary>
    Private Sub ProcessExcelExportItemMaxMinSummary(ByRef ExcelWorksheet As Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)
        Dim ExportCol As Integer
        Dim ColIndex As Integer
        Dim TagSortedList As SortedList(Of Integer, Integer)
        Dim UnitsList As List(Of String), ParameterIDList As List(Of Integer)
        Dim UnitFamilyList As List(Of Integer)
        Dim PipeIndex As Integer
        Dim Pipe As PipeData, TagIndex As Integer
        Dim Comment As String, Col_Save As Integer
        Dim PipeTag As Integer
        Dim ThirdRowHeader As String, TimeUnits As String
        Dim ExtraHeader As String
        Dim LocationFactor_NoExcel As Single, IsTotalPress As Boolean
        Dim SaveCol As Integer, MaxMinSelection As GlobalDeclarations.MaxMinEnum
        Dim IsMaxPctPass As Boolean, LoopMaxMin As Integer
        Dim TagCount As Integer
        Dim Units As String
        Dim MinValue As Single, MaxValue As Single, ParameterUnits As String, MaxMinStation As Integer
        Dim RawMaxMinValueArray() As Double, CellValue As String, StationValues() As Long, LogicalRow As Integer
        Dim TimeValues() As Double
        Dim UnitFamilyIndex As Integer, NumExtraMaxMin As Integer, k As Integer
        Dim MaxMinHeader As String, MaxMinComment As String
        Dim LoopItemNum As Integer, ColOffset As Integer


        ' ParameterIDList, UnitFamilyList and UnitsList are parallel, so index k names one
        ' parameter in all three. TagSortedList maps pipe tag to pipe index, and iterating its
        ' Values yields pipe indexes in ascending tag order.
        TagSortedList = New SortedList(Of Integer, Integer)
        ParameterIDList = New List(Of Integer)
        UnitFamilyList = New List(Of Integer)
        UnitsList = New List(Of String)

        NumExtraMaxMin = 1
        ExportCol = 0

        'Get the list of sort tags and pipe indexes to use for output
        Select Case ExportItem.ExportType
            ' A check box item gives one pipe and one parameter. FormTotal gives every pipe of the
            ' source type with one parameter. SingleObject gives one pipe with every output
            ' parameter of the type. TotalComponent gives every pipe with every output parameter.
            ' Any other export type leaves all lists empty, so nothing is written, but the file
            ' close at the end still runs.
            Case CodeBase.ExcelExportItem.ExportTypeEnum.CheckBoxTransientPipe
                TagIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                TagSortedList.Add(ExportItem.ObjectTag, TagIndex)
                ParameterIDList.Add(ExportItem.ParameterID)
                UnitFamilyList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)

            Case CodeBase.ExcelExportItem.ExportTypeEnum.FormTotal
                TagSortedList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                ParameterIDList.Add(ExportItem.ParameterID)
                UnitFamilyList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)

            Case CodeBase.ExcelExportItem.ExportTypeEnum.SingleObject
                TagIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                TagSortedList.Add(ExportItem.ObjectTag, TagIndex)
                FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ParameterIDList, UnitFamilyList, UnitsList, 0)

            Case CodeBase.ExcelExportItem.ExportTypeEnum.TotalComponent
                TagSortedList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ParameterIDList, UnitFamilyList, UnitsList, 0)
        End Select


        'Process the Header Lines
        '******************************************
        Dim Line1RowOffset As Integer
        Dim Line1ColumnOffset As Integer
        Dim UnitsRowOffset As Integer
        Dim UnitsColumnOffset As Integer
        Dim StartCellRow As Integer
        Dim StartCellColumn As Integer
        Dim StartCellColLetter As String

        MaxMinHeader = ""
        Line1RowOffset = 0
        Line1ColumnOffset = 0
        ThirdRowHeader = ""
        UnitsRowOffset = 0
        UnitsColumnOffset = 0
        ExtraHeader = ""

        ' Fills StartCellRow and StartCellColumn from the item's start cell reference. Every cell
        ' below is an offset from these two values.
        CommonStrings.ConvertExcelCellReferenceToRC(ExportItem.StartCell, StartCellRow, StartCellColumn, StartCellColLetter)

        ' With headers on, the parameter header row takes the start row and the pipe name column
        ' takes the start column, so data shifts down one row and right one column.
        If ExportItem.ExcelHeader Then 'Printing headers
            Line1RowOffset = 1
            Line1ColumnOffset = 1
        End If
        ' With units on, one more row sits under the header row. Worked example with both on and
        ' the start cell at row 5, column 2: parameter headers go in row 5 from column 3, units in
        ' row 6, pipe names in column 2 from row 7, and data from row 7, column 3.
        ' UnitsColumnOffset stays 0.
        If ExportItem.ExcelUnits Then
            UnitsRowOffset = 1
            UnitsColumnOffset = 0
        End If

        If ExportItem.ExcelHeader Then 'Printing headers
            ColIndex = 0
            For Each TagIndex In TagSortedList.Values
                Pipe = PipeObj(TagIndex)
                ' Hidden pipes are skipped without using a row, so ColIndex counts shown pipes
                ' only. This keeps each name on the same row as the data row that LogicalRow gives
                ' that pipe later.
                If Pipe.ShowInOutput = 0 Then Continue For

                Comment = Pipe.NumberAndName(True, 1, False)

                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartCellRow + Line1RowOffset + UnitsRowOffset + ColIndex, StartCellColumn)

                ' Pipe names run down the start column, one row per shown pipe in tag order, level
                ' with that pipe's data row.
                ExcelWorksheet.Cells.Item(StartCellRow + Line1RowOffset + UnitsRowOffset + ColIndex, StartCellColumn).Value2 = Comment
                ColIndex += 1
            Next TagIndex

            'Process the parameters one line of data at a time
            ColIndex = 0

            ' Here IsTotalPress only records whether the parameter gets columns: max/min
            ' parameters qualify, and SSL-only ones qualify just in settling slurry mode. The data
            ' section reuses the variable with a different meaning.
            For k = 0 To ParameterIDList.Count - 1
                IsTotalPress = False
                If IsPipeParamMaxMin(ParameterIDList.Item(k)) Then
                    If IsPipeTransParamSSLOnly(ParameterIDList.Item(k)) Then
                        If IsSettlingSlurryMode() Then
                            IsTotalPress = True
                        Else
                            IsTotalPress = False
                        End If
                    Else
                        IsTotalPress = True
                    End If
                Else
                    IsTotalPress = False
                End If
                If IsTotalPress Then

                    ' Each qualifying parameter takes six header cells, Max then Min, each split
                    ' into value, time and station. This matches the six data columns written per
                    ' parameter below.
                    For LoopMaxMin = 1 To 2 'Max, Min

                        MaxMinHeader = ""
                        ThirdRowHeader = ""
                        If LoopMaxMin = 1 Then
                            MaxMinHeader = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")

                        ElseIf LoopMaxMin = 2 Then
                            MaxMinHeader = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                            ' The percent parameter's second block is labelled "Max. Pct." rather
                            ' than "Min.", because its data pass re-reads the maximum.
                            If ParameterIDList.Item(k) = OutputParamsEnum.paramPipeMaxMinPercent Then
                                MaxMinHeader = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                            End If
                        End If

                        For LoopItemNum = 1 To 3 'Value, Time, Station
                            If LoopItemNum = 1 Then
                                ThirdRowHeader = ""
                            ElseIf LoopItemNum = 2 Then
                                ThirdRowHeader = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                            ElseIf LoopItemNum = 3 Then
                                ThirdRowHeader = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Station", "", "", "", "", "", "")
                            End If
                            ' The header is built as max/min label, then parameter name, then item
                            ' label. For example, "Max." plus a parameter name plus "Time" gives a
                            ' time column header, while the value column has no item label.
                            ExtraHeader = MaxMinHeader & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList.Item(k))
                            If ThirdRowHeader <> "" Then
                                ExtraHeader = ExtraHeader & " " & ThirdRowHeader
                            End If

                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartCellRow, StartCellColumn + Line1ColumnOffset + ColIndex)
                            ExcelWorksheet.Cells.Item(StartCellRow, StartCellColumn + Line1ColumnOffset + ColIndex).Value2 = ExtraHeader
                            ColIndex += 1
                        Next
                    Next
                End If
            Next k

        End If

        'Process the Units Labels
        '******************************************
        If ExportItem.ExcelUnits Then
            ColIndex = 0

            For k = 0 To ParameterIDList.Count - 1
                ' This is the same qualifying test as in the header loop, so the units columns
                ' line up with the header columns.
                If IsPipeParamMaxMin(ParameterIDList.Item(k)) AndAlso (Not IsPipeTransParamSSLOnly(ParameterIDList.Item(k)) OrElse IsSettlingSlurryMode()) Then
                    Units = UnitsList.Item(k)

                    ' Parameters with these unit names write no labels but still step over their
                    ' six columns.
                    If Units = "None" OrElse Units = "N/A" OrElse Units = "ALL" Then
                        ColIndex += 6
                        Continue For 'goes on to the next param in line
                    End If

                    ' The parameter units go over the value column and the time units over the
                    ' time column. The station column gets no label, hence the step of 3. The
                    ' percent parameter only labels its first block but steps over both.
                    For ColOffset = 1 To 2 'Max/Min value and time columns
                        If ColOffset = 2 AndAlso ParameterIDList.Item(k) = OutputParamsEnum.paramPipeMaxMinPercent Then
                            ColIndex += 3
                            Exit For
                        End If
                        CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, StartCellRow + Line1RowOffset, StartCellColumn + Line1ColumnOffset + ColIndex)

                        ExcelWorksheet.Cells.Item(StartCellRow + Line1RowOffset, StartCellColumn + Line1ColumnOffset + ColIndex).Value2 = UnitsList.Item(k)
                        ' The time units go one column right of the parameter units, in the time
                        ' column of the same block.
                        ExcelWorksheet.Cells.Item(StartCellRow + Line1RowOffset, StartCellColumn + Line1ColumnOffset + ColIndex + 1).Value2 = ComponentData.TransientControl.TimeUnits

                        ColIndex += 3 'make sure to increment so different units are correct
                    Next
                End If
            Next k
        End If


        'Process the Data Table
        '******************************************

        TagCount = TagSortedList.Count

        ' Each array gets TagCount + 1 slots. Slot 0 is left unused and values fill from slot 1,
        ' so the LogicalRow numbering used by the writing loop indexes them directly.
        ReDim RawMaxMinValueArray(TagCount)
        ReDim TimeValues(TagCount)
        ReDim StationValues(TagCount)

        ParameterUnits = "None" : IsTotalPress = False : TimeUnits = ComponentData.TransientControl.TimeUnits
        UnitFamilyIndex = 0
        LocationFactor_NoExcel = Single.NaN : SaveCol = 0

        ' The parameter filter matches the header and units sections, so the data blocks fall
        ' under their headers.
        For k = 0 To ParameterIDList.Count - 1
            If IsPipeParamMaxMin(ParameterIDList.Item(k)) AndAlso (Not IsPipeTransParamSSLOnly(ParameterIDList.Item(k)) OrElse IsSettlingSlurryMode()) Then
                Select Case ParameterIDList.Item(k)
                    ' Only these three pressure parameters get the scientific format when their
                    ' values are written.
                    Case OutputParamsEnum.paramPipeTransMinMaxPressSSLTot, _
                         OutputParamsEnum.paramPipeTransMinMaxPressSSLMV, _
                         OutputParamsEnum.paramPipeTransMinMaxPressSSLIGV
                        IsTotalPress = True
                    Case Else
                        IsTotalPress = False
                End Select

                ParameterUnits = UnitsList.Item(k)  'grabbing the units label from each index and storing in the param units
                ' LocationFactor_NoExcel is worked out once per parameter from the parameter
                ' units. It is passed to each read, rounded by CInt, and later scales values
                ' unless it is 1 or not positive.
                If CommonStrings.UnitsExist(ParameterUnits) Then
                    UnitFamilyIndex = GetUnitFamilyIndexFromUnitName(ParameterUnits)

                    ' Unit family 6 goes through the pressure helpers. It gets a real factor only
                    ' when both the family base unit and the parameter units are absolute;
                    ' otherwise it gets -1, so the values are not scaled.
                    If UnitFamilyIndex = 6 Then
                        If IsPressAbsolute(UnitFamily(UnitFamilyIndex).BaseUnit) And IsPressAbsolute(ParameterUnits) Then
                            LocationFactor_NoExcel = ConvertPressure(1.0F, UnitFamily(UnitFamilyIndex).BaseUnit, ParameterUnits, -1.0F)
                        Else
                            LocationFactor_NoExcel = -1.0F
                        End If
                    ElseIf UnitFamilyIndex = 7 Then
                        LocationFactor_NoExcel = -1.0F
                    ElseIf ParameterIDList.Item(k) = OutputParamsEnum.paramPipeGrade Then
                        LocationFactor_NoExcel = Convert_From_FtPerFt(ParameterUnits)
                    Else
                        ' For other families, the factor converts from the family base unit to the
                        ' chosen units.
                        LocationFactor_NoExcel = GetConversionFactor(UnitFamilyIndex, UnitFamily(UnitFamilyIndex).BaseUnit, ParameterUnits)
                    End If
                Else
                    ' With no units label the factor is 1, and values are written as read.
                    LocationFactor_NoExcel = 1.0F
                End If

                'Begin to loop through max/min variables

                IsMaxPctPass = False
                For LoopMaxMin = 1 To 2 'Max, Min

                    If LoopMaxMin = 1 Then
                        MaxMinSelection = GlobalDeclarations.MaxMinEnum.MaxFlag
                    Else
                        MaxMinSelection = GlobalDeclarations.MaxMinEnum.MinFlag
                    End If

                    IsMaxPctPass = False
                    If ParameterIDList.Item(k) = OutputParamsEnum.paramPipeMaxMinPercent And LoopMaxMin = 2 Then 'checks Max/Min Solids and makes corrections if necessary
                        IsMaxPctPass = True
                        ' The percent parameter never reads minimum data. Its second pass re-reads
                        ' the maximum, is flagged IsMaxPctPass, and is labelled "Max. Pct." in the
                        ' headers and comments.
                        MaxMinSelection = GlobalDeclarations.MaxMinEnum.MaxFlag 'moved the MaxFlag here so min % is calculated properly
                    End If

                    ' ColIndex restarts for each max/min pass. It is incremented before use, so
                    ' the first shown pipe lands in slot 1.
                    ColIndex = 0
                    For Each PipeIndex In TagSortedList.Values

                        Pipe = PipeObj(PipeIndex)

                        ' Hidden pipes read nothing and take no slot, so slots 1 to N hold the N
                        ' shown pipes in tag order.
                        If Pipe.ShowInOutput <> 0 Then
                            ColIndex += 1

                            ' After this call MaxMinStation holds the station of the extreme, which
                            ' fills the Station column; the Time column comes from
                            ' GetMaxMinSummaryExcelTime instead. CInt rounds the factor to a whole
                            ' number before it is passed to the read.
                            RawMaxMinValueArray(ColIndex) = FileIO_Mod.GetMaxMinSummaryExcelValues(NumExtraMaxMin, CInt(LocationFactor_NoExcel), ParameterIDList.Item(k), PipeIndex, MaxMinStation, MaxMinSelection, ParameterUnits)
                            StationValues(ColIndex) = MaxMinStation
                            TimeValues(ColIndex) = FileIO_Mod.GetMaxMinSummaryExcelTime(NumExtraMaxMin, ParameterIDList.Item(k), PipeIndex, MaxMinStation, MaxMinSelection)

                            If IsMaxPctPass Then 'max/min percent of solids
                                ' The percent pass divides the raw value by length times area over
                                ' NSections, then multiplies by 100. Worked example: length 1000,
                                ' area 2 and 10 sections give a divisor of 200, so a raw 50
                                ' becomes 25. At station 0 or 10 it is then doubled to 50. Setting
                                ' the factor to 1 stops the scaling step below, and the factor
                                ' stays 1 until the next parameter recomputes it.
                                RawMaxMinValueArray(ColIndex) = RawMaxMinValueArray(ColIndex) / (Pipe.LengthTotalFeet * Pipe.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) / Pipe.NSections) * 100
                                LocationFactor_NoExcel = 1.0F
                                'This mess handles the doubling for max and min when solids
                                'fall out of suspension for solids transport or settling self cleaning
                                If MaxMinStation = 0 Or MaxMinStation = Pipe.NSections Then
                                    RawMaxMinValueArray(ColIndex) = RawMaxMinValueArray(ColIndex) * 2
                                End If
                            End If

                            ' A factor of 1 leaves the value as it is, a positive factor scales
                            ' it, and 0, -1 or NaN leave it unscaled.
                            If LocationFactor_NoExcel = 1.0F Then
                            ElseIf LocationFactor_NoExcel > 0.0F Then
                                RawMaxMinValueArray(ColIndex) = LocationFactor_NoExcel * RawMaxMinValueArray(ColIndex)
                            End If

                            If ParameterIDList.Item(k) = OutputParamsEnum.paramPipeMaxMinPercent And MaxMinSelection = GlobalDeclarations.MaxMinEnum.MinFlag Then
                                RawMaxMinValueArray(ColIndex) = RawMaxMinValueArray(ColIndex) / (Pipe.LengthTotalFeet * Pipe.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) * 100
                            End If
                        End If
                        Pipe = Nothing
                    Next PipeIndex

                    ' The min and max absolute values across the array set the shared number
                    ' format, so every pipe in one column is formatted alike.
                    CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(RawMaxMinValueArray, RawMaxMinValueArray.Length - 1, MinValue, MaxValue)

                    ' Col_Save carries the next free data column across passes and parameters.
                    ' Each pipe writes three cells from SaveCol, then rewinds by 3 so the next
                    ' pipe's row uses the same columns. Example: the first parameter's max block
                    ' uses columns 0 to 2, its min block 3 to 5, and the next parameter starts at
                    ' 6.
                    LogicalRow = 1
                    SaveCol = Col_Save

                    ' PipeTag takes pipe indexes from the list values, the same order and set of
                    ' shown pipes as the read loop, so LogicalRow matches the slot that pipe
                    ' filled.
                    For Each PipeTag In TagSortedList.Values
                        If PipeObj(PipeTag).ShowInOutput = 0 Then Continue For

                        For LoopItemNum = 1 To 3 'Value, Time, Station
                            Dim FormatString As String = ""
                            CellValue = ""
                            If LoopItemNum = 1 Then
                                If IsTotalPress Then
                                    'don't use conventional number formatting.  Make a format string for the Mantissa and Exponent
                                    FormatString = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
                                    CellValue = Format(RawMaxMinValueArray(LogicalRow), FormatString)
                                Else
                                    CellValue = CommonNumbers.FormattedNumber(RawMaxMinValueArray(LogicalRow), MinValue, MaxValue, ComponentData.OutputData.Digits)
                                End If
                            ElseIf LoopItemNum = 2 Then
                                ' Time is formatted with its own value as both min and max, so
                                ' each time is formatted alone.
                                CellValue = CommonNumbers.FormattedNumber(TimeValues(LogicalRow), TimeValues(LogicalRow), TimeValues(LogicalRow), ComponentData.OutputData.Digits)
                            ElseIf LoopItemNum = 3 Then
                                ' The station number, a Long, is turned into text for the cell by
                                ' implicit conversion.
                                CellValue = StationValues(LogicalRow)
                            End If

                            ' The cell position uses the same row and column sums as the write on
                            ' the next line.
                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, StartCellRow + Line1RowOffset + UnitsRowOffset + LogicalRow - 1, StartCellColumn + Line1ColumnOffset + UnitsColumnOffset + SaveCol)

                            ExcelWorksheet.Cells.Item(StartCellRow + Line1RowOffset + UnitsRowOffset + LogicalRow - 1, StartCellColumn + Line1ColumnOffset + UnitsColumnOffset + SaveCol).Value2 = CellValue

                            ' Each cell comment starts with the pipe name, then the same max/min
                            ' label as the header, including "Max. Pct." on the percent's second
                            ' pass, then the parameter name.
                            If ExportItem.ExcelComments Then 'comments
                                Pipe = PipeObj(PipeTag)

                                Comment = Pipe.NumberAndName(True, 1, False)
                                If LoopMaxMin = 1 Then
                                    MaxMinComment = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                                ElseIf LoopMaxMin = 2 Then
                                    MaxMinComment = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                                    If ParameterIDList.Item(k) = OutputParamsEnum.paramPipeMaxMinPercent Then
                                        MaxMinComment = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                                    End If
                                End If
                                Comment = Comment & " " & MaxMinComment & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList.Item(k))

                                If LoopItemNum = 1 Then
                                    ' Value comments carry the parameter units, time comments add
                                    ' "Time" and the time units, and station comments add
                                    ' "Station" with an empty units string.
                                    ProcessComments(ExcelWorksheet, ExportItemRow, StartCellRow + Line1RowOffset + UnitsRowOffset + LogicalRow - 1, StartCellColumn + Line1ColumnOffset + UnitsColumnOffset + SaveCol, Comment, UnitsList.Item(k))
                                ElseIf LoopItemNum = 2 Then
                                    Comment = Comment & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                                    ProcessComments(ExcelWorksheet, ExportItemRow, StartCellRow + Line1RowOffset + UnitsRowOffset + LogicalRow - 1, StartCellColumn + Line1ColumnOffset + UnitsColumnOffset + SaveCol, Comment, ComponentData.TransientControl.TimeUnits)
                                ElseIf LoopItemNum = 3 Then
                                    Comment = Comment & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Station", "", "", "", "", "", "")
                                    ProcessComments(ExcelWorksheet, ExportItemRow, StartCellRow + Line1RowOffset + UnitsRowOffset + LogicalRow - 1, StartCellColumn + Line1ColumnOffset + UnitsColumnOffset + SaveCol, Comment, "")
                                End If
                            End If
                            SaveCol += 1
                        Next 'LoopItemNum = 1 To 3
                        LogicalRow += 1
                        ' After a pipe's three cells, Col_Save records the column past them and
                        ' SaveCol steps back to the block start for the next pipe. After the last
                        ' pipe, Col_Save sits at the start of the next block.
                        Col_Save = SaveCol
                        SaveCol -= 3
                    Next PipeTag

                Next LoopMaxMin
                ' SaveCol moves to the column after both blocks, where the next qualifying
                ' parameter starts.
                SaveCol = Col_Save
            End If
        Next k

        ' Runs once after every parameter has been read, even when no parameter qualified and
        ' nothing was written.
        TransOutFile.CloseFile(False)

    End Sub

#End Region

End Class
