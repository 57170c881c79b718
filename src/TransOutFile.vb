''' <summary>
''' Reads the run's results file: CSV, column names in the first line, one row per saved time
''' step. Values are held in internal units (psia, lbm/sec, feet/sec, lbf) and converted on request.
''' </summary>
Friend Class TransOutFileClass

    Friend FileName As String = ""
    Private Columns As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private Rows As New List(Of Single())

    Friend ReadOnly Property FileIsOpen As Boolean
        Get
            Return Rows.Count > 0
        End Get
    End Property

    Friend ReadOnly Property NumTimeSteps As Integer
        Get
            OpenIfClosed()
            Return Rows.Count
        End Get
    End Property

    Friend ReadOnly Property TimeValue(ByVal StepIndex As Integer) As Single
        Get
            OpenIfClosed()
            Return Rows(StepIndex)(0)
        End Get
    End Property

    ''' <summary>
    ''' Leaves the file closed when it is missing or cannot be read.
    ''' </summary>
    Friend Sub OpenFile(ByVal ShowErrors As Boolean, ByVal ScenarioIndex As Integer, ByVal ReadSummaryOnly As Boolean, ByVal Batch As Boolean)
        CloseFile(False)
        Try
            Dim Lines() As String = IO.File.ReadAllLines(FileName)
            Dim Names() As String = Lines(0).Split(","c)
            For i As Integer = 0 To Names.Length - 1
                Columns(Names(i).Trim) = i
            Next
            For Each Line As String In Lines.Skip(1)
                If Line.Trim = "" Then Continue For
                Rows.Add(Array.ConvertAll(Line.Split(","c), Function(v) Single.Parse(v, Globalization.CultureInfo.InvariantCulture)))
            Next
        Catch ex As Exception
            WriteLog(ex)
            CloseFile(False)
        End Try
    End Sub

    Friend Sub CloseFile(ByVal Batch As Boolean)
        Columns.Clear()
        Rows.Clear()
    End Sub

    Private Function PipeColumnName(ByVal PipeType As transFilePipeEnum, ByVal PipeNumber As Integer, ByVal Station As Integer) As String
        Dim Quantity As String = ""
        Select Case PipeType
            Case transFilePipeEnum.transFilePipePressureStatic
                Quantity = "Static Pressure (psia)"
            Case transFilePipeEnum.transFilePipeMassFlow
                Quantity = "Mass Flow (lbm/s)"
            Case transFilePipeEnum.transFilePipeSonicVelocity
                Quantity = "Sonic Velocity (ft/s)"
        End Select
        Return "Pipe " & PipeNumber & " Station " & Station & " " & Quantity
    End Function

    Private Function InternalUnits(ByVal PipeType As transFilePipeEnum) As String
        Select Case PipeType
            Case transFilePipeEnum.transFilePipePressureStatic
                Return "psia"
            Case transFilePipeEnum.transFilePipeMassFlow
                Return "lbm/sec"
            Case Else
                Return "feet/sec"
        End Select
    End Function

    ''' <summary>
    ''' A read finds the file closed where a reader before it closed it: the Excel export opens it
    ''' once, and its max/min writers close it after each item.
    ''' </summary>
    Private Sub OpenIfClosed()
        If Not FileIsOpen Then OpenFile(False, -1, False, False)
    End Sub

    Private Function ColumnIndex(ByVal Name As String) As Integer
        OpenIfClosed()
        If Not Columns.ContainsKey(Name) Then Throw New ArgumentException("The results file " & FileName & " has no column """ & Name & """.")
        Return Columns(Name)
    End Function

    ''' <summary>
    ''' The time steps inside both the step range and the time range; -1 leaves a bound open.
    ''' </summary>
    Private Function SelectSteps(ByVal StartTime As Single, ByVal StopTime As Single, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As List(Of Integer)
        Dim Steps As New List(Of Integer)
        Dim Tolerance As Single = 0.0001F
        For i As Integer = Math.Max(StartIndex, 0) To Rows.Count - 1
            If EndIndex >= 0 AndAlso i > EndIndex Then Exit For
            If Rows(i)(0) < StartTime - Tolerance Then Continue For
            If StopTime >= 0 AndAlso Rows(i)(0) > StopTime + Tolerance Then Exit For
            Steps.Add(i)
        Next
        Return Steps
    End Function

    ''' <summary>
    ''' Fills Values from index 1, leaving slot 0 unused. LastStation is the pipe's last station.
    ''' </summary>
    Friend Sub GetRangePipeXStreamValues(ByVal PipeType As transFilePipeEnum, ByVal PipeNumber As Integer, ByVal Station As Integer, ByRef LastStation As Integer, ByRef Values() As Single, ByVal StartTime As Single, ByVal StopTime As Single, ByVal StartIndex As Integer, ByVal EndIndex As Integer, ByVal Units As String, ByVal Batch As Boolean, ByVal ShowErrors As Boolean, ByVal Progress As Object)
        Dim Col As Integer = ColumnIndex(PipeColumnName(PipeType, PipeNumber, Station))
        Dim Steps As List(Of Integer) = SelectSteps(StartTime, StopTime, StartIndex, EndIndex)
        ReDim Values(Steps.Count)
        For i As Integer = 0 To Steps.Count - 1
            Values(i + 1) = CSng(ConvertUnits(Rows(Steps(i))(Col), InternalUnits(PipeType), Units))
        Next
        LastStation = Station
        Do While Columns.ContainsKey(PipeColumnName(PipeType, PipeNumber, LastStation + 1))
            LastStation += 1
        Loop
    End Sub

    ''' <summary>
    ''' Fills the caller's array from index 0.
    ''' </summary>
    Friend Sub GetRangePipeWHValues(ByVal PipeType As transFilePipeEnum, ByVal PipeNumber As Integer, ByVal Station As Integer, ByRef LastStation As Integer, ByRef Values() As Single, ByVal StartTime As Single, ByVal StopTime As Single, ByVal StartIndex As Integer, ByVal EndIndex As Integer, ByVal Units As String, ByVal Batch As Boolean, ByVal ShowErrors As Boolean, ByVal Progress As Object)
        Dim OneBased() As Single = Nothing
        GetRangePipeXStreamValues(PipeType, PipeNumber, Station, LastStation, OneBased, StartTime, StopTime, StartIndex, EndIndex, Units, Batch, ShowErrors, Progress)
        Array.Copy(OneBased, 1, Values, 0, Math.Min(Values.Length, OneBased.Length - 1))
    End Sub

    ''' <summary>
    ''' The force of a force set in lbf, from index 1: the pressure force, with the momentum and
    ''' friction forces added on request where the file has them.
    ''' </summary>
    Friend Sub GetRangeForceValues(ByVal StartIndex As Integer, ByVal IncludeMomentum As Boolean, ByVal IncludeFriction As Boolean, ByVal ForceSetID As Integer, ByRef Values() As Single, ByVal StartTime As Single, ByVal StopTime As Single, ByVal Batch As Boolean, ByVal Progress As Object)
        Dim Cols As New List(Of Integer) From {ColumnIndex("ForceSet " & ForceSetID & " Pressure Force (lbf)")}
        If IncludeMomentum AndAlso Columns.ContainsKey("ForceSet " & ForceSetID & " Momentum Force (lbf)") Then Cols.Add(Columns("ForceSet " & ForceSetID & " Momentum Force (lbf)"))
        If IncludeFriction AndAlso Columns.ContainsKey("ForceSet " & ForceSetID & " Friction Force (lbf)") Then Cols.Add(Columns("ForceSet " & ForceSetID & " Friction Force (lbf)"))
        Dim Steps As List(Of Integer) = SelectSteps(StartTime, StopTime, StartIndex, -1)
        ReDim Values(Steps.Count)
        For i As Integer = 0 To Steps.Count - 1
            For Each Col As Integer In Cols
                Values(i + 1) += Rows(Steps(i))(Col)
            Next
        Next
    End Sub

    ''' <summary>
    ''' As GetRangeForceValues, into a list from index 0.
    ''' </summary>
    Friend Sub GetRangeForceValuesInList(ByVal IncludeMomentum As Boolean, ByVal IncludeFriction As Boolean, ByVal ForceSetID As Integer, ByVal Values As List(Of Single), ByVal StartTime As Single, ByVal StopTime As Single, ByVal Batch As Boolean, ByVal Progress As Object)
        Dim OneBased() As Single = Nothing
        GetRangeForceValues(0, IncludeMomentum, IncludeFriction, ForceSetID, OneBased, StartTime, StopTime, Batch, Progress)
        Values.AddRange(OneBased.Skip(1))
    End Sub

    Friend Function GetMaxMinTransWHSummaryValue(ByVal PipeType As transFilePipeEnum, ByVal PipeNumber As Integer, ByVal Station As Integer, ByVal MaxMin As MaxMinEnum, ByVal Units As String, ByVal AllTime As Boolean) As Single
        Dim Col As Integer = ColumnIndex(PipeColumnName(PipeType, PipeNumber, Station))
        Dim Values As IEnumerable(Of Single) = Rows.Select(Function(r) r(Col))
        Dim Value As Single = If(MaxMin = MaxMinEnum.MaxFlag, Values.Max, Values.Min)
        Return CSng(ConvertUnits(Value, InternalUnits(PipeType), Units))
    End Function

End Class
