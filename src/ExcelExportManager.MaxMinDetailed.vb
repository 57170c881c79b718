' Writes a detailed max/min export for pipes to an Excel worksheet: one row per station (0 to
' NSections) of each shown pipe, optional station and elevation columns, then four columns per
' max/min parameter holding the maximum, its time, the minimum and its time. The export type picks
' the pipes (one tag, or every object of the source type in ascending tag order) and the
' parameters (one, or the whole output list), stored in three parallel lists. Headings and units
' are written first at fixed column offsets. The data loop must reproduce those offsets and the
' same parameter filter so values land under their headings. Of the two other routines, one
' returns at once and one maps cost parameter IDs to cost types or to sums of other exported
' values.
Option Explicit On

Imports Microsoft.Office.Interop

Partial Friend Class ExcelExportManager

    ''' <summary>
    ''' For each station of a shown pipe, this writes a label, the optional station and elevation columns, and
    ''' then the value and time of the max and the min for each parameter.
    ''' </summary>
    Private Sub ProcessExcelExportItemMaxMinDetailed(ByRef ExcelWorksheet As Excel.Worksheet, ExportItem As ExcelExportItem, ExportItemRow As Integer)

        ' Row and column of ExportItem.StartCell, filled by ConvertExcelCellReferenceToRC; every
        ' cell written below is an offset from them.
        Dim ColField As Integer
        Dim RowField As Integer
        Dim ColFieldString As String
        Dim TransFileIndex As Integer
        Dim ObjIndex As Integer
        Dim VectSize As Integer
        ' Set to 1 when a header row is written, else 0; it pushes the units row and the data rows
        ' down by one.
        Dim ParamRowIndex As Integer
        ' Set to 1 when a units row is written, else 0; it pushes the data rows down by one more.
        Dim NewUnitLine As Integer
        ' Set to 1 when a header is written, leaving room for the "Pipe -- Station" label column
        ' left of the data.
        Dim NewColOffset As Integer
        Dim nPipeLines As Integer
        Dim PipeLoopIndex As Integer
        Dim CommentLine1 As String
        Dim CommentLine2 As String
        Dim ColOffset As Integer
        Dim NumberFormatString As String
        ' MaxFlag or MinFlag, passed to the value and time readers to choose which extreme is
        ' read.
        Dim MaxMinEnumForData As MaxMinEnum
        ' Number of parameters with ID 16 or 15; each gets one column in front of the max/min
        ' columns.
        Dim NumStationElevCols As Short
        Dim DataIsMeaningful As Boolean
        ' Used from index 1 to VectSize, one entry per shown station in label-row order; index 0
        ' stays unused. TimeValues holds the matching times.
        Dim TempValues() As Double
        Dim TimeValues() As Double
        Dim IsTimeValue As Boolean
        Dim RowIndex As Integer
        ' Relative column where the next max/min pass starts; it begins at 0 and grows by two per
        ' pass.
        Dim MaxColOffset As Integer

        Dim LabelString As String
        Dim StationElevText As String

        Dim VectValLen As Integer

        Dim MaxValue As Single
        Dim MinValue As Single
        Dim DetailMaxValue As Single
        Dim DetailMinValue As Single

        ' Keyed by object tag with the pipe index as value; a SortedList keeps keys ascending, so
        ' rows follow tag order.
        Dim PipeCollection As New SortedList(Of Integer, Integer)

        ' These three lists are parallel: entry i of each describes the same parameter.
        Dim ExportParamIDList As New List(Of Integer)
        Dim UnitFamilyList As New List(Of Integer)
        Dim ExportUnitList As New List(Of String)

        ' Every value and time below is read from transient file index 1.
        TransFileIndex = 1
        ObjIndex = 0
        ' Single-object types add one tag and index, while all-object types replace PipeCollection
        ' with every object of the source type. Single-output types add only the item's own
        ' parameter, and multiple-output types let GetListOfOutputParams fill all three lists. Any
        ' other export type leaves the collection and lists empty, so at most the corner heading
        ' gets written.
        Select Case ExportItem.ExportType
            Case DataExportTypeEnum.SingleObjectSingleOutputMultipleTimesteps
                ObjIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                PipeCollection.Add(Key:=ExportItem.ObjectTag, Value:=ObjIndex)
                ExportParamIDList.Add(ExportItem.ParameterID)
                UnitFamilyList.Add(ExportItem.UnitFamily)
                ExportUnitList.Add(ExportItem.Units)
            Case DataExportTypeEnum.AllObjectsSingleOutputMultiplesTimesteps
                PipeCollection = GetSortedTagIndexList(ExportItem.SourceObjectType)
                ExportParamIDList.Add(ExportItem.ParameterID)
                UnitFamilyList.Add(ExportItem.UnitFamily)
                ExportUnitList.Add(ExportItem.Units)
            Case DataExportTypeEnum.SingleObjectMultipleOutputsSingleTimestep
                ObjIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                PipeCollection.Add(Key:=ExportItem.ObjectTag, Value:=ObjIndex)
                GetListOfOutputParams(ExportItem.SourceObjectType, ExportParamIDList, UnitFamilyList, ExportUnitList, 0)
            Case DataExportTypeEnum.AllObjectsMultipleOutputsSingleTimestep
                PipeCollection = GetSortedTagIndexList(ExportItem.SourceObjectType)
                GetListOfOutputParams(ExportItem.SourceObjectType, ExportParamIDList, UnitFamilyList, ExportUnitList, 0)
        End Select

        LabelString = ""
        ParamRowIndex = 0
        NewColOffset = 0
        CommentLine1 = ""
        NewUnitLine = 0
        ColOffset = 0
        NumberFormatString = ""
        VectSize = 0

        ' Turns the StartCell reference into the numeric RowField and ColField that mark the
        ' top-left of the block.
        ConvertExcelCellReferenceToRC(ExportItem.StartCell, RowField, ColField, ColFieldString)

        ' With a header, row RowField holds headings and column ColField holds station labels, so
        ' everything else moves one row down and one column right.
        If ExportItem.ExcelHeader Then
            ParamRowIndex = 1
            NewColOffset = 1
        End If

        ' The units row sits just under the header row, or at RowField when there is no header,
        ' and moves the data down one more row.
        If ExportItem.ExcelUnits Then
            NewUnitLine = 1
            ColOffset = 0
        End If

        NumStationElevCols = 0
        For ParamID = 0 To ExportParamIDList.Count - 1
            ' ID 16 is filled with the station distance and ID 15 with the elevation in the
            ' station loop below; each adds one column wherever it sits in the list.
            If ExportParamIDList.Item(ParamID) = 16 Or ExportParamIDList.Item(ParamID) = 15 Then
                NumStationElevCols = NumStationElevCols + 1
            End If
        Next '  ParamID

        If Not ExportItem.ExcelHeader Then ' just get the number of pipesections;  no need to process and write extra time values to the vectors
            ' if we are just processing data.  need to advance to new entry between pipes
            For Each ObjIndex In PipeCollection.Values
                ' There is one row per station, 0 to NSections, so a pipe with 4 sections takes 5
                ' rows. Pipes hidden from output take none.
                If PipeObj(ObjIndex).ShowInOutput Then VectSize = VectSize + (PipeObj(ObjIndex).NSections + 1)
            Next

        ElseIf ExportItem.ExcelHeader Then
            ' if we are doing the header, fill in the name and add space for the time values
            ' need to make number of rows here so header name write in only needs to be done once

            Dim j As Integer
            ' Counts label rows written, which ends up equal to the number of shown stations.
            j = 0
            For Each ObjIndex In PipeCollection.Values
                If Not PipeObj(ObjIndex).ShowInOutput Then Continue For
                nPipeLines = PipeObj(ObjIndex).NSections
                For PipeLoopIndex = 0 To nPipeLines
                    ' The label is the pipe number, " -- ", then the station index; for example, a
                    ' pipe numbered 7 with 4 sections gives "7 -- 0" through "7 -- 4".
                    LabelString = CStr(PipeObj(ObjIndex).Number) & " -- " & CStr(PipeLoopIndex)
                    ' Labels start below the header and unit rows, with one row per station of a
                    ' shown pipe, in the order of PipeCollection.
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, RowField + ParamRowIndex + NewUnitLine + j, ColField)
                    ExcelWorksheet.Cells(RowField + ParamRowIndex + NewUnitLine + j, ColField).Value2 = LabelString
                    j = j + 1
                Next
            Next
            ' This is the same count the no-header branch computes, and it sizes the value arrays
            ' below.
            VectSize = j

            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, RowField, ColField)
            ' Corner cell above the label column.
            ExcelWorksheet.Cells(RowField, ColField).Value2 = "Pipe -- Station"


            ' j now counts heading columns from ColField + NewColOffset; the station and elevation
            ' headings come first, so the max/min headings follow them.
            j = 0
            For ParamID = 0 To ExportParamIDList.Count - 1
                If ExportParamIDList.Item(ParamID) = 16 Or ExportParamIDList.Item(ParamID) = 15 Then

                    LabelString = GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ExportParamIDList.Item(ParamID))
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, RowField, ColField + NewColOffset + j)
                    ExcelWorksheet.Cells(RowField, ColField + NewColOffset + j).Value2 = LabelString
                    j = j + 1
                End If
            Next

            ' A parameter gets max/min columns only if it is a max/min pipe parameter and, when it
            ' is SSL-only, the run is in settling slurry mode. The units loop and the data loop
            ' repeat this test inline, and all three must agree or the columns drift apart.
            For ParamID = 0 To ExportParamIDList.Count - 1
                DataIsMeaningful = False
                If IsPipeParamMaxMin(ExportParamIDList.Item(ParamID)) Then
                    If IsPipeTransParamSSLOnly(ExportParamIDList.Item(ParamID)) Then
                        If IsSettlingSlurryMode() = True Then
                            DataIsMeaningful = True
                        Else
                            DataIsMeaningful = False
                        End If
                    Else
                        DataIsMeaningful = True
                    End If
                Else
                    DataIsMeaningful = False
                End If

                If DataIsMeaningful Then
                    ' Four headings per parameter with header text H: "Max. H", "Max. H Time",
                    ' "Min. H", "Min. H Time". For paramPipeMaxMinPercent the last two read "Max.
                    ' Pct. H" and "Max. Pct. H Time".
                    For MaxMinLoopIndex = 1 To 2 ' doing both max and min now in each line on grid
                        CommentLine1 = ""
                        CommentLine2 = ""
                        If MaxMinLoopIndex = 1 Then
                            With LanguageObj
                                CommentLine1 = .GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                            End With
                        ElseIf MaxMinLoopIndex = 2 Then
                            With LanguageObj
                                CommentLine1 = .GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                                ' above will supply "Min."  below must supply "Max. Pct."
                                If ExportParamIDList.Item(ParamID) = OutputParamsEnum.paramPipeMaxMinPercent Then
                                    CommentLine1 = .GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                                End If
                            End With
                        End If
                        ' for time line a peak can occur at each detailed time step;
                        ' get Max Time, Min Time
                        For TimeLineLoopIndex = 1 To 2
                            ' The first sub-pass labels the value column and the second labels the
                            ' time column.
                            If TimeLineLoopIndex = 1 Then
                                CommentLine2 = ""
                            ElseIf TimeLineLoopIndex = 2 Then
                                With LanguageObj
                                    CommentLine2 = .GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                                End With
                            End If

                            ' Built from the prefix, a space and the header text, with " Time"
                            ' added only for the time column.
                            LabelString = CommentLine1 & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ExportParamIDList.Item(ParamID))
                            If CommentLine2 <> "" Then
                                LabelString = LabelString & " " & CommentLine2
                            End If
                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, RowField, ColField + NewColOffset + j)
                            ExcelWorksheet.Cells(RowField, ColField + NewColOffset + j).Value2 = LabelString
                            j = j + 1     ' increment the column for the next time
                        Next
                    Next
                End If
            Next

        End If

        ' Units of the station and elevation columns, in the same order as their headings.
        If ExportItem.ExcelUnits Then
            If NumStationElevCols > 0 Then
                Dim UnitColOffset As Integer
                UnitColOffset = 0
                For ParamID = 0 To ExportParamIDList.Count - 1
                    If ExportParamIDList.Item(ParamID) = 16 Or ExportParamIDList.Item(ParamID) = 15 Then
                        ' The units row is RowField + ParamRowIndex: just below the header, or
                        ' RowField itself when there is no header.
                        CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, RowField + ParamRowIndex, ColField + NewColOffset + UnitColOffset)
                        ExcelWorksheet.Cells(RowField + ParamRowIndex, ColField + NewColOffset + UnitColOffset).Value2 = ExportUnitList.Item(ParamID)
                        UnitColOffset = UnitColOffset + 1
                    End If
                Next
            End If
        End If

        ' Units for the max/min columns, which start after the NumStationElevCols station and
        ' elevation columns.
        If ExportItem.ExcelUnits Then

            Dim ColOffsetRevised As Integer
            ColOffsetRevised = 0
            ColOffsetRevised = NumStationElevCols

            For ParamID = 0 To ExportParamIDList.Count - 1
                ' This uses the same filter as the heading loop, so unit cells stay under their
                ' headings; each parameter that passes takes four columns here as well.
                If IsPipeParamMaxMin(ExportParamIDList.Item(ParamID)) AndAlso (Not IsPipeTransParamSSLOnly(ExportParamIDList.Item(ParamID)) OrElse IsSettlingSlurryMode()) Then
                    Select Case ExportUnitList.Item(ParamID)
                        ' No unit cells are written for these names, but their four columns are
                        ' stepped over.
                        Case "None", "N/A", "ALL"
                            ' Example: with both station columns present, a parameter with units
                            ' "None" at relative column 2 moves the next parameter to relative
                            ' column 6.
                            ColOffsetRevised = ColOffsetRevised + 4
                        Case Else
                            For MaxMinLoopIndex = 1 To 2
                                If MaxMinLoopIndex = 2 Then
                                    ' On the second pass of the percent parameter the value cell
                                    ' is left blank, because those values are percentages; the
                                    ' time cell still gets the time units. Exit For ends the pair
                                    ' after its fourth column.
                                    If ExportParamIDList.Item(ParamID) = OutputParamsEnum.paramPipeMaxMinPercent Then
                                        CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised)
                                        ExcelWorksheet.Cells(RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised).Value2 = ""
                                        ExcelWorksheet.Cells(RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised + 1).Value2 = ComponentData.TransientControl.TimeUnits
                                        ColOffsetRevised = ColOffsetRevised + 2
                                        Exit For
                                    Else
                                        CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised)
                                        ExcelWorksheet.Cells(RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised).Value2 = ExportUnitList.Item(ParamID)
                                        ExcelWorksheet.Cells(RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised + 1).Value2 = ComponentData.TransientControl.TimeUnits
                                        ColOffsetRevised = ColOffsetRevised + 2
                                    End If
                                Else
                                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised)
                                    ExcelWorksheet.Cells(RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised).Value2 = ExportUnitList.Item(ParamID)
                                    ExcelWorksheet.Cells(RowField + ParamRowIndex, ColField + NewColOffset + ColOffsetRevised + 1).Value2 = ComponentData.TransientControl.TimeUnits
                                    ColOffsetRevised = ColOffsetRevised + 2
                                End If
                            Next
                    End Select
                End If
            Next
        End If

        ' Entries 1 to VectSize hold one value per shown station. The same arrays are refilled for
        ' the station column, the elevation column and every max/min pass.
        ReDim TempValues(VectSize)

        ReDim TimeValues(VectSize)
        Dim UnitName As String : UnitName = "None"
        Dim UseScientificFormat As Boolean = False
        Dim UnitString As String : UnitString = ComponentData.TransientControl.TimeUnits ' need to establish time units for time (delta t) fields in max min wrapped format
        Dim UnitFamilyIndex As Integer = 0
        Dim ConversionFactor As Single
        Dim ColumnIndex As Integer
        ' NaN means no factor has been computed yet; each use below assigns it first.
        ConversionFactor = Single.NaN
        ColumnIndex = 0
        ' station and elevation columns
        If NumStationElevCols > 0 Then
            Dim LoopCounter As Integer
            Dim RowCounter As Integer
            LoopCounter = 0
            RowCounter = 1

            StationElevText = ""
            For ParamID = 0 To ExportParamIDList.Count - 1
                If ExportParamIDList.Item(ParamID) = 16 Or ExportParamIDList.Item(ParamID) = 15 Then

                    UnitName = ExportUnitList.Item(ParamID)
                    UnitFamilyIndex = GetUnitFamilyIndexFromUnitName(UnitName)
                    ' Factor from the family's base unit to UnitName, applied by multiplication to
                    ' every station or elevation entry.
                    ConversionFactor = GetConversionFactor(UnitFamilyIndex, Units_Mod.UnitFamily(UnitFamilyIndex).BaseUnit, UnitName)
                    VectValLen = 0
                    ' Hidden pipes are still looped over but add no entry, so VectValLen stays
                    ' aligned with the label rows.
                    For Each NewObjIndex As Integer In PipeCollection.Values
                        For eachpipesection = 0 To PipeObj(NewObjIndex).NSections
                            With PipeObj(NewObjIndex)
                                If .ShowInOutput Then
                                    VectValLen = VectValLen + 1
                                    Dim TempStation As Single
                                    ' Stations are evenly spaced: a pipe 100 long with 4 sections
                                    ' gives 0, 25, 50, 75 and 100.
                                    TempStation = PipeObj(NewObjIndex).LengthTotalFeet _
                                        * eachpipesection / PipeObj(NewObjIndex).NSections
                                    If ExportParamIDList.Item(ParamID) = 16 Then
                                        TempValues(VectValLen) = ConversionFactor * TempStation

                                    ElseIf ExportParamIDList.Item(ParamID) = 15 Then
                                        ' The elevation is interpolated at that station distance
                                        ' by IntermedElevFt.
                                        TempValues(VectValLen) = ConversionFactor * PipeObj(NewObjIndex).IntermedElevFt(TempStation)
                                    End If
                                End If
                            End With
                            RowCounter = RowCounter + 1
                        Next
                    Next
                    ' The smallest and largest absolute values of all entries give FormattedNumber
                    ' the range of the whole column.
                    Call Find_MaxMin_AbsoluteValues_In_Array(TempValues, TempValues.Length - 1, MinValue, MaxValue)

                    RowCounter = 1

                    ' Entry k goes to the kth data row, which is the row of the kth label.
                    For VectValLen = 1 To TempValues.Length - 1
                        StationElevText = FormattedNumber(TempValues(VectValLen), MinValue, MaxValue, ComponentData.OutputData.Digits)
                        CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, RowField + ParamRowIndex + NewUnitLine + RowCounter - 1, ColField + NewColOffset + ColOffset + ColumnIndex)
                        ExcelWorksheet.Cells(RowField + ParamRowIndex + NewUnitLine + RowCounter - 1, ColField + NewColOffset + ColOffset + ColumnIndex).Value2 = StationElevText
                        RowCounter = RowCounter + 1
                    Next

                    ' The next station or elevation parameter writes one column further right.
                    ColumnIndex = ColumnIndex + 1
                End If

            Next '  ParamID loop
        End If

        ' PipeCollection Loop Processing starts here.

        For ParamID = 0 To ExportParamIDList.Count - 1
            ' Same filter as for headings and units; changing one of the three without the others
            ' shifts the columns.
            If IsPipeParamMaxMin(ExportParamIDList.Item(ParamID)) AndAlso (Not IsPipeTransParamSSLOnly(ExportParamIDList.Item(ParamID)) OrElse IsSettlingSlurryMode()) Then
                Select Case ExportParamIDList.Item(ParamID)
                    Case OutputParamsEnum.paramPipeTransMinMaxPressSSLTot, OutputParamsEnum.paramPipeTransMinMaxPressSSLMV, OutputParamsEnum.paramPipeTransMinMaxPressSSLIGV
                        ' These three SSL pressure outputs are written in scientific notation.
                        UseScientificFormat = True
                    Case Else
                        UseScientificFormat = False
                End Select

                UnitName = ExportUnitList.Item(ParamID)

                ' Chooses how to convert from the family's base unit. A positive factor is applied
                ' by multiplication, 1 means no change, and -1 marks a conversion done per station
                ' further down.
                If UnitsExist(UnitName) Then
                    UnitFamilyIndex = GetUnitFamilyIndexFromUnitName(UnitName)
                    If UnitFamilyIndex = 6 Then
                        ' Between absolute pressure units one factor is enough: the converted
                        ' value of 1. If either side is not absolute, the per-station path passes
                        ' the ambient pressure at each station's elevation to ConvertPressure.
                        If IsPressAbsolute(Units_Mod.UnitFamily(UnitFamilyIndex).BaseUnit) And IsPressAbsolute(UnitName) Then
                            ConversionFactor = ConvertPressure(1, Units_Mod.UnitFamily(UnitFamilyIndex).BaseUnit, UnitName, -1)
                        Else
                            ConversionFactor = -1
                        End If

                    ElseIf UnitFamilyIndex = 7 Then
                        ' Values of family 7 go through ConvertTemperature per station, except for
                        ' param 47 below.
                        ConversionFactor = -1

                    ElseIf ExportParamIDList.Item(ParamID) = OutputParamsEnum.paramPipeGrade Then
                        ' Grade gets its own factor from Convert_From_FtPerFt.
                        ConversionFactor = Convert_From_FtPerFt(UnitName)
                    Else
                        ConversionFactor = GetConversionFactor(UnitFamilyIndex, Units_Mod.UnitFamily(UnitFamilyIndex).BaseUnit, UnitName)
                    End If
                Else
                    ' When the unit name is not found, values stay in base units.
                    ConversionFactor = 1
                End If
                IsTimeValue = False
                Dim IsMaxPctPass As Boolean = False ' for File Export Only - not necessary for other purporses
                Dim TempValuesLen As Integer

                ' Two passes per parameter: the maximum first, then the minimum, or the maximum
                ' again for the percent parameter.
                For MaxMinLoopIndex = 1 To 2 ' doing both max and min now in each line on grid
                    If MaxMinLoopIndex = 1 Then
                        MaxMinEnumForData = MaxMinEnum.MaxFlag
                    Else
                        MaxMinEnumForData = MaxMinEnum.MinFlag
                    End If

                    IsMaxPctPass = False

                    ' For param 14 the second pass reads the maximum again instead of the minimum.
                    ' This is why its header and comments say "Max. Pct." and why its unit cell is
                    ' left blank. The percent is taken from the value in base units, so no
                    ' station of this pass is converted.
                    If ExportParamIDList.Item(ParamID) = OutputParamsEnum.paramPipeMaxMinPercent And MaxMinLoopIndex = 2 Then
                        ' special case for ParamMaxPctFlag
                        IsMaxPctPass = True
                        MaxMinEnumForData = MaxMinEnum.MaxFlag
                        ConversionFactor = 1
                    End If

                    ' Counts shown stations in the same order as the label rows, so entry k
                    ' matches row k.
                    TempValuesLen = 0

                    For Each ObjIndex In PipeCollection.Values
                        nPipeLines = PipeObj(ObjIndex).NSections

                        ' we are not flagging the max or min tag so the values might be on any pipeline of the pipe object and not on
                        ' on the last pipeline as a special value would be.
                        ' special val will be false for transient
                        For PipeLoopIndex = 0 To nPipeLines

                            With PipeObj(ObjIndex)
                                If .ShowInOutput Then
                                    TempValuesLen = TempValuesLen + 1
                                    ' Reads the value and time of the chosen extreme at this
                                    ' station; TempValuesLen keeps the two arrays aligned.
                                    TempValues(TempValuesLen) = CDbl(GetMaxMinDetailedExcelValues(TransFileIndex, ExportParamIDList.Item(ParamID), ObjIndex, PipeLoopIndex, MaxMinEnumForData))

                                    ' get the time of the Max/Min value at this point as well
                                    TimeValues(TempValuesLen) = CDbl(GetMaxMinDetailedExcelTime(TransFileIndex, ExportParamIDList.Item(ParamID), ObjIndex, PipeLoopIndex, MaxMinEnumForData))


                                    ' Values at or below the special output flag are markers, not
                                    ' data; they are left unconverted and are later written as
                                    ' text.
                                    If TempValues(TempValuesLen) > GetSpecialOutputFlags(0, True) Then
                                        If ConversionFactor = 1 Then
                                            'no conversion required
                                        ElseIf ConversionFactor > 0 Then
                                            ' if the conversion factor is > 0, the value is not absolute;  so
                                            ' multiply my conversion factor to get the value in the units of the export list
                                            TempValues(TempValuesLen) = ConversionFactor * TempValues(TempValuesLen)
                                        Else
                                            ' conversion factor already set to < 0, so the value needs a special conversion method (like ConvTemp, or for pressure absolute)
                                            ' for PRESSURE only:  get the pressure at the detailed station location
                                            Select Case UnitFamilyIndex
                                                Case 6
                                                    Dim SpatialPressure As Single ' get the pressure at the detailed station location

                                                    ' The ambient pressure at this station's elevation,
                                                    ' .Zsec(PipeLoopIndex), lets ConvertPressure handle
                                                    ' units that are not absolute.
                                                    SpatialPressure = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, .Zsec(PipeLoopIndex), 0)
                                                    TempValues(TempValuesLen) = ConvertPressure(CSng(TempValues(TempValuesLen)), Units_Mod.UnitFamily(UnitFamilyIndex).BaseUnit, UnitName, SpatialPressure)
                                                Case 7
                                                    If ExportParamIDList.Item(ParamID) = 47 Then
                                                        ' Param 47 uses the factor of family 26 instead.
                                                        ' This overwrites ConversionFactor, so later
                                                        ' stations of the same pass take the multiply or
                                                        ' no-change branch with that same factor.
                                                        ConversionFactor = GetConversionFactor(26, Units_Mod.UnitFamily(26).BaseUnit, UnitName)
                                                        TempValues(TempValuesLen) = ConversionFactor * TempValues(TempValuesLen)
                                                    Else
                                                        TempValues(TempValuesLen) = ConvertTemperature(CSng(TempValues(TempValuesLen)), Units_Mod.UnitFamily(UnitFamilyIndex).BaseUnit, UnitName)
                                                    End If
                                            End Select
                                        End If
                                    Else
                                        ' values are < special value flag;  do not convert
                                    End If

                                    If IsMaxPctPass Then ' doing this on the fly here to be able to deal with any number of sections assigned to the component
                                        ' Divides the value by one section's volume (length times
                                        ' area divided by NSections) and scales it to a percent.
                                        ' Example: length 100, area 2 and 4 sections give a
                                        ' section volume of 50, so a value of 10 becomes 20, and
                                        ' at station 0 or NSections it doubles to 40.
                                        TempValues(TempValuesLen) = ((TempValues(TempValuesLen) / (PipeObj(ObjIndex).LengthTotalFeet * PipeObj(ObjIndex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(ObjIndex).NSections))) * 100.0
                                        If PipeLoopIndex = 0 Or PipeLoopIndex = PipeObj(ObjIndex).NSections Then
                                            TempValues(TempValuesLen) = TempValues(TempValuesLen) * 2 ' for trapzoidal integration wieghting on ends
                                        End If

                                    Else
                                        If ExportParamIDList.Item(ParamID) = OutputParamsEnum.paramPipeMaxMinPercent And MaxMinEnumForData = MaxMinEnum.MinFlag Then
                                            ' formula for MaxPct -- if actually calculating the pulled pipe min pct
                                            TempValues(TempValuesLen) = (TempValues(TempValuesLen) / (PipeObj(ObjIndex).LengthTotalFeet * PipeObj(ObjIndex).Area(diaChangeEnum.diaSolverReduced))) * 100.0
                                        End If
                                    End If

                                Else 'not ShowInOutput
                                    'skip this object
                                End If 'ShowInOutput
                            End With
                        Next

                    Next

                    ' The range of the whole pass is given to FormattedNumber for the value cells.
                    Call Find_MaxMin_AbsoluteValues_In_Array(TempValues, TempValues.Length - 1, DetailMinValue, DetailMaxValue)

                    RowIndex = 1
                    ' Each pass starts where the previous one ended: relative columns 0 and 1 hold
                    ' the first maximum, 2 and 3 the first minimum, and 4 onward the next
                    ' parameter.
                    ColumnIndex = MaxColOffset

                    ' each station gets two columns: the value and the time it occurs
                    For Each ObjIndex In PipeCollection.Values
                        ' Hidden pipes are skipped the same way as when the arrays were filled, so
                        ' RowIndex and the arrays stay in step.
                        If Not PipeObj(ObjIndex).ShowInOutput Then Continue For
                        For PipeLoopIndex = 0 To PipeObj(ObjIndex).NSections
                            ' The value column is written first, then the time column.
                            For TimeLineLoopIndex = 1 To 2
                                Dim ScientificFormat As String = ""
                                Dim CellText As String = ""

                                If TimeLineLoopIndex = 1 Then
                                    IsTimeValue = False
                                ElseIf TimeLineLoopIndex = 2 Then
                                    IsTimeValue = True
                                End If

                                If UseScientificFormat Then
                                    If Not IsTimeValue Then
                                        ' Example: with Digits set to 4 the format is "0.000E+00".
                                        ScientificFormat = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
                                        CellText = Format(TempValues(RowIndex), ScientificFormat)
                                    Else
                                        ' A time cell uses its own value as both ends of the
                                        ' range.
                                        CellText = FormattedNumber(TimeValues(RowIndex), TimeValues(RowIndex), TimeValues(RowIndex), ComponentData.OutputData.Digits)
                                    End If
                                Else
                                    If TempValues(RowIndex) > GetSpecialOutputFlags(0, True) Then
                                        If Not IsTimeValue Then
                                            CellText = FormattedNumber(TempValues(RowIndex), DetailMinValue, DetailMaxValue, ComponentData.OutputData.Digits)
                                        Else
                                            CellText = FormattedNumber(TimeValues(RowIndex), TimeValues(RowIndex), TimeValues(RowIndex), ComponentData.OutputData.Digits)
                                        End If
                                    Else
                                        ' Marker values become text via GetSpecialOutputText. The
                                        ' station's time cell gets the same text, because the test
                                        ' is made on the value.
                                        CellText = GetSpecialOutputText(TempValues(RowIndex))
                                    End If
                                End If

                                ' Station and elevation columns come first, so the value columns
                                ' are shifted right by NumStationElevCols. Example: with a header and
                                ' both of those columns, the first max value goes to ColField + 3
                                ' and its time to ColField + 4.
                                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, RowField + ParamRowIndex + NewUnitLine + RowIndex - 1, ColField + NewColOffset + ColOffset + ColumnIndex + NumStationElevCols)
                                ExcelWorksheet.Cells(RowField + ParamRowIndex + NewUnitLine + RowIndex - 1, ColField + NewColOffset + ColOffset + ColumnIndex + NumStationElevCols).Value2 = CellText

                                ' Each cell gets an Excel comment naming the station and what the
                                ' column holds, together with the value's units or the time units.
                                If ExportItem.ExcelComments Then

                                    ' Starts like the row label, then adds "Max.", "Min." or "Max.
                                    ' Pct." and the header text.
                                    Dim CommentString As String = CStr(PipeObj(ObjIndex).Number) & " -- " & CStr(PipeLoopIndex)

                                    If MaxMinLoopIndex = 1 Then
                                        With LanguageObj
                                            CommentLine1 = .GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                                        End With
                                    ElseIf MaxMinLoopIndex = 2 Then
                                        With LanguageObj
                                            CommentLine1 = .GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                                            ' above will supply "Min."  below must supply "Max. Pct."
                                            If ExportParamIDList.Item(ParamID) = OutputParamsEnum.paramPipeMaxMinPercent Then
                                                CommentLine1 = .GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                                            End If
                                        End With
                                    End If
                                    CommentString = CommentString & " " & CommentLine1 & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ExportParamIDList.Item(ParamID))


                                    ' The value column's comment carries the parameter's units;
                                    ' the time column adds "Time" and carries the time units.
                                    Select Case TimeLineLoopIndex
                                        Case 1
                                            ProcessComments(ExcelWorksheet, ExportItemRow, RowField + ParamRowIndex + NewUnitLine + RowIndex - 1, ColField + NewColOffset + ColOffset + ColumnIndex + NumStationElevCols, CommentString, ExportUnitList.Item(ParamID))
                                        Case 2
                                            CommentString = CommentString & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                                            ProcessComments(ExcelWorksheet, ExportItemRow, RowField + ParamRowIndex + NewUnitLine + RowIndex - 1, ColField + NewColOffset + ColOffset + ColumnIndex + NumStationElevCols, CommentString, ComponentData.TransientControl.TimeUnits)
                                    End Select

                                End If

                                ColumnIndex = ColumnIndex + 1
                            Next

                            ' The next station goes one row down. ColumnIndex, now two past the
                            ' pass's first column, is saved in MaxColOffset and stepped back two
                            ' so the next station fills the same pair of columns.
                            RowIndex = RowIndex + 1
                            MaxColOffset = ColumnIndex
                            ColumnIndex = ColumnIndex - 2
                        Next
                    Next

                Next

                ' After both passes ColumnIndex points four columns past where this parameter
                ' started.
                ColumnIndex = MaxColOffset
            End If
        Next '     ParamID

        ' Runs once at the end of every call, after all parameters, whatever the export type or
        ' flags.
        TransOutFile.CloseFile(False)
    End Sub

    ''' <summary>
    ''' Returns at once and reads or writes no cell, whatever item is given.
    ''' </summary>
    Friend Sub ProcessExcelExportItemDesignReq(ByRef ExcelWorksheet As Excel.Worksheet,
                                               ExportItem As ExcelExportItem, ExportItemRow As Integer)

        Return

    End Sub

    ''' <summary>
    ''' Returns a cost value for one object at a time step. Most IDs map to a cost type that is read
    ''' directly, while 12, 16 and 17 add up values read for other IDs.
    ''' </summary>
    Private Function GetCostValueForExcel(ByVal ExportParamID As Integer, ByVal SourceObjectType As ComponentData.objtypesEnum, ByVal ExportObjTag As Integer,
                                          ByVal ExportObjIndex As Integer, ByVal TransFileIndex As Integer, ByVal TimeStep As Integer) As Single
        Dim GetOptCostType As optobjCostTypeEnum

        ' Example: for ID 12, with 100 read for ID 1 and 40 for ID 2, the result is 140. ID 17
        ' adds all the IDs that 12 and 16 add together: 1, 2, 3, 9 and 4.
        Select Case ExportParamID
            Case 10
                GetOptCostType = optobjCostTypeEnum.optobjCostTypeMaterial
            Case 11
                GetOptCostType = optobjCostTypeEnum.optobjCostTypeInstallation
            Case 12
                Return GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          1, TimeStep) _
                       + GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          2, TimeStep)
            Case 13
                GetOptCostType = optobjCostTypeEnum.optobjCostTypeMaintenance
            Case 14
                GetOptCostType = optobjCostTypeEnum.optobjCostTypeDowntime
            Case 15
                GetOptCostType = optobjCostTypeEnum.optobjCostTypeOperation
            Case 16
                Return GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          3, TimeStep) _
                       + GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          9, TimeStep) _
                       + GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          4, TimeStep)
            Case 17
                Return GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          1, TimeStep) _
                       + GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          2, TimeStep) _
                       + GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          3, TimeStep) _
                        + GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          9, TimeStep) _
                       + GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          4, TimeStep)
            Case 20
                GetOptCostType = optobjCostTypeEnum.optobjCostTypeFlowVolume
            Case 21
                GetOptCostType = optobjCostTypeEnum.optobjCostTypeInnerSurface
            Case 22
                GetOptCostType = optobjCostTypeEnum.optobjCostTypePipeWeight
            Case 23
                GetOptCostType = optobjCostTypeEnum.optobjCostTypePipeFluidWeight

        End Select
        ' Any ID not listed leaves GetOptCostType at its zero default, and that is the value
        ' passed to the read.
        Return (GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex,
                                          GetOptCostType, TimeStep))

    End Function

End Class
