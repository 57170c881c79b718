' Writes one general-information export item into an Excel worksheet. ProcessExcelExportItemOther
' picks a value by the item's ParameterID: most IDs become one localized "label: value" string for
' a single cell, while two IDs become a list of lines written down consecutive rows. The lines
' come either from the output form's general output list or from the cost-library block that
' GetLibrarySourcesList cuts out of that same list. Before each cell write, CheckForCellData is
' called for that cell. When the item asks for Excel comments, ProcessComments follows the write.
Imports DevExpress.Office.Utils
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts
Imports System.IO
Imports Microsoft.Office.Interop

Partial Friend Class ExcelExportManager


    ''' <summary>
    ''' Exactly one of DataString, LibrarySourcesList or GeneralOutputList gets filled for a given
    ''' ParameterID, and which one is set decides the write path after the Select. ExportItemRow is
    ''' not used to pick a cell; it is only passed through to CheckForCellData and ProcessComments.
    ''' </summary>
    Private Sub ProcessExcelExportItemOther(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)


        Dim StartCellColumn As Integer
        Dim StartCellRow As Integer
        Dim DataString As String
        Dim FieldText As String
        Dim StartCell As String
        Dim MaterialRow As Integer
        Dim MaterialCol As Integer
        Dim MaterialName As String
        Dim FluidText As String
        Dim DefaultLabel As String
        ' Both lists stay Nothing unless their own case runs. The Nothing tests after the Select
        ' depend on that to choose between list output and single-cell output.
        Dim LibrarySourcesList As List(Of String)
        Dim GeneralOutputList As List(Of String)


        FieldText = ""
        MaterialRow = 0
        MaterialCol = 0
        MaterialName = ""
        ' FluidText stays empty, so in the FluidName case it adds nothing between "Fluid" and the
        ' colon.
        FluidText = ""

        ' DefaultLabel prefixes the pressure, temperature, density, viscosity and vapor pressure
        ' texts. It is "Default " only when variable properties are off or active and density is
        ' not constant; solids-only and complex always give an empty prefix. If VariableProperties
        ' matches none of the four cases, DefaultLabel stays Nothing, which VB string
        ' concatenation treats as an empty string.
        Select Case ComponentData.SystemData.VariableProperties
            Case CodeBase.VariablePropsConstants.vpSOLIDSONLY
                DefaultLabel = ""
            Case CodeBase.VariablePropsConstants.vpOFF
                If ComponentData.SystemData.ConstantDensity = CodeBase.TFLOAT.TRUE Then
                    DefaultLabel = ""
                Else
                    DefaultLabel = "Default "
                End If
            Case CodeBase.VariablePropsConstants.vpACTIVE
                If ComponentData.SystemData.ConstantDensity = CodeBase.TFLOAT.TRUE Then
                    DefaultLabel = ""
                Else
                    DefaultLabel = "Default "
                End If
            Case CodeBase.VariablePropsConstants.vpCOMPLEX
                DefaultLabel = ""
        End Select


        ' Turns the item's Excel-style start cell reference into numeric row and column values.
        ' Every write below is anchored at that row and column.
        ConvertExcelCellReferenceToRC(ExportItem.StartCell, StartCellRow, StartCellColumn, StartCell)

        ' Labels come from LanguageObj by language group and key, so the sheet text follows the
        ' current language. Fixed parts such as library names and ": " separators are not
        ' translated.
        Select Case ExportItem.ParameterID

            Case ExcelExportGeneralInformationEnum.ModelTitle
                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Title") & ": " & ComponentData.OutputData.Title.Trim


            Case ExcelExportGeneralInformationEnum.AnalysisRunDateTime
                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Analysis run on") & ": " & SolveMod.StartDateAndTime


            Case ExcelExportGeneralInformationEnum.InputFileName
                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Input File") & ": " & GlobalDeclarations.ProjectPathName

            Case ExcelExportGeneralInformationEnum.OutputFileName
                ' Output file and scenario texts all read the scenario selected by
                ' ScenarioMgr.CurrentNumber, so they describe whichever scenario is current at
                ' export time.
                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Output File") & ": " & ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).TransientOutputFileNameFullPath


            Case ExcelExportGeneralInformationEnum.ScenarioName
                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Scenario") & ": " & ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).Name

            Case ExcelExportGeneralInformationEnum.ScenarioFullPathName
                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Scenario") & ": " & ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).FullPath


            Case ExcelExportGeneralInformationEnum.FluidLibrary
                ' Every fluid case reads only the first project fluid, ProjectFluid(1). A
                ' FluidType not listed here leaves DataString unset.
                Select Case ComponentData.SystemData.ProjectFluid(1).FluidType
                    Case FluidLibraryConstants.HARLEM
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "User Specified")
                    Case FluidLibraryConstants.RENVEVIA_STANDARD
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": " & GlobalDeclarations.RENVEVIAAppName & " Standard"
                    Case FluidLibraryConstants.CHEMPAK
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": Chempak"
                    Case FluidLibraryConstants.CHEMPAK_MIX
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": Chempak Mixture"
                    Case FluidLibraryConstants.ASME_STEAM_WATER
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": ASME Steam/Water Tables"
                    Case FluidLibraryConstants.BAYER_LIQUOR
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": Bayer Liquor"
                    Case FluidLibraryConstants.REFPROP
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": REFPROP"
                    Case FluidLibraryConstants.REFPROP_MIX
                        DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": REFPROP Mixture"
                End Select


            Case ExcelExportGeneralInformationEnum.FluidName
                With ComponentData.SystemData.ProjectFluid(1)
                    Select Case ComponentData.SystemData.ProjectFluid(1).FluidType
                        Case FluidLibraryConstants.HARLEM
                            ' User-specified fluids show only the trimmed alias and use "= " as
                            ' the separator. The library fluids below use ": " instead.
                            DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & "= " & .FluidNameAlias.Trim

                        Case FluidLibraryConstants.RENVEVIA_STANDARD, FluidLibraryConstants.CHEMPAK, FluidLibraryConstants.CHEMPAK_MIX, FluidLibraryConstants.ASME_STEAM_WATER, FluidLibraryConstants.BAYER_LIQUOR, FluidLibraryConstants.REFPROP, FluidLibraryConstants.REFPROP_MIX
                            ' The alias is shown with the library name in brackets only when the
                            ' alias is non-empty and differs from the name. For example, alias
                            ' "Cooling Water" with name "Water" gives "Fluid: Cooling Water
                            ' (Water)". An empty alias, or alias "Water", gives "Fluid: Water".
                            If .FluidNameAlias <> .FluidName And Not EmptyString(.FluidNameAlias) Then
                                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & FluidText & ": " & .FluidNameAlias & " " & "(" & .FluidName & ")"
                            Else
                                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & FluidText & ": " & .FluidName

                            End If
                    End Select

                End With

            Case ExcelExportGeneralInformationEnum.FluidPressure
                With ComponentData.SystemData
                    Select Case ComponentData.SystemData.ProjectFluid(1).FluidType
                        ' Pressure applies only to these libraries. RENVEVIA_STANDARD, HARLEM and
                        ' BAYER_LIQUOR get "N/A".
                        Case FluidLibraryConstants.CHEMPAK, FluidLibraryConstants.CHEMPAK_MIX, FluidLibraryConstants.ASME_STEAM_WATER, FluidLibraryConstants.REFPROP, FluidLibraryConstants.REFPROP_MIX
                            ' When pressure units exist, the value is written with its units.
                            ' Otherwise the text is "Unspecified", taken from the GENERAL language
                            ' group.
                            If UnitsExist(.PressureUnits) = True Then
                                DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & .PressureUnits
                            Else
                                DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Unspecified")
                            End If
                        Case Else
                            DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "N/A")
                    End Select

                End With


            Case ExcelExportGeneralInformationEnum.FluidTemperature
                With ComponentData.SystemData
                    Select Case ComponentData.SystemData.ProjectFluid(1).FluidType
                        Case FluidLibraryConstants.HARLEM
                            DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "N/A")
                        ' For the standard library the label depends on the independent variable
                        ' type. VAR_PT shows "Temperature", while VAR_PH and VAR_SOLID show
                        ' "Solids" but still print the Temperature value and units. Any other type
                        ' leaves DataString unset.
                        Case FluidLibraryConstants.RENVEVIA_STANDARD
                            If UnitsExist(.TemperatureUnits) = True Then
                                Select Case ComponentData.SystemData.ProjectFluid(1).IndependentVariableType
                                    Case FluidVariablesEnum.VAR_PT
                                        DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & .TemperatureUnits

                                    Case FluidVariablesEnum.VAR_PH, FluidVariablesEnum.VAR_SOLID
                                        DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solids") & "= " & ToSTR(.Temperature) & " " & .TemperatureUnits
                                End Select
                            Else
                                ' Missing temperature units give a bare "N/A" here with no label
                                ' or prefix. The other libraries below keep the label and put
                                ' "N/A" after it.
                                DataString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "N/A")
                            End If

                        Case FluidLibraryConstants.CHEMPAK, FluidLibraryConstants.CHEMPAK_MIX, FluidLibraryConstants.ASME_STEAM_WATER, FluidLibraryConstants.BAYER_LIQUOR, FluidLibraryConstants.REFPROP, FluidLibraryConstants.REFPROP_MIX
                            If UnitsExist(.TemperatureUnits) = True Then
                                DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & .TemperatureUnits
                            Else
                                DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "N/A")
                            End If
                    End Select

                End With

            Case ExcelExportGeneralInformationEnum.FluidDensity
                ' Density, viscosity and vapor pressure are written the same way for every fluid
                ' library. When units are missing, "Unspecified" is looked up in the
                ' SYSTEM_PROPERTIES group, not the GENERAL group used for pressure.
                If UnitsExist(ComponentData.SystemData.DensityUnits) = True Then
                    DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density") & "= " & ToSTR(ComponentData.SystemData.Density) & " " & ComponentData.SystemData.DensityUnits
                Else
                    DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified")
                End If


            Case ExcelExportGeneralInformationEnum.FluidViscosity
                If UnitsExist(ComponentData.SystemData.ViscosityUnits) = True Then
                    DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & ToSTR(ComponentData.SystemData.Viscosity) & " " & ComponentData.SystemData.ViscosityUnits
                Else
                    DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified")
                End If


            Case ExcelExportGeneralInformationEnum.FluidVaporPressure
                If UnitsExist(ComponentData.SystemData.VaporPressureUnits) = True Then
                    DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & ToSTR(ComponentData.SystemData.VaporPressure) & " " & ComponentData.SystemData.VaporPressureUnits
                Else
                    DataString = DefaultLabel & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified")
                End If

            Case ExcelExportGeneralInformationEnum.LibrarySources     'The following cost libraries were used: (from the cost library index sheet)
                ' Produces a header plus library lines that is written down the column. It never
                ' returns Nothing, so this case always takes the list path.
                LibrarySourcesList = GetLibrarySourcesList()


            Case ExcelExportGeneralInformationEnum.AllGeneralAreaInformation
                ' Copies every line of the form's general output list box, blank lines included,
                ' so the whole general output area lands down one column. Each item is converted
                ' to String by the For Each.
                GeneralOutputList = New List(Of String)
                For Each Item As String In GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items
                    GeneralOutputList.Add(Item)
                Next


        End Select


        ' Lines go one row apart starting at the start cell. For example, with a start cell of B5
        ' and three lines, they land in B5, B6 and B7. Each target cell is checked by
        ' CheckForCellData before it is written.
        If Not LibrarySourcesList Is Nothing Then
            Dim ListCount As Integer = 0

            ' Loop through each string in LibrarySourcesList
            For Each ListLine As String In LibrarySourcesList
                ' Check if data will be overwritten.
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, ExcelExportManager.WhatDataIsOverwritten.Data, ExportItemRow, (StartCellRow + ListCount), StartCellColumn)

                ' Use late binding to set the value of each cell
                ExcelWorksheet.Cells(StartCellRow + ListCount, StartCellColumn).Value2 = ListLine

                ' Comments are added only to non-blank lines, so the empty rows in the output do
                ' not get comments.
                If ExportItem.ExcelComments = True And ListLine.Trim <> "" Then
                    ProcessComments(ExcelWorksheet, ExportItemRow, StartCellRow + ListCount, StartCellColumn, "General Output Information", "None")
                End If

                ListCount += 1
            Next
        Else
            ' No list was built, so the single DataString goes into the start cell alone.
            If GeneralOutputList Is Nothing Then
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, ExcelExportManager.WhatDataIsOverwritten.Data, ExportItemRow, StartCellRow, StartCellColumn)

                ExcelWorksheet.Cells(StartCellRow, StartCellColumn).Value2 = DataString

                If ExportItem.ExcelComments = True Then
                    ProcessComments(ExcelWorksheet, ExportItemRow, StartCellRow, StartCellColumn, "General Information", "None")
                End If
            Else
                ' Same row-by-row layout as the library list above, with its own counter starting
                ' at the start cell.
                Dim ListCount As Integer = 0

                ' Loop through each string in GeneralOutputList
                For Each ListLine As String In GeneralOutputList
                    ' Check if data will be overwritten.
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, ExcelExportManager.WhatDataIsOverwritten.Data, ExportItemRow, (StartCellRow + ListCount), StartCellColumn)


                    ' Use late binding to set the value of each cell
                    ExcelWorksheet.Cells(StartCellRow + ListCount, StartCellColumn).Value2 = ListLine

                    ' As in the library loop, blank lines are written but get no comment.
                    If ExportItem.ExcelComments = True And ListLine.Trim <> "" Then
                        ProcessComments(ExcelWorksheet, ExportItemRow, StartCellRow + ListCount, StartCellColumn, "General Output Information", "None")
                    End If

                    ListCount += 1
                Next
            End If


        End If


    End Sub

    ''' <summary>
    ''' Returns the cost library block of the general output list. It is the exact header line plus
    ''' each following line, up to the first empty item or the end of the list. If no item equals the header exactly, it
    ''' returns the header and "None", so the sheet still shows the heading.
    ''' </summary>
    Private Function GetLibrarySourcesList() As List(Of String)

        Dim LibrarySourcesList As List(Of String)
        ' IndexOf needs an exact, whole-item match with the header text and returns -1 when there
        ' is none. The header itself therefore becomes the first line of the block.
        Dim LibrarySourcesStartLine As Integer = GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.IndexOf("The following cost libraries were used:" )
        LibrarySourcesList = New List(Of String)

        ' Falls back to a two-line header-plus-"None" block, so the caller always gets at least
        ' two lines to write.
        If LibrarySourcesStartLine = -1 Then   ' If there is no line like "The following cost libraries were used", then use the "None" label
            LibrarySourcesList.Add("The following cost libraries were used:")
            LibrarySourcesList.Add("None")
            Return LibrarySourcesList
        End If

        ' Build the list by reading the output list
        Dim LineCreationString As String = GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items(LibrarySourcesStartLine )
        ' An empty item ends the block. Nothing also compares equal to "" here, so a Nothing item
        ' ends it too, as does the end of the list.
        While LineCreationString <> ""                                                                                     ' If the item contains something, then add it to the list
            ' Each non-empty item, starting with the header, is added in list order.
            LibrarySourcesList.Add( LineCreationString)  ' Add the source text to the list
            LibrarySourcesStartLine = LibrarySourcesStartLine  + 1
            ' The bounds check turns running off the end of the list into an empty string, which
            ' stops the loop without an index error. For example, with the header at index 10,
            ' non-blank items at 11 and 12 and an empty item at 13, the result holds the items at
            ' 10, 11 and 12.
            LineCreationString = If(LibrarySourcesStartLine < GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Count, GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items(LibrarySourcesStartLine ), "")           ' And go to the next string
        End While

        ' The block always starts with the header, and it contains no empty lines.
        Return LibrarySourcesList
    End Function


End Class
