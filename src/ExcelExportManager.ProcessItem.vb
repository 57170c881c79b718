' Writes one export item into an Excel worksheet through COM interop. First it gathers the
' objects, as a sorted tag-to-index list, and three parallel lists describing the parameters to
' export. It then lays out optional object headers down a column, with parameter headers and units
' across a row. Finally it fills a grid of converted values, one row per object and one column per
' parameter; cost-report items instead put each parameter on its own row. Every cell write is
' preceded by a CheckForCellData call on the same cell. Values at or below the special-output
' threshold go to CalculateSingleExcelExportValue for a possible recomputation, and otherwise
' become special text.
Imports CodeBase.ComponentData.objtypesEnum

Partial Friend Class ExcelExportManager

	''' <summary>
	''' Applied as the NumberFormat of every data cell ProcessExcelExportItem writes, whether the
	''' cell holds a number or text.
	''' </summary>
	Private EXCELNUMBERFORMAT As String

	'Excel Worksheet functionality
	Private ExcelWorkbook As Microsoft.Office.Interop.Excel.Workbook
	''' <summary>
	''' Inside ProcessExcelExportItem this field is hidden by the parameter of the same name, so
	''' writes there go to the worksheet passed in.
	''' </summary>
	Private ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet

	''' <summary>
	''' ExportItemRow is not used for placement; it is only handed on to CheckForCellData and
	''' ProcessComments. All cell positions come from the item's start cell plus the header and unit
	''' offsets worked out below.
	''' </summary>
	Friend Sub ProcessExcelExportItem(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)
		Dim OutputValue As Single
		Dim IsPressure As Boolean
		Dim IsTemperature As Boolean
		Dim IsTextOnlyParam As Boolean
		Dim ConvFactor As Single
		Dim BaseUnits As String
		Dim StringValue As String
		Dim HeaderText As String
		Dim UnitText As String

		Dim StartRow As Integer
		Dim StartColumn As Integer
		Dim StartColumnText As String
		Dim PType As GlobalDeclarations.optobjCostTypeEnum

		' *** counters
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer

		Dim StartIndex As Integer
		Dim ObjIndex As Integer
		Dim KOffset As Integer

		Dim StartColumnOffset As Integer
		Dim HeaderColumnOffset As Integer
		Dim UnitColumnOffset As Integer
		Dim UnitRowOffset As Integer

		' Keyed by object tag with the array index as value, so objects are written in ascending
		' tag order and a negative tag sorts first. Positions in Keys and Values line up, which
		' the data loop relies on.
		Dim ObjTagIndexList As New SortedList(Of Integer, Integer)
		Dim ParamIDList As New List(Of Integer)
		Dim ParamUnitFamilyList As New List(Of Integer)
		Dim ParamOutputUnitsList As New List(Of String)
		Dim ParamTimeStep As Integer
		Dim TimeStep As Integer

		' These stay fixed for the whole method, so every value lookup below reads the same time
		' step.
		ParamTimeStep = 1
		TimeStep = 0
		' Each export type fills the object list and the three parallel parameter lists. Index k
		' must refer to the same parameter in ParamIDList, ParamUnitFamilyList and
		' ParamOutputUnitsList.
		Select Case ExportItem.ExportType
			Case ExcelExportManager.DataExportTypeEnum.SingleObjectSingleOutputMultipleTimesteps
				Dim Index As Integer
				Select Case ExportItem.SourceObjectType
					Case objtypePipe, objtypePipeInternal, objtypeSlurryOutput, objtypePipeHTOutput, objtypeSizingSizingTable, objtypeCostReportPipes
						' These object types resolve through the pipe table; every other type
						' resolves through the junction table.
						Index = Workspace_Mod.PipeIndexFromTag(ExportItem.ObjectTag)
					Case Else
						' The sign of the tag is dropped for the lookup, but the signed tag is
						' still the list key and later chooses which connected pipe a valve header
						' shows.
						Index = Workspace_Mod.JctIndexFromTag(Math.Abs(ExportItem.ObjectTag))
				End Select
				ObjTagIndexList.Add(ExportItem.ObjectTag, Index)
				ParamIDList.Add(ExportItem.ParameterID)
				ParamUnitFamilyList.Add(ExportItem.UnitFamily)
				ParamOutputUnitsList.Add(ExportItem.Units)

			Case ExcelExportManager.DataExportTypeEnum.AllObjectsSingleOutputMultiplesTimesteps
				' Replaces the empty list with every object of the source type, while one
				' parameter is exported.
				ObjTagIndexList = GetSortedTagIndexList(ExportItem.SourceObjectType)
				ParamIDList.Add(ExportItem.ParameterID)
				ParamUnitFamilyList.Add(ExportItem.UnitFamily)
				ParamOutputUnitsList.Add(ExportItem.Units)

			Case ExcelExportManager.DataExportTypeEnum.SingleObjectMultipleOutputsSingleTimestep
				Dim Index As Integer
				Select Case ExportItem.SourceObjectType
					Case objtypePipe, objtypePipeInternal, objtypeSlurryOutput, objtypePipeHTOutput, objtypeSizingSizingTable, objtypeCostReportPipes
						Index = Workspace_Mod.PipeIndexFromTag(ExportItem.ObjectTag)
						ObjTagIndexList.Add(ExportItem.ObjectTag, Index)
						' Both branches add the single object and then let GetListOfOutputParams
						' append all output parameters of the type to the three lists.
						GetListOfOutputParams(ExportItem.SourceObjectType, ParamIDList, ParamUnitFamilyList, ParamOutputUnitsList, 0)
					Case Else
						Index = Workspace_Mod.JctIndexFromTag(Math.Abs(ExportItem.ObjectTag))
						ObjTagIndexList.Add(ExportItem.ObjectTag, Index)
						GetListOfOutputParams(ExportItem.SourceObjectType, ParamIDList, ParamUnitFamilyList, ParamOutputUnitsList, 0)
				End Select

			Case ExcelExportManager.DataExportTypeEnum.AllObjectsMultipleOutputsSingleTimestep
				ObjTagIndexList = GetSortedTagIndexList(ExportItem.SourceObjectType)

				GetListOfOutputParams(ExportItem.SourceObjectType, ParamIDList, ParamUnitFamilyList, ParamOutputUnitsList, 0)

		End Select


		StringValue = ""
		StartColumnOffset = 0
		HeaderColumnOffset = 0
		HeaderText = ""
		UnitColumnOffset = 0
		UnitRowOffset = 0
		UnitText = ""

		' *** Adjust start cell based on header/units requirements
		ConvertExcelCellReferenceToRC(ExportItem.StartCell, StartRow, StartColumn, StartColumnText)

		' Example with StartRow 3, StartColumn 2, multiple outputs, header and units on.
		' StartColumnOffset 1, HeaderColumnOffset 1 and UnitColumnOffset 1 put object names in
		' column 2 from row 5 and parameter headers in row 3 from column 3. Units go in row 4 and
		' data from row 5, column 3.
		If ExportItem.ExcelHeader = True Then
			Select Case ExportItem.SourceObjectType
				Case objtypeCostReportJcts, objtypeCostReportPipes
					StartColumnOffset = 0
					HeaderColumnOffset = 1
				Case Else
					If ExportItem.ExportType = DataExportTypeEnum.SingleObjectSingleOutputMultipleTimesteps Then
						StartColumnOffset = 0
						HeaderColumnOffset = 1
					Else
						StartColumnOffset = 1
						HeaderColumnOffset = 1
					End If
			End Select
		End If

		' UnitColumnOffset is added to row numbers, so setting it to 1 pushes object headers and
		' data one row down to leave the units row free.
		If ExportItem.ExcelUnits = True Then
			Select Case ExportItem.SourceObjectType
				Case objtypeCostReportJcts, objtypeCostReportPipes
					UnitColumnOffset = 0
					UnitRowOffset = 0
				Case Else
					If ExportItem.ExportType = DataExportTypeEnum.SingleObjectSingleOutputMultipleTimesteps Then
						UnitColumnOffset = 0
						UnitRowOffset = 0
					Else
						UnitColumnOffset = 1
						UnitRowOffset = 0
					End If
			End Select
		End If

		' *** Write headers
		If ExportItem.ExcelHeader = True Then
			' *** loop through column headers
			j = 0
			' j counts objects here and sets the header row, so object names stack down the start
			' column in the same order as the data rows.
			For Each TagIndex As Integer In ObjTagIndexList.Values
				Select Case ExportItem.SourceObjectType
					Case objtypePipe, objtypePipeInternal, objtypeSlurryOutput, objtypePipeHTOutput, objtypeSizingSizingTable, objtypeCostReportPipes
						With PipeObj(TagIndex)
							StringValue = .NumberAndName(True, 1, False)
						End With
					Case objtypeValveSummary
						Dim ValveNumber As String
						' For cost-valve junctions the header appends a bracketed pipe number. A
						' negative item tag picks PipeNumber(3), otherwise PipeNumber(2).
						If JctObj(TagIndex).JctType = JunctionType.optjctTypeCostValve Then
							If ExportItem.ObjectTag < 0 Then
								ValveNumber = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(TagIndex).PipeNumber(3))), False)
							Else
								ValveNumber = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(TagIndex).PipeNumber(2))), False)
							End If
						Else
							ValveNumber = ""
						End If
						With JctObj(TagIndex)
							StringValue = .NumberAndName(True, 1, False) & ValveNumber
						End With
					Case objtypeForceSet
						StringValue = ForceSetManager(TagIndex).NumberAndName
					Case Else
						With JctObj(TagIndex)
							StringValue = .NumberAndName(True, 1, False)
						End With
				End Select

				' With a single object and a single output there is no parameter header row, so
				' the parameter name is appended to the object header instead.
				If ExportItem.ExportType = ExcelExportManager.DataExportTypeEnum.SingleObjectSingleOutputMultipleTimesteps Then StringValue = StringValue & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDList.Item(j))

				' *** Write the header text to the correct cell
				CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartRow + StartColumnOffset + UnitColumnOffset + j, StartColumn)
				ExcelWorksheet.Cells(StartRow + StartColumnOffset + UnitColumnOffset + j, StartColumn).Value2 = StringValue

				j = j + 1
			Next TagIndex

			' Parameter headers go across the start row, one column per parameter. Single-output
			' items and GSC goal or variable items are left out.
			If Not ExportItem.ExportType = DataExportTypeEnum.SingleObjectSingleOutputMultipleTimesteps And Not (ExportItem.SourceObjectType = objtypeGSCGoal Or ExportItem.SourceObjectType = objtypeGSCVariable) Then
				' *** if exporting more than one parameter then also put header into spreadsheet
				For j = 0 To ParamIDList.Count - 1
					StringValue = GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDList.Item(j))
					CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartRow, StartColumn + HeaderColumnOffset + j)
					ExcelWorksheet.Cells(StartRow, StartColumn + HeaderColumnOffset + j).Value2 = StringValue
				Next
			End If
		End If

		' *** Write units
		If Not ExportItem.ExcelUnits = False Then

			' *** units can either be on same line as header (single time step across multiple objects), or across the header column
			' not all params require units
			For k = 0 To ParamIDList.Count - 1
				' These unit texts mark parameters that show no units, so their unit cell is left
				' untouched.
				Select Case ParamOutputUnitsList.Item(k)
					Case "None", "N/A", "ALL"    ' *** do not display units
						Continue For
				End Select

				' *** if exporting from more than one object insert units in column by object (ie next to the header for that object), 
				' *** if exporting from one object but more than one parameter then headers go along the top row and units below in same column
				Select Case ExportItem.SourceObjectType
					' Cost reports write each parameter's units on that parameter's row, one
					' column to the right of the data column.
					Case objtypeCostReportJcts, objtypeCostReportPipes
						CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, StartRow + k, StartColumn + HeaderColumnOffset + 1)
						ExcelWorksheet.Cells(StartRow + k, StartColumn + HeaderColumnOffset + 1).Value2 = ParamOutputUnitsList.Item(k)
					Case Else
						Select Case ExportItem.ExportType
							Case ExcelExportManager.DataExportTypeEnum.SingleObjectSingleOutputMultipleTimesteps
								' Here the units sit on the header row, one column right of the
								' single data cell. With header on and StartColumn 2 that is
								' column 4, after the value in column 3.
								CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, StartRow, StartColumn + HeaderColumnOffset + 1)
								ExcelWorksheet.Cells(StartRow, StartColumn + HeaderColumnOffset + 1).Value2 = ParamOutputUnitsList.Item(k)
							Case Else
								' Units go on the row just below the parameter headers, in each
								' parameter's own column.
								CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, StartRow + StartColumnOffset, StartColumn + HeaderColumnOffset + k)
								ExcelWorksheet.Cells(StartRow + StartColumnOffset, StartColumn + HeaderColumnOffset + k).Value2 = ParamOutputUnitsList.Item(k)
						End Select
				End Select
			Next

		End If

		' ************ DATA ************
		' *** write the data
		For k = 0 To ParamIDList.Count - 1

			' *** OK so some parameters get output as text not value so deal with them now
			IsTextOnlyParam = CheckExportTextOnlyType(ExportItem.SourceObjectType, ParamIDList.Item(k))
			' Text-only parameters skip unit handling. Pressure and temperature only set a flag
			' because they need offset-aware conversion later, while other families get a
			' multiplicative factor from the family's base unit to the chosen output units.
			If Not IsTextOnlyParam Then
				'*** Lookup the unit conversion for the parameters based on what the user selected
				IsPressure = False
				IsTemperature = False

				'*** Lookup the unit conversion for the parameters based on what the user selected
				Select Case ParamUnitFamilyList.Item(k)
					Case UnitID.Pressure
						IsPressure = True
					Case UnitID.Temperature
						IsTemperature = True
					Case UnitID.None
						ConvFactor = 1.0
					Case Else
						BaseUnits = UnitFamily(ParamUnitFamilyList.Item(k)).BaseUnit
						ConvFactor = GetConversionFactor(ParamUnitFamilyList.Item(k), BaseUnits, ParamOutputUnitsList.Item(k))
				End Select
			End If

			'*** Adjust based on different SG definitions...
			Select Case ExportItem.SourceObjectType
				' Slurry outputs multiply the factor by an extra conversion for the listed
				' parameter IDs; the last group keeps the factor unchanged.
				Case objtypeSlurryOutput
					Select Case ParamIDList.Item(k)
						Case 4, 6
							ConvFactor = ConvFactor * Convert_To_lbm_ft3("S.G. water")
						Case 5
							ConvFactor = ConvFactor * Convert_To_lbm_ft3("kg/m3")
						Case 11
							ConvFactor = ConvFactor * Convert_To_lbm_p_sec_ft("Pa-sec")
						Case 12, 13, 14, 48, 51, 52
							ConvFactor = ConvFactor * Convert_to_FPS("meters/sec")
						Case 16, 17
							ConvFactor = ConvFactor * Convert_To_Feet("mm")
						Case 7, 8, 9, 10, 15
					End Select
			End Select

			' Normally every object is visited and parameter k writes to column offset k. Cost
			' reports visit only the entry at position k and keep the column fixed, so parameter k
			' lands on row k of one data column.
			StartIndex = 0
			i = ObjTagIndexList.Count - 1
			KOffset = k
			Select Case ExportItem.SourceObjectType
				Case objtypeCostReportPipes, objtypeCostReportJcts
					StartIndex = k
					i = k
					KOffset = 0
			End Select

			For j = StartIndex To i    ' For each objtype
				Dim formattedStringValue As String = ""
				Dim DataRow, DataColumn As Integer
				If IsTextOnlyParam Then
					' *** get the string output value
					StringValue = GetStringExcelExportValue(ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), ParamIDList.Item(k), -1)

				Else
					' The control name decides the value. Plain cost and quantity names map to a
					' cost type that is later passed as the parameter ID. The two subtotals and
					' the total are summed here from several parameter lookups.
					If ExportItem.SourceObjectType = objtypeCostReportPipes Or ExportItem.SourceObjectType = objtypeCostReportJcts Then
						' *** if CostReport then need to check which column to output in but first modify keeps transposed rows and columns nice and tight.
						Select Case ComponentData.CostReportOutputParams(ParamIDList.Item(k)).OutputCtrlName
							Case "Material Costs" : PType = optobjCostTypeEnum.optobjCostTypeMaterial
							Case "Installation Costs" : PType = optobjCostTypeEnum.optobjCostTypeInstallation
							' Sums the values read with parameters 1 and 2. The recurring subtotal
							' below sums 3, 9 and 4, and the total all five.
							Case "Subtotal of Non-Recurring Costs" : OutputValue = GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 1, TimeStep) + GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 2, TimeStep)
							Case "Maintenance Costs" : PType = optobjCostTypeEnum.optobjCostTypeMaintenance
							Case "Downtime Costs" : PType = optobjCostTypeEnum.optobjCostTypeDowntime
							Case "Operation Costs" : PType = optobjCostTypeEnum.optobjCostTypeOperation
							Case "Subtotal of Recurring Costs" : OutputValue = GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 3, TimeStep) + GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 9, TimeStep) + GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 4, TimeStep)
							Case "Total Cost for Object" : OutputValue = GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 1, TimeStep) + GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 2, TimeStep) + GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 3, TimeStep) + GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 9, TimeStep) + GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), 4, TimeStep)
							Case "Total Flow Volume" : PType = optobjCostTypeEnum.optobjCostTypeFlowVolume
							Case "Inner Surface Area" : PType = optobjCostTypeEnum.optobjCostTypeInnerSurface
							Case "Total Pipe Weight" : PType = optobjCostTypeEnum.optobjCostTypePipeWeight
							Case "Total Pipe and Fluid Weight" : PType = optobjCostTypeEnum.optobjCostTypePipeFluidWeight
						End Select
						' The subtotals and the total were already summed above, so they must not be
						' overwritten by a single cost-type lookup.
						Select Case ComponentData.CostReportOutputParams(ParamIDList.Item(k)).OutputCtrlName
							' This empty branch keeps the sums computed above from being
							' overwritten by a single cost-type lookup.
							Case "Subtotal of Non-Recurring Costs", "Subtotal of Recurring Costs", "Total Cost for Object"
							Case Else : OutputValue = GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), PType, TimeStep)
						End Select

					Else
						' *** get the output value
						OutputValue = GetSingleExcelExportValue(ParamTimeStep, ExportItem.SourceObjectType, ObjTagIndexList.Keys.Item(j), ObjTagIndexList.Values.Item(j), ParamIDList.Item(k), TimeStep)
					End If

					' A value not above the special-output threshold is a flag, not a measurement.
					' It may be recomputed for pipes and junctions, and otherwise becomes special
					' text, which takes priority when the cell is written.
					If Not OutputValue > Common_Mod.GetSpecialOutputFlags(0, True) Then
						'*** Correct for the units and get the right string
						If CalculateSingleExcelExportValue(ExportItem.SourceObjectType, ObjTagIndexList.Values.Item(j), ParamIDList.Item(k), ParamOutputUnitsList.Item(k), TimeStep, OutputValue) Then
							' A recomputed value is scaled by the plain factor, even for pressure
							' and temperature parameters.
							OutputValue = OutputValue * ConvFactor
						Else
							'*** Output value is not calculated by GetSingleExcelExportValue
							formattedStringValue = Common_Mod.GetSpecialOutputText(OutputValue)
						End If

					Else
						If IsPressure Then
							' *** Process pressure
							Dim Patm As Single
							' For gauge output units the ambient pressure is passed so the
							' conversion can shift from absolute; absolute units pass zero.
							If Not IsPressAbsolute(ParamOutputUnitsList.Item(k)) Then
								Patm = SystemData.PAmbientPSIA
							Else
								Patm = 0.0
							End If
							OutputValue = ConvertPressure(OutputValue, "", ParamOutputUnitsList.Item(k), Patm)

						ElseIf IsTemperature Then
							' *** Process temperature
							OutputValue = ConvertTemperature(OutputValue, "", ParamOutputUnitsList.Item(k))
						Else

							' *** Covert to unit selected by user
							OutputValue = OutputValue * ConvFactor
						End If
					End If

				End If

				' Data starts below any header and units rows and right of the header column. In
				' the earlier example DataRow is 5 and DataColumn 3, so object j and parameter k
				' land at row 5+j, column 3+k. Special text is written first, then text-only
				' values, then the numeric value.
				DataRow = StartRow + StartColumnOffset + UnitColumnOffset
				DataColumn = StartColumn + HeaderColumnOffset + UnitRowOffset

				' *** Write the data
				If formattedStringValue.Length > 0 Then    ' need to check special text output flags
					CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, DataRow + j, DataColumn + KOffset)
					ExcelWorksheet.Cells(DataRow + j, DataColumn + KOffset).Value2 = formattedStringValue
				ElseIf IsTextOnlyParam Then
					CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, DataRow + j, DataColumn + KOffset)
					ExcelWorksheet.Cells(DataRow + j, DataColumn + KOffset).Value2 = StringValue
				Else
					CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, DataRow + j, DataColumn + KOffset)
					ExcelWorksheet.Cells(DataRow + j, DataColumn + KOffset).Value2 = OutputValue
				End If
				' The number format is set even when the cell received text.
				ExcelWorksheet.Cells(DataRow + j, DataColumn + KOffset).NumberFormat = EXCELNUMBERFORMAT

				' *** now record a comment alongside the the cell if requested*******************
				If ExportItem.ExcelComments = True Then
					' Comment text is the object's number and name. Force sets and junctions also
					' get the parameter header, with the same valve pipe suffix as the column
					' header; pipes do not.
					ObjIndex = ObjTagIndexList.Values.Item(j)
					Dim CommentText As String
					Select Case ExportItem.SourceObjectType
						Case objtypePipe, objtypePipeInternal, objtypeSlurryOutput, objtypePipeHTOutput, objtypeSizingSizingTable, objtypeCostReportPipes
							With PipeObj(ObjIndex)
								CommentText = .NumberAndName(True, 1, False)
							End With
						Case objtypeForceSet
							CommentText = ForceSetManager(ObjIndex).NumberAndName & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDList.Item(k))
						Case Else
							With JctObj(ObjIndex)
								CommentText = .NumberAndName(True, 1, False)
								Dim ValveNumber As String
								If ExportItem.SourceObjectType = objtypeValveSummary And JctObj(ObjIndex).JctType = JunctionType.optjctTypeCostValve Then
									If ExportItem.ObjectTag < 0 Then
										ValveNumber = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(ObjIndex).PipeNumber(3))), False)
									Else
										ValveNumber = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(ObjIndex).PipeNumber(2))), False)
									End If
								Else
									ValveNumber = ""
								End If
								CommentText = .NumberAndName(True, 1, False) & ValveNumber
								CommentText = CommentText & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDList.Item(k))
							End With
					End Select
					' The output units are passed along with the text so ProcessComments can
					' include them.
					ProcessComments(ExcelWorksheet, ExportItemRow, DataRow + j, DataColumn + KOffset, CommentText, ParamOutputUnitsList.Item(k))
				End If

			Next j     ' For each Objtype

		Next k     'each param

	End Sub

	''' <summary>
	''' Tries to recompute a pipe or junction value that came back flagged. It returns True and sets
	''' calculatedValue only when the recomputed value is above the special-output threshold. Every
	''' other object type returns False and leaves calculatedValue unchanged.
	''' </summary>
	Private Function CalculateSingleExcelExportValue(objectType As ComponentData.objtypesEnum,
																									 index As Integer,
																									 parameter As Integer,
																									 parameterUnits As String,
																									 timestep As String,
																									 ByRef calculatedValue As Double) As Boolean
		' The array's upper bound is index, so it is just large enough for the output routines to
		' fill the slot at that index.
		Dim returnValues(index) As Double

		Select Case objectType
			Case objtypePipe
				GetPipeOutputVars(returnValues, parameter, parameterUnits, index, False, True, CInt(timestep), False)
				Dim NotApps As Integer
				' NotApps is never assigned, so it passes zero, the same first argument the caller
				' uses, and both sides compare against the same threshold.
				If returnValues(index) > Common_Mod.GetSpecialOutputFlags(NotApps, True) Then
					calculatedValue = returnValues(index)
					Return True
				Else
					Return False
				End If
			Case objtypeJct
				GetJctOutputVars(returnValues, parameter, parameterUnits, index, True, CInt(timestep), False, 3, False)
				Dim NotApps As Integer
				If returnValues(index) > Common_Mod.GetSpecialOutputFlags(NotApps, True) Then
					calculatedValue = returnValues(index)
					Return True
				Else
					Return False
				End If
			' These types do nothing here and fall through to the final False, so their flagged
			' values are written as special text.
			Case objtypePumpSummary
			Case objtypeValveSummary
			Case objtypeHexSummary
			Case objtypeTankSummary
			Case objtypeSlurryOutput
			Case objtypeCostReport, objtypeCostReportPipes
		End Select

		Return False
	End Function

End Class
