''' <summary>
''' What the Output window and the Excel export show of a run: the object kinds, their output
''' parameters and the display settings.
''' </summary>
Partial Module ComponentData

    ''' <summary>
    ''' This program's output is that of pipes, junctions, their transient and max/min values and
    ''' force sets; the other kinds belong to other programs and have no output here.
    ''' </summary>
    Friend Enum objtypesEnum
        objtypeBoth
        objtypePipe
        objtypeJct
        objtypePipeTransient
        objtypeJctTransient
        objtypePipeInternal
        objtypePipeTransientMaxMin
        objtypeForceSet
        objtypePumpSummary
        objtypeValveSummary
        objtypeHexSummary
        objtypeTankSummary
        objtypePumpTransient
        objtypeValveTransient
        objtypeHexTransient
        objtypeTankTransient
        objtypePipeHTOutput
        objtypeSlurryOutput
        objtypeSlurryTransient
        objtypeSizingSizingTable
        objtypeSizingPipeDesignReq
        objtypeSizingJctDesignReq
        objtypeSizingPumpDesignReq
        objtypeSizingControlValveDesignReq
        objtypeCostReport
        objtypeCostReportPipes
        objtypeCostReportJcts
        objtypeAddLoss
        objtypeGSCGoal
        objtypeGSCVariable
        objtypeProfileGraph
        objTypePumpSystemCurveGraph
        objtypeSlurrySystemCurveGraph
        objtypeForceGraph
        objtypePFAGraph
        objtypeTransientPipeGraph
        objtypeTransientJctGraph
    End Enum

    ''' <summary>
    ''' An output parameter: its ID (its place in its table), its header, its unit family and
    ''' internal units ("None" when it has none), and the results-file quantity it reads.
    ''' </summary>
    Friend Class OutputParameter
        Friend ID As Integer
        Friend HeaderNoUnits As String
        Friend OutputCtrlName As String = ""
        Friend Family As UnitID
        Friend Units As String
        Friend Quantity As transFilePipeEnum
        Friend TextOnlyOutput As Boolean

        Friend Sub New(ByVal ParamID As Integer, ByVal Header As String, ByVal ParamFamily As UnitID, ByVal ParamUnits As String, Optional ByVal ParamQuantity As transFilePipeEnum = 0)
            ID = ParamID
            HeaderNoUnits = Header
            Family = ParamFamily
            Units = ParamUnits
            Quantity = ParamQuantity
        End Sub
    End Class

    ''' <summary>
    ''' A parameter as shown: in grid column GridColumn, in OutputDisplayUnits; TransMaxMinGridCol
    ''' is the first column of its block in the max/min grid.
    ''' </summary>
    Friend Structure OutputDisplayStruct
        Friend ParamID As Integer
        Friend GridColumn As Integer
        Friend OutputDisplayUnits As String
        Friend TransMaxMinGridCol As Integer
    End Structure

    Friend Class OutputListControl
        Friend Enum eRuntimeOrMaxMin
            ShowSummary = 1
            ShowDetailed = 2
        End Enum
    End Class

    ''' <summary>
    ''' The values at a pipe station, or at the pipe end a junction connects to.
    ''' </summary>
    Private Function StationParams() As OutputParameter()
        Return {Nothing,
            New OutputParameter(1, "Static Pressure", UnitID.Pressure, "psia", transFilePipeEnum.transFilePipePressureStatic),
            New OutputParameter(2, "Mass Flow", UnitID.MassFlow, "lbm/sec", transFilePipeEnum.transFilePipeMassFlow),
            New OutputParameter(3, "Sonic Velocity", UnitID.Velocity, "feet/sec", transFilePipeEnum.transFilePipeSonicVelocity)}
    End Function

    ' Each table is indexed by parameter ID, slot 0 unused. The mass flow of a pipe is that at its inlet.
    Friend PipeOutputParams() As OutputParameter = {Nothing,
        New OutputParameter(1, "Mass Flow", UnitID.MassFlow, "lbm/sec", transFilePipeEnum.transFilePipeMassFlow),
        New OutputParameter(2, "Static Pressure Inlet", UnitID.Pressure, "psia", transFilePipeEnum.transFilePipePressureStatic),
        New OutputParameter(3, "Static Pressure Outlet", UnitID.Pressure, "psia", transFilePipeEnum.transFilePipePressureStatic),
        New OutputParameter(4, "Max. Percent of API 618 Limit", 0, "None")}
    Friend JctOutputParams() As OutputParameter = StationParams()
    Friend JctTransOutputParams() As OutputParameter = StationParams()
    Friend PipeTransOutputParams() As OutputParameter = StationParams()
    Friend PipeInternalParams() As OutputParameter = StationParams()
    Friend ForceSumOutputParams() As OutputParameter = {Nothing,
        New OutputParameter(1, "Max. Force", UnitID.Force, "lbf"),
        New OutputParameter(2, "Min. Force", UnitID.Force, "lbf")}
    Friend PipeHTOutputParams() As OutputParameter = {Nothing}
    Friend SlurryOutputParams() As OutputParameter = {Nothing}
    Friend SlurryTransOutputParams() As OutputParameter = {Nothing}
    Friend PumpSumOutputParams() As OutputParameter = {Nothing}
    Friend ValveSumOutputParams() As OutputParameter = {Nothing}
    Friend HexSumOutputParams() As OutputParameter = {Nothing}
    Friend TankSumOutputParams() As OutputParameter = {Nothing}
    Friend PumpTransSumOutputParams() As OutputParameter = {Nothing}
    Friend ValveTransSumOutputParams() As OutputParameter = {Nothing}
    Friend HexTransSumOutputParams() As OutputParameter = {Nothing}
    Friend TankTransSumOutputParams() As OutputParameter = {Nothing}
    Friend PipeOptOutputParams() As OutputParameter = {Nothing}
    Friend CostReportOutputParams() As OutputParameter = {Nothing}

    ''' <summary>
    ''' Every parameter of the table in ID order, in its internal units, in grid columns 1, 2, ...
    ''' </summary>
    Friend Function DefaultDisplayOrder(ByVal Params() As OutputParameter) As OutputDisplayStruct()
        Dim Order(Params.Length - 1) As OutputDisplayStruct
        For i As Integer = 1 To Params.Length - 1
            Order(i) = New OutputDisplayStruct With {.ParamID = i, .GridColumn = i, .OutputDisplayUnits = Params(i).Units}
        Next
        Return Order
    End Function

    ''' <summary>
    ''' The output settings; the display orders are 1-based. Digits is the number of significant
    ''' figures shown.
    ''' </summary>
    Friend Class OutputDataClass
        Friend Title As String = ""
        Friend Digits As Integer = 4
        Friend MaxMinTransientType As OutputListControl.eRuntimeOrMaxMin = OutputListControl.eRuntimeOrMaxMin.ShowSummary
        Friend ShowResultsDiagCol As Integer
        Friend DisplayOrderPipe() As OutputDisplayStruct = DefaultDisplayOrder(PipeOutputParams)
        Friend DisplayOrderJct() As OutputDisplayStruct = DefaultDisplayOrder(JctOutputParams)
        Friend DisplayOrderPipeTrans() As OutputDisplayStruct = DefaultDisplayOrder(PipeTransOutputParams)
        Friend DisplayOrderPipeHT() As OutputDisplayStruct = {Nothing}
        Friend DisplayOrderPumpSum() As OutputDisplayStruct = {Nothing}
        Friend DisplayOrderValveSum() As OutputDisplayStruct = {Nothing}
        Friend DisplayOrderHexSum() As OutputDisplayStruct = {Nothing}
        Friend DisplayOrderTankSum() As OutputDisplayStruct = {Nothing}

        Friend ReadOnly Property NumPipeTransParamsUsed As Integer
            Get
                Return DisplayOrderPipeTrans.Length - 1
            End Get
        End Property
    End Class

    Friend OutputData As New OutputDataClass

End Module
