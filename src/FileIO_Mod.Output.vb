''' <summary>
''' The run's output values, shared by the Output window's grids and the Excel export, read from
''' the results file (TransOutFile opens it when it is closed). Values are in internal units unless
''' units are asked; times are in TransientControl.TimeUnits; a time step is a 0-based saved step.
''' </summary>
Partial Module FileIO_Mod

    ''' <summary>
    ''' The output parameters of an object kind, indexed by parameter ID.
    ''' </summary>
    Friend Function GetOutputParams(ByVal ObjectType As objtypesEnum) As OutputParameter()
        Select Case ObjectType
            Case objtypesEnum.objtypePipe : Return PipeOutputParams
            Case objtypesEnum.objtypeJct : Return JctOutputParams
            Case objtypesEnum.objtypeJctTransient : Return JctTransOutputParams
            Case objtypesEnum.objtypePipeTransient, objtypesEnum.objtypePipeTransientMaxMin : Return PipeTransOutputParams
            Case objtypesEnum.objtypePipeInternal : Return PipeInternalParams
            Case objtypesEnum.objtypeForceSet : Return ForceSumOutputParams
        End Select
        Return {Nothing}
    End Function

    ''' <summary>
    ''' The shown parameters of an object kind with their unit families and display units, in
    ''' display order; a kind without a display order of OutputData shows its whole table.
    ''' </summary>
    Friend Sub GetListOfOutputParams(ByVal ObjectType As objtypesEnum, ByVal ParamIDs As List(Of Integer), ByVal UnitFamilies As List(Of Integer), ByVal Units As List(Of String), ByVal TransFileIndex As Integer)
        Dim Params() As OutputParameter = GetOutputParams(ObjectType)
        Dim Order() As OutputDisplayStruct
        Select Case ObjectType
            Case objtypesEnum.objtypePipe : Order = OutputData.DisplayOrderPipe
            Case objtypesEnum.objtypeJct : Order = OutputData.DisplayOrderJct
            Case objtypesEnum.objtypePipeTransient, objtypesEnum.objtypePipeTransientMaxMin : Order = OutputData.DisplayOrderPipeTrans
            Case Else : Order = DefaultDisplayOrder(Params)
        End Select
        For i As Integer = 1 To Order.Length - 1
            ParamIDs.Add(Order(i).ParamID)
            UnitFamilies.Add(Params(Order(i).ParamID).Family)
            Units.Add(Order(i).OutputDisplayUnits)
        Next
    End Sub

    ''' <summary>
    ''' The objects of the kind by tag, in tag order, each with its index: pipes, junctions, or
    ''' force sets (tag = ID).
    ''' </summary>
    Friend Function GetSortedTagIndexList(ByVal ObjectType As objtypesEnum) As SortedList(Of Integer, Integer)
        Dim List As New SortedList(Of Integer, Integer)
        Select Case ObjectType
            Case objtypesEnum.objtypeJct, objtypesEnum.objtypeJctTransient
                For i As Integer = 1 To MaxJctIndex
                    List.Add(JctObj(i).Tag, i)
                Next
            Case objtypesEnum.objtypeForceSet
                For i As Integer = 1 To ForceSetManager.NumberofForceSets
                    List.Add(ForceSetManager(i).ForceSetID, i)
                Next
            Case Else
                For i As Integer = 1 To MaxPipeIndex
                    List.Add(PipeObj(i).Tag, i)
                Next
        End Select
        Return List
    End Function

    ''' <summary>
    ''' The value of a parameter of the object with index ObjectIndex at a time step, in Units
    ''' ("" for internal units). A pipe's values are at its inlet, the outlet pressure at its last
    ''' station; a junction's at the pipe end it connects to; pipe transient and pipe internal
    ''' values at Station. A force set's are over the whole run, momentum and friction included
    ''' where the file has them.
    ''' </summary>
    Friend Function GetSingleExcelExportValue(ByVal TransFileIndex As Integer, ByVal ObjectType As objtypesEnum, ByVal ObjectTag As Integer, ByVal ObjectIndex As Integer, ByVal ParamID As Integer, ByVal TimeStep As Integer, Optional ByVal Station As Integer = 0, Optional ByVal Units As String = "") As Single
        Dim Param As OutputParameter = GetOutputParams(ObjectType)(ParamID)
        Dim PipeIndex As Integer = ObjectIndex
        Select Case ObjectType
            Case objtypesEnum.objtypePipe
                If ParamID = 3 Then Station = PipeObj(PipeIndex).NSections
                If ParamID = 4 Then Return PipeObj(PipeIndex).PFAMaxPercentOfAPILimit
            Case objtypesEnum.objtypeJct, objtypesEnum.objtypeJctTransient
                SolverGasTransLoop.GetConnectingPipeSectionNums(ObjectIndex, PipeIndex, Station, 0, 0)
            Case objtypesEnum.objtypeForceSet
                Dim Forces() As Single = Nothing
                TransOutFile.GetRangeForceValues(0, True, True, ForceSetManager(ObjectIndex).ForceSetID, Forces, 0, -1, False, Nothing)
                Return CSng(ConvertUnits(If(ParamID = 1, Forces.Skip(1).Max, Forces.Skip(1).Min), Param.Units, Units))
        End Select
        Dim Values() As Single = Nothing
        TransOutFile.GetRangePipeXStreamValues(Param.Quantity, PipeObj(PipeIndex).Number, Station, 0, Values, 0, -1, TimeStep, TimeStep, Units, False, False, Nothing)
        Return Values(1)
    End Function

    ''' <summary>
    ''' This program's output parameters are all numbers: no parameter has a text.
    ''' </summary>
    Friend Function GetStringExcelExportValue(ByVal ObjectType As objtypesEnum, ByVal ObjectTag As Integer, ByVal ObjectIndex As Integer, ByVal ParamID As Integer, ByVal TimeStep As Integer) As String
        Return ""
    End Function

    ''' <summary>
    ''' Sets Values(PipeIndex) to the pipe's parameter in Units. The flags change nothing here.
    ''' </summary>
    Friend Sub GetPipeOutputVars(ByRef Values() As Double, ByVal ParamID As Integer, ByVal Units As String, ByVal PipeIndex As Integer, ByVal Flag1 As Boolean, ByVal Flag2 As Boolean, ByVal TimeStep As Integer, ByVal Flag3 As Boolean)
        Values(PipeIndex) = GetSingleExcelExportValue(1, objtypesEnum.objtypePipe, PipeObj(PipeIndex).Tag, PipeIndex, ParamID, TimeStep, 0, Units)
    End Sub

    ''' <summary>
    ''' Sets Values(JctIndex) to the junction's parameter in Units. The other arguments change
    ''' nothing here.
    ''' </summary>
    Friend Sub GetJctOutputVars(ByRef Values() As Double, ByVal ParamID As Integer, ByVal Units As String, ByVal JctIndex As Integer, ByVal Flag1 As Boolean, ByVal TimeStep As Integer, ByVal Flag2 As Boolean, ByVal Unused As Integer, ByVal Flag3 As Boolean)
        Values(JctIndex) = GetSingleExcelExportValue(1, objtypesEnum.objtypeJct, JctObj(JctIndex).Tag, JctIndex, ParamID, TimeStep, 0, Units)
    End Sub

    ''' <summary>
    ''' The largest or smallest value over the run of a pipe transient parameter at a station,
    ''' and the time of its first occurrence.
    ''' </summary>
    Private Function StationMaxMin(ByVal ParamID As Integer, ByVal PipeIndex As Integer, ByVal Station As Integer, ByVal MaxMin As MaxMinEnum, ByRef Time As Single) As Single
        Dim Values() As Single = Nothing
        TransOutFile.GetRangePipeXStreamValues(PipeTransOutputParams(ParamID).Quantity, PipeObj(PipeIndex).Number, Station, 0, Values, 0, -1, -1, -1, "", False, False, Nothing)
        Dim Best As Integer = 1
        For i As Integer = 2 To Values.Length - 1
            If If(MaxMin = MaxMinEnum.MaxFlag, Values(i) > Values(Best), Values(i) < Values(Best)) Then Best = i
        Next
        Time = Convert_From_seconds(TransOutFile.TimeValue(Best - 1), TransientControl.TimeUnits)
        Return Values(Best)
    End Function

    Friend Function GetMaxMinDetailedExcelValues(ByVal TransFileIndex As Integer, ByVal ParamID As Integer, ByVal PipeIndex As Integer, ByVal Station As Integer, ByVal MaxMin As MaxMinEnum) As Single
        Return StationMaxMin(ParamID, PipeIndex, Station, MaxMin, 0)
    End Function

    Friend Function GetMaxMinDetailedExcelTime(ByVal TransFileIndex As Integer, ByVal ParamID As Integer, ByVal PipeIndex As Integer, ByVal Station As Integer, ByVal MaxMin As MaxMinEnum) As Single
        Dim Time As Single
        StationMaxMin(ParamID, PipeIndex, Station, MaxMin, Time)
        Return Time
    End Function

    ''' <summary>
    ''' The largest or smallest value over the run and all stations of the pipe, in internal
    ''' units (the callers convert: LocationFactor and Units change nothing here); Station is set
    ''' to the first station that has it.
    ''' </summary>
    Friend Function GetMaxMinSummaryExcelValues(ByVal NumExtraMaxMin As Integer, ByVal LocationFactor As Integer, ByVal ParamID As Integer, ByVal PipeIndex As Integer, ByRef Station As Integer, ByVal MaxMin As MaxMinEnum, ByVal Units As String) As Single
        Dim Best As Single
        For s As Integer = 0 To PipeObj(PipeIndex).NSections
            Dim Value As Single = GetMaxMinDetailedExcelValues(1, ParamID, PipeIndex, s, MaxMin)
            If s = 0 OrElse If(MaxMin = MaxMinEnum.MaxFlag, Value > Best, Value < Best) Then
                Best = Value
                Station = s
            End If
        Next
        Return Best
    End Function

    ''' <summary>
    ''' The time of the summary value, found at Station.
    ''' </summary>
    Friend Function GetMaxMinSummaryExcelTime(ByVal NumExtraMaxMin As Integer, ByVal ParamID As Integer, ByVal PipeIndex As Integer, ByVal Station As Integer, ByVal MaxMin As MaxMinEnum) As Single
        Return GetMaxMinDetailedExcelTime(1, ParamID, PipeIndex, Station, MaxMin)
    End Function

End Module
