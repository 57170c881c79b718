' Supports a pulsation frequency analysis: it turns a flow junction or fixed-flow pump into a
' short pulse forcing function, checks that the settings and the pulse are still valid, and turns
' transient results into frequency-domain tables and API 618 limit checks.
' GetPulseDataFromJunction reads the junction's steady baseline into the shared
' mvarInitialSteadyStateFlow. That baseline sets the height of the pulse ApplyPulse writes, and
' CheckPFADataIsConsistent later compares the junction against it. After a transient run,
' GetPFAFrequencyData and GetForceVsFrequencyData rebuild their module-level tables from series
' read out of TransOutFile, pass each series through FFTData and return sorted DataViews.
' CheckAPI618 and CreateAPI618LimitCurveForGraphs apply the same velocity and threshold arithmetic
' to FFT output: the first flags stations whose spectral peaks exceed the allowed amplitude, and
' the second draws that allowed curve.
Imports NationalInstruments
Imports NationalInstruments.Analysis.Dsp

Module PFA_Mod

    Friend frmPFAFloat As New Form
    ''' <summary>
    ''' GetPFAFrequencyData rebuilds this table on each call and fills it through
    ''' AddRowToFrequencyResponseDataTable. It stays Nothing until the first such call, so the
    ''' add-row function can't be used before then.
    ''' </summary>
    Private FrequencyResponseDataTable As DataTable
    ''' <summary>
    ''' Has the same lifetime as the frequency-response table, but GetForceVsFrequencyData rebuilds
    ''' it and AddRowToForceVsFrequencyTable fills it.
    ''' </summary>
    Private ForceVsFrequencyDataTable As DataTable
    ''' <summary>
    ''' Holds the steady flow, or pump design flow/head, last read from the pulse junction by
    ''' GetPulseDataFromJunction. It is the baseline for the pulse height, and
    ''' CheckPFADataIsConsistent compares the junction and its transient profile against it. It is
    ''' not reset when the junction doesn't qualify, so in that case it keeps the value from an
    ''' earlier call.
    ''' </summary>
    Private mvarInitialSteadyStateFlow As Single

    Friend Enum ExcitePumpFreqCellTypeEnum
        Unavailable = -1
        NotSelected = 0
        Selected = 1
    End Enum

    ''' <summary>
    ''' Records the worst over-limit spectral bin for one pipe station during CheckAPI618. Only
    ''' stations whose violatedAPILimitation ends up True are kept for reporting.
    ''' </summary>
    Private Structure maxAPIViolationForPipeSection
        Friend violatedAPILimitation As Boolean
        Friend pipeNumber As Integer
        Friend pipeStation As Integer
        Friend harmonicFrequency As Single
        Friend amplitude As Single
        Friend amplitudeLimit As Single
        Friend maxPercentOfLimit As Single

        ''' <summary>
        ''' The -1 fields mean no violation has been recorded yet. maxPercentOfLimit starts at 0, so
        ''' the first bin over 100 percent always replaces it through UpdateMaxViolationData.
        ''' </summary>
        Public Sub New(ByVal pipeIndex As Integer, ByVal pipeSection As Integer)
            violatedAPILimitation = False
            pipeNumber = PipeObj(pipeIndex).Number
            Me.pipeStation = pipeSection
            harmonicFrequency = -1
            amplitude = -1
            amplitudeLimit = -1
            maxPercentOfLimit = 0
        End Sub

        Friend Sub UpdateMaxViolationData(ByVal newFrequency As Single, ByVal newAmplitude As Single, ByVal newAmplitudeLimit As Single, ByVal newPercentOfLimit As Single)
            harmonicFrequency = newFrequency
            amplitude = newAmplitude
            amplitudeLimit = newAmplitudeLimit
            maxPercentOfLimit = newPercentOfLimit
        End Sub

    End Structure

    Private mvarChangeHarmonicHeaders As Boolean = False

    Friend Property ChangeHarmonicHeaders() As Boolean
        Get
            Return mvarChangeHarmonicHeaders
        End Get
        Set(ByVal Value As Boolean)
            mvarChangeHarmonicHeaders = Value
        End Set
    End Property


    ''' <summary>
    ''' Resolves the pulse junction and sets the pulse magnitude in the caller's parameters,
    ''' changing LocalPFAParams in place because it is ByRef; it also refreshes
    ''' mvarInitialSteadyStateFlow. Only a fixed-flow pump, or an assigned flow of steady-state or
    ''' envelope type, sets the junction index, baseline and units. Any other junction leaves them
    ''' unchanged but still runs the magnitude step below.
    ''' </summary>
    Friend Sub GetPulseDataFromJunction(ByRef LocalPFAParams As PFAParamsStruct)

        ' A tag of zero or less means no pulse location is chosen, so nothing is changed, not even
        ' the magnitude.
        If LocalPFAParams.PFAPulseLocationTag <= 0 Then Return

        If JctObj(JctIndexFromTag(LocalPFAParams.PFAPulseLocationTag)) Is Nothing Then Return

        With JctObj(JctIndexFromTag(LocalPFAParams.PFAPulseLocationTag))
            Select Case .JctType
                Case JunctionType.Pump
                    If .JPump.IsFixedFlowPump Then
                        LocalPFAParams.PFAPulseLocationJctIndex = JctIndexFromTag(LocalPFAParams.PFAPulseLocationTag)
                        mvarInitialSteadyStateFlow = .JPump.DesignFlowHead
                        LocalPFAParams.PFAPulseMagnitudeUnits = .JPump.DesignFlowHeadUnits
                    End If
                Case JunctionType.Flow
                    With .JFlowKnown
                        Select Case .FlowType
                            Case AssignedFlow.AssignedFlowType.SteadyState, AssignedFlow.AssignedFlowType.EnvelopeFlow
                                LocalPFAParams.PFAPulseLocationJctIndex = JctIndexFromTag(LocalPFAParams.PFAPulseLocationTag)
                                mvarInitialSteadyStateFlow = .Flow
                                LocalPFAParams.PFAPulseMagnitudeUnits = .FlowUnits
                            Case Else
                                'nothing
                        End Select
                    End With
            End Select
        End With

        ' The magnitude is an absolute value, not an increment. For example, a baseline of 50
        ' gives 100 when automatic (twice the baseline), or 70 when the user gives 20. A negative
        ' user value yields -1.
        Select Case LocalPFAParams.PFAPulseMagnitudeType
            Case PFAParamsStruct.PulseMagnitudeType.AutomaticallyCalculated
                LocalPFAParams.PFAPulseMagnitudeValue = 2 * mvarInitialSteadyStateFlow
                LocalPFAParams.PFAUserPulseMagnitudeValue = -1 'to flag it does not apply
            Case PFAParamsStruct.PulseMagnitudeType.UserSpecified
                If LocalPFAParams.PFAUserPulseMagnitudeValue >= 0 Then
                    LocalPFAParams.PFAPulseMagnitudeValue = LocalPFAParams.PFAUserPulseMagnitudeValue + mvarInitialSteadyStateFlow
                Else
                    LocalPFAParams.PFAPulseMagnitudeValue = -1
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Returns 6 × heads × RPM × (1 + buffer/100) / 60, or -1 when heads are below 1, speed is not
    ''' positive or the buffer is negative. For example, 3 heads at 600 RPM with a 10 percent buffer
    ''' gives 6 × 3 × 600 × 1.1 / 60 = 198.
    ''' </summary>
    Friend Function EstimateCutoffFrequency(ByVal NumberOfHeads As Single, ByVal Speed_RPM As Single, ByVal SpeedBuffer_Percent As Single) As Single

        If NumberOfHeads < 1 Or Speed_RPM <= 0 Or SpeedBuffer_Percent < 0 Then Return -1

        Return (6 * NumberOfHeads * Speed_RPM * (1 + SpeedBuffer_Percent / 100) / 60)

    End Function

    ''' <summary>
    ''' Writes a four-point pulse profile onto the selected junction's first transient data set,
    ''' replacing what was there. The profile holds the baseline at time 0, the pulse magnitude at
    ''' one and two base time steps, and the baseline again at three. With a step of 0.001, baseline
    ''' 50 and pulse 100, the points are (0,50), (0.001,100), (0.002,100) and (0.003,50).
    ''' ShowForcingFunctionApplicationMessage comes back False only when the new profile equals the
    ''' existing one.
    ''' </summary>
    Friend Sub ApplyPulse(ByRef LocalPFAParams As PFAParamsStruct, Optional ByVal TimeStepFromAnalysisSetup As Single = -1, Optional ByRef ShowForcingFunctionApplicationMessage As Boolean = True)

        Dim JctIndex As Integer
        Dim ProfileIndex As Integer = 0
        Dim PulseDataSet As New RawDataSet

        If LocalPFAParams.PFAPulseLocationTag <= 0 Then Return

        If JctObj(JctIndexFromTag(LocalPFAParams.PFAPulseLocationTag)) Is Nothing Then Return

        ' The flag is reset before any comparison so a False from the caller doesn't carry over;
        ' the two early returns above leave it untouched.
        ShowForcingFunctionApplicationMessage = True

        ' This call must run first, because it fills PFAPulseMagnitudeValue, the units and the
        ' baseline that the profile below uses.
        GetPulseDataFromJunction(LocalPFAParams)

        JctIndex = JctIndexFromTag(LocalPFAParams.PFAPulseLocationTag)

        ' A supplied step overwrites the shared GasTranSettings.GasTranBaseTimeStep, so it also
        ' changes that setting for every other reader, not only this profile. The default -1 keeps
        ' the current value.
        If TimeStepFromAnalysisSetup > -1 Then
            GasTranSettings.GasTranBaseTimeStep = TimeStepFromAnalysisSetup
        End If

        Select Case JctObj(JctIndex).JctType
            Case JunctionType.Flow
                With JctObj(JctIndex).JFlowKnown
                    With PulseDataSet
                        ' Y group 1 carries flow in the pulse units. Y group 2 holds the junction
                        ' temperature constant at all four times, so only the flow changes.
                        .ResetNumYGroups(2)
                        .XUnits = TransientControl.TimeStepUnits
                        .YUnits(1) = LocalPFAParams.PFAPulseMagnitudeUnits
                        .YUnits(2) = JctObj(JctIndex).JFlowKnown.TemperatureUnits
                        .ReDimNumRows(4, False, False)
                        .AddXYData(0, JctObj(JctIndex).JFlowKnown.Flow, 1, 1, False)
                        .AddXYData(1 * GasTranSettings.GasTranBaseTimeStep, LocalPFAParams.PFAPulseMagnitudeValue, 1, 2, False)
                        .AddXYData(2 * GasTranSettings.GasTranBaseTimeStep, LocalPFAParams.PFAPulseMagnitudeValue, 1, 3, False)
                        .AddXYData(3 * GasTranSettings.GasTranBaseTimeStep, JctObj(JctIndex).JFlowKnown.Flow, 1, 4, False)
                        .AddXYData(0, JctObj(JctIndex).JFlowKnown.Temperature, 2, 1, False)
                        .AddXYData(1 * GasTranSettings.GasTranBaseTimeStep, JctObj(JctIndex).JFlowKnown.Temperature, 2, 2, False)
                        .AddXYData(2 * GasTranSettings.GasTranBaseTimeStep, JctObj(JctIndex).JFlowKnown.Temperature, 2, 3, False)
                        .AddXYData(3 * GasTranSettings.GasTranBaseTimeStep, JctObj(JctIndex).JFlowKnown.Temperature, 2, 4, False)
                    End With
                    'check to see if the data is the same
                    If JctObj(JctIndex).JFlowKnown.TransientData(ProfileIndex).Equals(PulseDataSet) Then ShowForcingFunctionApplicationMessage = False
                    ' The Equals test on the old profile has to come before this clear, since
                    ' afterwards the data set no longer holds what was there.
                    .ClearAllTransientData(ProfileIndex, False, 1)
                    .TransientData(0).CopyMeFrom(PulseDataSet)
                    ' Converts the copied profile to solver units. SetupTransientData and the
                    ' TransientExists flag then make the junction use it.
                    .TransientData(0).SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                    JctObj(JctIndex).SetupTransientData(True)
                    JctObj(JctIndex).TransientExists = True
                    JctObj(JctIndex).UpdateJctLabel(True)
                    ' RepeatTransient False keeps the four points from repeating, and the
                    ' remaining options are zeroed. This branch also zeroes Periodic and
                    ' ChoppedSine, which the pump branch leaves as they are.
                    .RepeatTransient(ProfileIndex) = False
                    .TransientSpecialCondition = 0
                    .PctDependentValues = 0
                    .AbsoluteTime = 0
                    .Periodic = 0
                    .ChoppedSine = 0
                End With
            Case JunctionType.Pump
                With JctObj(JctIndex).JPump
                    ' A pump gets a single Y group, its design flow/head, used as the baseline at
                    ' both ends with the pulse magnitude in between; there is no temperature
                    ' series.
                    With PulseDataSet
                        .ResetNumYGroups(1)
                        .XUnits = TransientControl.TimeStepUnits
                        .YUnits(1) = LocalPFAParams.PFAPulseMagnitudeUnits
                        .ReDimNumRows(4, False, False)
                        .AddXYData(0, JctObj(JctIndex).JPump.DesignFlowHead, 1, 1, False)
                        .AddXYData(1 * GasTranSettings.GasTranBaseTimeStep, LocalPFAParams.PFAPulseMagnitudeValue, 1, 2, False)
                        .AddXYData(2 * GasTranSettings.GasTranBaseTimeStep, LocalPFAParams.PFAPulseMagnitudeValue, 1, 3, False)
                        .AddXYData(3 * GasTranSettings.GasTranBaseTimeStep, JctObj(JctIndex).JPump.DesignFlowHead, 1, 4, False)
                    End With
                    'check to see if the data is the same
                    If JctObj(JctIndex).JPump.TransientData(ProfileIndex).Equals(PulseDataSet) Then ShowForcingFunctionApplicationMessage = False
                    .ClearAllTransientData(ProfileIndex, False)
                    .TransientData(0).CopyMeFrom(PulseDataSet)
                    .TransientData(0).SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                    JctObj(JctIndex).SetupTransientData(True)
                    JctObj(JctIndex).TransientExists = True
                    JctObj(JctIndex).UpdateJctLabel(True)
                    .RepeatTransient(ProfileIndex) = False
                    .TransientSpecialCondition = 0
                    .PctDependentValues = 0
                    .AbsoluteTime = 0
                End With
        End Select

    End Sub

    Friend Function GeneratePulse(ByRef LocalPFAParams As PFAParamsStruct, ByVal FlowUnits As String, Optional ByVal IsForFFT As Boolean = False) As RawDataSet

    End Function

    ''' <summary>
    ''' Computes a magnitude spectrum of BlockSize samples and appends one frequency and one scaled
    ''' magnitude per bin to the caller's lists. Those lists must already exist and are not cleared
    ''' first. All BlockSize bins are returned, including those past half the sample rate. When
    ''' forFRF is False, the samples start at element 1 of DataToFFT, so it needs at least BlockSize
    ''' + 1 elements; when True, they start at element 0.
    ''' </summary>
    Friend Sub FFTData(ByVal DataToFFT() As Single, ByVal BlockSize As Integer, ByVal SampleRate As Double, ByRef FrequencyList As List(Of Double), ByRef MagnitudeList As List(Of Double), Optional ByRef ComplexDataArrayReturned() As ComplexDouble = Nothing, Optional ByVal forFRF As Boolean = False, Optional ByVal makeAmplitudePeakToPeak As Boolean = False)
        Dim i As Integer
        Dim OneSidedSpectrumMagnitude As Double
        Dim ComplexDataArray(BlockSize - 1) As ComplexDouble
        Dim RealDataArray(BlockSize - 1) As Double
        Dim DoubleDataArray(BlockSize - 1) As Double
        Dim ImaginaryDataArray(BlockSize - 1) As Double

        ' Each Single is widened through its string form, so the Double matches the decimal the
        ' Single prints as (0.1 stays 0.1) rather than its exact binary value. CStr and
        ' Double.Parse both use the current culture.
        DoubleDataArray = Array.ConvertAll(Of Single, Double)(DataToFFT, Function(x) Double.Parse(CStr(x)))
        ' In this module, forFRF True is used for the solver flow series and False for the
        ' pressure and force series, whose element 0 is left out of the transform.
        If forFRF Then
            Array.Copy(DoubleDataArray, 0, RealDataArray, 0, BlockSize)
        Else
            Array.Copy(DoubleDataArray, 1, RealDataArray, 0, BlockSize)
        End If
        ' The imaginary parts stay zero, so the transform input is purely real.
        ComplexDataArray = ComplexDouble.ComposeArray(RealDataArray, ImaginaryDataArray)

        Transforms.Fft(ComplexDataArray)
        ' The caller receives the transformed complex bins, which ProcessPipeStationPressureData
        ' divides bin by bin.
        ComplexDataArrayReturned = ComplexDataArray

        For i = 0 To BlockSize - 1
            ' Bin i lies at i × SampleRate / BlockSize. For example, 1000 samples per second over
            ' 500 samples gives 2 Hz spacing, so bin 10 is 20 Hz.
            FrequencyList.Add(i * SampleRate / BlockSize)
            OneSidedSpectrumMagnitude = ComplexDataArray(i).Magnitude
            ' A sine of amplitude A gives a bin magnitude of about A × N / 2, so 2/N recovers A
            ' and 4/N gives the peak-to-peak value 2A. Bin 0 is N times the magnitude of the mean,
            ' so it becomes 2 or 4 times that magnitude.
            If makeAmplitudePeakToPeak Then
                MagnitudeList.Add(4 / BlockSize * OneSidedSpectrumMagnitude)
            Else
                MagnitudeList.Add(2 / BlockSize * OneSidedSpectrumMagnitude)
            End If
        Next

    End Sub

    'table for frequency response table in section and pipe results
    Friend Function InitializeFrequencyResponseDataTable() As DataTable

        ' The function name doubles as the return variable. Rows are keyed by pipe, section and
        ' point index together, so a second row with the same three values is rejected.
        InitializeFrequencyResponseDataTable = New DataTable
        Dim PipeNum As New DataColumn("Pipe", GetType(System.Int32))
        Dim SectionNum As New DataColumn("Section", GetType(System.Int32))
        Dim PointIndex As New DataColumn("PointIndex", GetType(System.Int32))
        Dim ArgumentValue As New DataColumn("Argument", GetType(System.Double))
        Dim CalculatedValue As New DataColumn("Value", GetType(System.Double))

        InitializeFrequencyResponseDataTable.Columns.Add(PipeNum)
        InitializeFrequencyResponseDataTable.Columns.Add(SectionNum)
        InitializeFrequencyResponseDataTable.Columns.Add(PointIndex)
        InitializeFrequencyResponseDataTable.Columns.Add(ArgumentValue)
        InitializeFrequencyResponseDataTable.Columns.Add(CalculatedValue)
        InitializeFrequencyResponseDataTable.PrimaryKey = New DataColumn() {InitializeFrequencyResponseDataTable.Columns(0), InitializeFrequencyResponseDataTable.Columns(1), InitializeFrequencyResponseDataTable.Columns(2)}

    End Function

    'table for force vs frequency results
    Friend Function InitializeForceVsFrequencyTable() As DataTable

        ' Rows are keyed by force set name and point index, and the function name again serves as
        ' the return variable.
        InitializeForceVsFrequencyTable = New DataTable
        Dim ForceName As New DataColumn("ForceSetName", GetType(System.String))
        Dim PointIndex As New DataColumn("PointIndex", GetType(System.Int32))
        Dim ArgumentValue As New DataColumn("Argument", GetType(System.Double))
        Dim CalculatedValue As New DataColumn("Value", GetType(System.Double))

        InitializeForceVsFrequencyTable.Columns.Add(ForceName)
        InitializeForceVsFrequencyTable.Columns.Add(PointIndex)
        InitializeForceVsFrequencyTable.Columns.Add(ArgumentValue)
        InitializeForceVsFrequencyTable.Columns.Add(CalculatedValue)
        InitializeForceVsFrequencyTable.PrimaryKey = New DataColumn() {InitializeForceVsFrequencyTable.Columns(0), InitializeForceVsFrequencyTable.Columns(1)}

    End Function

    'add a row to the table
    Friend Function AddRowToFrequencyResponseDataTable(ByVal pipe As Integer, ByVal section As Integer, ByVal index As Integer, ByVal x As Double, ByVal y As Double) As Boolean

        ' NewRow is outside the Try, so a table that GetPFAFrequencyData hasn't created yet raises
        ' an exception here instead of returning False. Inside the Try, any failure, such as a
        ' duplicate key, returns False. Callers in this module ignore the result.
        Dim newDataRow As DataRow = FrequencyResponseDataTable.NewRow

        Try
            newDataRow(0) = pipe
            newDataRow(1) = section
            newDataRow(2) = index
            newDataRow(3) = x
            newDataRow(4) = y
            FrequencyResponseDataTable.Rows.Add(newDataRow)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    'add a row to the table
    Friend Function AddRowToForceVsFrequencyTable(ByVal forceSetName As String, ByVal index As Integer, ByVal x As Double, ByVal y As Double) As Boolean

        ' Follows the same pattern as the frequency-response adder: NewRow runs before the Try,
        ' and a duplicate (name, index) key makes Rows.Add throw, which returns False.
        Dim newDataRow As DataRow = ForceVsFrequencyDataTable.NewRow

        Try
            newDataRow(0) = forceSetName
            newDataRow(1) = index
            newDataRow(2) = x
            newDataRow(3) = y
            ForceVsFrequencyDataTable.Rows.Add(newDataRow)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the frequency-response table for the requested stations and returns a view filtered
    ''' to them, ordered by pipe, section and point index. Each entry is 'pipe,section', which
    ''' ProcessPipeStationPressureData splits on the comma. With FlowUnits 'None' the values are
    ''' pressure amplitudes; otherwise they are pressure-to-flow response magnitudes.
    ''' </summary>
    Friend Function GetPFAFrequencyData(ByVal PipesAndSections As List(Of String), ByVal PressureUnits As String, ByVal FlowUnits As String) As DataView

        Dim pipeSection As String

        Try
            ' A new table on each call discards the rows from earlier calls.
            FrequencyResponseDataTable = InitializeFrequencyResponseDataTable()

            ProcessPipeStationPressureData(PipesAndSections, PressureUnits, FlowUnits)

            FrequencyResponseDataTable.AcceptChanges()

            Dim selectPipeString As String = ""
            For Each pipeSection In PipesAndSections
                ' Builds one RowFilter clause per entry: '3,2' becomes '(Pipe = 3 AND Section = 2)
                ' OR'. Any P, in either case, is removed by the upper-casing and Replace.
                selectPipeString &= "(Pipe = " & pipeSection.Trim.ToUpper.Replace("P", "").Replace(",", " AND Section = ") & ")" & " OR"
            Next
            If selectPipeString <> "" Then
                ' Removes the final ' OR' (3 characters). An empty list leaves the filter empty,
                ' which lets the view show every row.
                selectPipeString = selectPipeString.Substring(0, selectPipeString.Length - 3)
            End If

            Return New DataView(FrequencyResponseDataTable, selectPipeString, "Pipe, Section, PointIndex", DataViewRowState.CurrentRows)
        Catch ex As Exception
            ' After the message, the function ends without a Return, so the caller gets Nothing.
            ShowMessage(ex, Nothing, "")
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the force-versus-frequency table for the given force set IDs and returns all of it,
    ''' ordered by set name and point index. A failure is shown to the user and yields Nothing.
    ''' </summary>
    Friend Function GetForceVsFrequencyData(ByVal ForceSetIDs As List(Of Integer), ByVal ForceUnits As String, ByVal IncludeMomentum As Boolean, ByVal IncludeFriction As Boolean) As DataView

        Try
            ForceVsFrequencyDataTable = InitializeForceVsFrequencyTable()

            ProcessForceSetData(ForceSetIDs, IncludeMomentum, IncludeFriction, ForceUnits)

            ForceVsFrequencyDataTable.AcceptChanges()

            Return New DataView(ForceVsFrequencyDataTable, "", "ForceSetName, PointIndex", DataViewRowState.CurrentRows)

        Catch ex As Exception
            ShowMessage(ex, Nothing, "")
        End Try

    End Function

    ''' <summary>
    ''' For each requested station, reads the static pressure history for all time steps from the
    ''' transient output file, transforms it, and adds rows to the frequency-response table. It
    ''' stores either the pressure spectrum or, when flow units are given, the bin-by-bin ratio of
    ''' the pressure spectrum to the mass-flow spectrum of the pipe section connected to the pulse
    ''' junction. CurrentX keeps counting across all stations, so PointIndex is unique in the whole
    ''' table.
    ''' </summary>
    Private Sub ProcessPipeStationPressureData(ByVal PipesAndSections As List(Of String), ByVal PressureUnits As String, ByVal FlowUnits As String)
        Dim pt As Double
        Dim PFAPressuresArray() As Single
        Dim LastSectionID As Integer
        Dim InnerPipeNum As Integer
        Dim InnerSectionNum As Integer
        Dim PipeTags As New List(Of Integer)
        Dim SectionIDs As New List(Of Integer)
        Dim CurrentX As Integer = 0
        Dim pipeSection As String
        Dim pipeSectionArray() As String
        Dim i As Integer

        'do pipe sections in pipe
        For Each pipeSection In PipesAndSections
            'get pipe num and section num
            pipeSectionArray = pipeSection.Split(",")
            ' CInt needs plain numbers on both sides of the comma, and an entry without a comma
            ' raises an exception on the index 1 access.
            PipeTags.Add(CInt(pipeSectionArray(0)))
            SectionIDs.Add(CInt(pipeSectionArray(1)))
        Next

        'open the transient output file
        TransOutFile.OpenFile(False, -1, False, False)

        For i = 0 To PipeTags.Count - 1
            Dim PipeIndex As Integer = PipeIndexFromTag(PipeTags(i))
            Dim SectionID As Integer = SectionIDs(i)
            Dim PFAPressureData As New List(Of Double)
            Dim PFAMagnitudeData As New List(Of Double)
            Dim SolverFlowData As New List(Of Double)
            Dim SolverMagnitudeData As New List(Of Double)
            Dim DataBlockStartingTimeStepIndex As Integer = 0
            ' The whole run is one block: all TotalTimeSteps steps, from index 0 to the last.
            Dim DataBlockEndingTimeStep As Integer = TransientControl.TotalTimeSteps - 1
            Dim SampleCount As Integer = TransientControl.TotalTimeSteps

            'set the sample rate
            Dim SampleRate As Single = 1 / TransientControl.TimeStepSeconds

            ' FFTData replaces both complex arrays through its ByRef argument, so their initial
            ' contents aren't used.
            Dim SolverFlowArray(SampleCount - 1) As Single
            Dim PFAComplexData(SampleCount - 1) As ComplexDouble
            Dim SolverComplexData(SampleCount - 1) As ComplexDouble
            ReDim SolverFlowArray(SampleCount - 1)

            'get the pfa pressure data
            TransOutFile.GetRangePipeXStreamValues(transFilePipeEnum.transFilePipePressureStatic, PipeObj(PipeIndex).Number, SectionID, LastSectionID, PFAPressuresArray, 0, -1, DataBlockStartingTimeStepIndex, DataBlockEndingTimeStep, PressureUnits, False, False, Nothing)

            'create the pfa lists for the pressure
            FFTData(PFAPressuresArray, SampleCount, SampleRate, PFAPressureData, PFAMagnitudeData, PFAComplexData, False, True)

            ' 'None' selects pressure-only output. Any other string is taken as the units for the
            ' solver mass-flow series.
            Select Case FlowUnits
                Case "None"
                    'write out the pressure data
                    For j As Integer = 0 To PFAPressureData.Count - 1
                        AddRowToFrequencyResponseDataTable(PipeTags(i), SectionID, CurrentX, PFAPressureData(j), PFAMagnitudeData(j))
                        CurrentX += 1
                    Next
                Case Else
                    'get the pipe and section connected to the junction where the pulse is applied
                    SolverGasTransLoop.GetConnectingPipeSectionNums(JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag), InnerPipeNum, InnerSectionNum, 0, -1)

                    'get the solver flow data
                    TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeMassFlow, PipeObj(InnerPipeNum).Number, InnerSectionNum, LastSectionID, SolverFlowArray, 0, -1, DataBlockStartingTimeStepIndex, DataBlockEndingTimeStep, FlowUnits, False, False, Nothing)

                    'create the lists for the flow data
                    FFTData(SolverFlowArray, SampleCount, SampleRate, SolverFlowData, SolverMagnitudeData, SolverComplexData, True, True)

                    ' The pressure series was transformed from element 1 and the flow series from
                    ' element 0, each over SampleCount samples. The magnitude of their quotient at
                    ' bin j is stored against the pressure spectrum's frequency for that bin.
                    For j As Integer = 0 To SampleCount - 1
                        Dim value As ComplexDouble = PFAComplexData(j) / SolverComplexData(j)
                        AddRowToFrequencyResponseDataTable(PipeTags(i), SectionID, CurrentX, PFAPressureData(j), value.Magnitude)
                        CurrentX += 1
                    Next
            End Select

            'set initial pipe station pressure
            If ComponentData.PFAParameters.PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                If pt = 0 Then pt = PFAPressureData(1)
            End If
        Next

        'close the transient output file
        TransOutFile.CloseFile(False)

    End Sub

    ''' <summary>
    ''' Follows the same path as the pressure data, but for force sets. Each set's force history
    ''' over the run's start and stop times is converted from lbf to ForceUnits and transformed with
    ''' peak-to-peak scaling. It is then written as one row per bin under the set's name, with
    ''' chartXPoint counting across all sets.
    ''' </summary>
    Private Sub ProcessForceSetData(ByVal ForceSetIDs As List(Of Integer), ByVal IncludeMomentum As Boolean, ByVal IncludeFriction As Boolean, ByVal ForceUnits As String)
        Dim ForceSetName As String
        Dim chartXPoint As Integer = 0
        Dim totalTSteps As Integer = TransientControl.TotalTimeSteps

        'get sample rate
        Dim SampleRate As Double = 1 / TransientControl.TimeStepSeconds

        'open the transient output file
        TransOutFile.OpenFile(False, -1, False, False)

        Dim i As Integer
        Dim ForceSetArray() As Single
        Dim DataBlockStartingTimeStepIndex As Integer

        For i = 0 To ForceSetIDs.Count - 1
            Dim FrequencyList As New List(Of Double)
            Dim MagnitudeList As New List(Of Double)
            Dim FFTSample(totalTSteps - 1) As Single
            Dim tempComplexData(totalTSteps - 1) As ComplexDouble
            Dim tempComplexData2(totalTSteps - 1) As ComplexDouble
            ReDim FFTSample(totalTSteps - 1)

            'get the force data for all time steps
            TransOutFile.GetRangeForceValues(DataBlockStartingTimeStepIndex, IncludeMomentum, IncludeFriction, ForceSetIDs(i), ForceSetArray, TransientControl.StartTimeSeconds, TransientControl.StopTimeSeconds, False, Nothing)

            'convert the force array data
            Dim j As Integer
            ' Element 0 is not converted. FFTData with forFRF False starts at element 1, so only
            ' converted samples enter the transform.
            For j = 1 To ForceSetArray.Count - 1
                ForceSetArray(j) = ForceSetArray(j) * Convert_From_lbf(ForceUnits)
            Next
            ' totalTSteps samples are taken from element 1 onward, so ForceSetArray needs
            ' totalTSteps + 1 elements.
            FFTData(ForceSetArray, totalTSteps, SampleRate, FrequencyList, MagnitudeList, tempComplexData, False, True)
            ' The set's display name, not its ID, is what the table stores as part of the row key.
            ForceSetName = ForceSetManager(ForceSetManager.GetForceSetIndexFromID(ForceSetIDs(i))).ForceSetName

            'write out data
            For k As Integer = 0 To FrequencyList.Count - 1
                AddRowToForceVsFrequencyTable(ForceSetName, chartXPoint, FrequencyList(k), MagnitudeList(k))
                chartXPoint += 1
            Next
        Next

        'close the transient output file
        TransOutFile.CloseFile(False)

    End Sub

    ''' <summary>
    ''' Checks that the analysis settings are complete enough to run. The result starts True and
    ''' each failed check only sets it False, so every check for the mode runs and their order
    ''' doesn't matter. Mode None counts as defined.
    ''' </summary>
    Friend Function IsPFADefined() As Boolean
        IsPFADefined = True

        'a read-only natural frequency evaluation is always treated as defined
        If PFAParameters.PulsationFrequencyAnalysisMode = pulsationFreqAnalysisModeEnum.NaturalFrequencyEvaluation AndAlso ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = 1 Then
            Return True
        End If

        With PFAParameters
            Select Case .PulsationFrequencyAnalysisMode
                Case pulsationFreqAnalysisModeEnum.None
                    Exit Function
                Case pulsationFreqAnalysisModeEnum.NaturalFrequencyEvaluation
                    ' A pulse tag that resolves to junction index 0 counts as no junction.
                    If JctIndexFromTag(.PFAPulseLocationTag) = 0 Then IsPFADefined = False
                    ' Only the selected cutoff method's inputs are checked. A user cutoff must be
                    ' positive; the pump-based one needs at least 1 head, a speed of at least 1
                    ' and a buffer from 0 to 100 percent.
                    Select Case .PFACutoffFequencyType
                        Case pfacutofftypeEnum.pfacutofftypeUser
                            If .PFACutoffFrequency <= 0 Then IsPFADefined = False
                        Case pfacutofftypeEnum.pfacutofftypePDPump
                            If .PFANumHeads_CutoffFreq < 1 Then IsPFADefined = False
                            If .PFAPumpSpeed_CutoffFreq < 1 Then IsPFADefined = False
                            If .PFAPumpSpeedBuffer < 0 Or .PFAPumpSpeedBuffer > 100 Then IsPFADefined = False
                    End Select
                    ' Automatic magnitudes aren't checked here, since GetPulseDataFromJunction
                    ' derives them.
                    Select Case .PFAPulseMagnitudeType
                        Case PFAParamsStruct.PulseMagnitudeType.UserSpecified
                            If Not UnitsExist(.PFAPulseMagnitudeUnits) Then IsPFADefined = False
                            If .PFAPulseMagnitudeValue <= 0 Then IsPFADefined = False
                    End Select
                    Exit Select
                ' Steady-state pulsation takes its pump speed and head count from PFAPumpSpeed and
                ' PFAPumpNumHeads, not from the cutoff-only fields used above.
                Case pulsationFreqAnalysisModeEnum.SteadyStatePulsation
                    If .PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                        If .PFAPumpSpeed <= 0 Then IsPFADefined = False
                        If .PFAPumpNumHeads < 1 Then IsPFADefined = False
                    End If
                    Select Case .PFACutoffFequencyType
                        Case pfacutofftypeEnum.pfacutofftypeUser
                            If .PFACutoffFrequency <= 0 Then IsPFADefined = False
                        Case pfacutofftypeEnum.pfacutofftypePDPump
                            If .PFAPumpNumHeads < 1 Then IsPFADefined = False
                            If .PFAPumpSpeed < 1 Then IsPFADefined = False
                            If .PFAPumpSpeedBuffer < 0 Or .PFAPumpSpeedBuffer > 100 Then IsPFADefined = False
                    End Select
                    ' Pulsation steadying adds tolerance checks. The Either case fails only when
                    ' both tolerances are non-positive, and the Both case fails when either one
                    ' is.
                    If .UsePulsationSteadying Then
                        Select Case .AllowedMismatchAvgPressure_ToleranceType
                            Case PFAParamsStruct.ToleranceType.BothAbsoluteAndRelative
                                If .AllowedMismatchAvgPressure_Absolute <= 0 Then IsPFADefined = False
                                If .AllowedMismatchAvgPressure_Relative <= 0 Then IsPFADefined = False
                            Case PFAParamsStruct.ToleranceType.EitherAbsoluteOrRelative
                                If .AllowedMismatchAvgPressure_Absolute <= 0 And .AllowedMismatchAvgPressure_Relative <= 0 Then IsPFADefined = False
                            Case PFAParamsStruct.ToleranceType.AbsoluteOnly
                                If .AllowedMismatchAvgPressure_Absolute <= 0 Then IsPFADefined = False
                            Case PFAParamsStruct.ToleranceType.RelativeOnly
                                If .AllowedMismatchAvgPressure_Relative <= 0 Then IsPFADefined = False
                        End Select
                        If .MaximumSettlingBlocks <= 0 Then IsPFADefined = False
                        If .RevolutionsOrStepsPerSettlingBlock <= 0 Then IsPFADefined = False
                        If .SuccessiveSettlingBlocksRequired <= 0 Then IsPFADefined = False
                    End If
                    Exit Select
            End Select
            Exit Function
        End With

    End Function

    Public Function RuntimePulsationSummaryCriteriaCheck() As Boolean

    End Function

    ''' <summary>
    ''' Validates the PFA setup and, for an editable natural frequency evaluation, checks that the
    ''' pulse junction still matches what ApplyPulse wrote. Problems are gathered into one list and
    ''' shown in a modal dialog, and the result is False whenever anything was listed.
    ''' </summary>
    Friend Function CheckPFADataIsConsistent() As Boolean
        Dim ValidationError As New List(Of String)
        Dim LocalJct As JunctionCommon = Nothing
        Dim JctText As String = "None"

        If Not IsPFADefined() Then
            ValidationError.Add("The PFA data is not defined.")
        Else
            'only a natural frequency evaluation that is not read-only needs further checks
            If PFAParameters.PulsationFrequencyAnalysisMode <> pulsationFreqAnalysisModeEnum.NaturalFrequencyEvaluation Then
                Return True
            ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = 1 Then
                Return True
            Else
                'call to make sure the PFAPulseMagnitudeUnits have been set
                GetPulseDataFromJunction(PFAParameters)

                ' A missing junction or a failing name lookup lands in the Catch. That leaves
                ' LocalJct or JctText unset, so the junction checks below are skipped.
                Try
                    'lookup the junction
                    LocalJct = JctObj(JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag))
                    JctText = LocalJct.NumberAndName(True, 1, False)
                Catch ex As Exception
                    'the junction for the pulse no longer exists
                    ValidationError.Add("The junction to apply the pulse to is not defined.")
                End Try

                If LocalJct IsNot Nothing Then
                    If JctText <> "None" Then
                        With LocalJct
                            'do the same checks as in GetPulseDataFromJunction() and make sure no changes have been made on this junction
                            Select Case .JctType
                                Case JunctionType.Pump
                                    If .JPump.IsFixedFlowPump Then
                                        ' The baseline value and its units must both still match;
                                        ' a change in either means the pulse was built for
                                        ' different conditions.
                                        If .JPump.DesignFlowHead <> mvarInitialSteadyStateFlow Or .JPump.DesignFlowHeadUnits <> PFAParameters.PFAPulseMagnitudeUnits Then
                                            ValidationError.Add("The pump (" & JctText & ") where the pulse is applied has a different steady-state flow than when first set up for the PFA Module.")
                                        End If

                                        'now check the transient data set on the pump
                                        If .JPump.TransientData(0).NumDataPoints < 4 Then
                                            ValidationError.Add("The transient data on pump (" & JctText & ") is no longer a valid pulse.")
                                            ValidationError.Add("Please go to the Pulsation Frequency Analysis panel in Analysis Setup and click OK to re-apply the pulse.")
                                        Else
                                            ' The profile is accepted if it has at least four
                                            ' points and the first and last Y values of group 1
                                            ' both equal the baseline. For example, with a
                                            ' baseline of 50, the pulse 50,100,100,50 passes,
                                            ' while 50,100,100,60 does not.
                                            Dim pt As Single = .JPump.TransientData(0).YValue(1, 1)
                                            Dim pt2 As Single = .JPump.TransientData(0).YValue(.JPump.TransientData(0).NumDataPoints, 1)
                                            If pt <> pt2 Or pt <> mvarInitialSteadyStateFlow Then
                                                ValidationError.Add("The transient data on pump (" & JctText & ") is no longer a valid pulse.")
                                                ValidationError.Add("Please go to the Pulsation Frequency Analysis panel in Analysis Setup and click OK to re-apply the pulse.")
                                            End If
                                        End If
                                    Else
                                        ValidationError.Add("The pump (" & JctText & ") where the pulse is applied is no longer set to a fixed-flow pump, which is required by the PFA Module.")
                                    End If
                                Case JunctionType.Flow
                                    With .JFlowKnown
                                        Select Case .FlowType
                                            ' The assigned-flow branch repeats the pump checks,
                                            ' using Flow and FlowUnits as the baseline.
                                            Case AssignedFlow.AssignedFlowType.SteadyState, AssignedFlow.AssignedFlowType.EnvelopeFlow
                                                If .Flow <> mvarInitialSteadyStateFlow Or .FlowUnits <> PFAParameters.PFAPulseMagnitudeUnits Then
                                                    ValidationError.Add("The assigned flow (" & JctText & ") where the pulse is applied has a different steady-state flow than when first set up for the PFA Module.")
                                                End If
                                                'now check the transient data set on the flow
                                                If .TransientData(0).NumDataPoints < 4 Then
                                                    ValidationError.Add("The transient data on assigned flow (" & JctText & ") is no longer a valid pulse.")
                                                    ValidationError.Add("Please go to the Pulsation Frequency Analysis panel in Analysis Setup and click OK to re-apply the pulse.")
                                                Else
                                                    Dim pt As Single = .TransientData(0).YValue(1, 1)
                                                    Dim pt2 As Single = .TransientData(0).YValue(.TransientData(0).NumDataPoints, 1)
                                                    If pt <> pt2 Or pt <> mvarInitialSteadyStateFlow Then
                                                        ValidationError.Add("The transient data on assigned flow (" & JctText & ") is no longer a valid pulse.")
                                                        ValidationError.Add("Please go to the Pulsation Frequency Analysis panel in Analysis Setup and click OK to re-apply the pulse.")
                                                    End If
                                                End If
                                            Case Else
                                                ' Other assigned-flow types can't carry the pulse.
                                                ' Junctions that are neither a pump nor a flow
                                                ' produce no message here.
                                                ValidationError.Add("The junction (" & JctText & ") where the pulse is applied is no longer set to a fixed-flow pump or an assigned flow, which is required by the PFA Module.")
                                        End Select
                                    End With
                            End Select
                        End With
                    End If
                End If
            End If
        End If

        ' The dialog is modal over the workspace, so the caller continues only after the user
        ' closes it.
        If ValidationError.Count > 0 Then
            Dim gif As New General_Info_Form
            gif.HideHelp()
            gif.Text = "Errors With PFA Data"
            gif.LBL_Header.Text = "Data Errors:"
            gif.ShowDataWithList(0, 0, ValidationError, True, True)
            gif.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            gif.ShowDialog(FORMWorkspace)
            Return False
        Else
            Return True
        End If

    End Function

    Friend Sub ShowFreqSelectPanel()

    End Sub

    Friend Sub HideFreqSelectPanel()

    End Sub

    ''' <summary>
    ''' Lists the junctions that can take the pulse: every flow junction and every fixed-flowrate
    ''' pump. Each is keyed by junction index, with its number-and-name label as the value. Both
    ''' work arrays use elements 1 through j, matching the 1-based junction loop, and are reordered
    ''' by junction number before the dictionary is built.
    ''' </summary>
    Friend Function GetListOfPossiblePulseLocations() As Dictionary(Of Integer, String)
        Dim TempJunctionDictionary As New Dictionary(Of Integer, String)
        Dim i As Integer
        Dim JctIndices(MaxJctIndex) As Integer
        Dim JctNumbers(MaxJctIndex) As Integer
        Dim j As Integer = 0
        Dim k As Integer

        ' Junction objects are read from index 1 to MaxJctIndex, and JctObj(i) has to exist for
        ' each one.
        For i = 1 To MaxJctIndex
            Select Case JctObj(i).JctType
                Case JunctionType.Flow
                    j += 1
                    JctIndices(j) = i
                    JctNumbers(j) = JctObj(i).Number
                Case JunctionType.Pump
                    If JctObj(i).JPump.PumpType = PumpType.FixedFlowrate Then
                        'add to the list
                        j += 1
                        JctIndices(j) = i
                        JctNumbers(j) = JctObj(i).Number
                    End If
            End Select
        Next
        'sort arrays together on the number
        Sort_Integer_Array_With_IntegerData(JctNumbers, JctIndices, j, False)
        'turn it into the dictionary
        For k = 1 To j
            ' The keys are junction indices, not tags or numbers.
            TempJunctionDictionary.Add(JctIndices(k), JctObj(JctIndices(k)).NumberAndName(True, 1, False))
        Next
        Return TempJunctionDictionary
    End Function

    ''' <summary>
    ''' Lists the pumps that can serve as reciprocating sources, keyed by junction number in
    ''' ascending order. Which pumps qualify depends on the application ID returned by GetAppNumber.
    ''' One ID selects category-1 pumps with a fixed suction/discharge or fixed speed/stroke
    ''' flowrate type, another selects the reciprocating-gas pump type, and any other ID returns an
    ''' empty list.
    ''' </summary>
    Friend Function GetListOfReciprocatingCompressors() As SortedList(Of Integer, String)

        Dim SLOfRecipPumps As New SortedList(Of Integer, String)
        Dim tempApp As String = ""
        Dim JctIndex As Integer

        If GetAppNumber(tempApp) = App_ID.Compscapeapp_Id Then
            'do recip compressors
            For JctIndex = 1 To MaxJctIndex
                With JctObj(JctIndex)
                    If .JctType = JunctionType.Pump Then
                        If .JPump.PumpCategory = 1 Then
                            If .JPump.PD_FlowrateType = PDFlowrateType.FixedSuctDisch OrElse .JPump.PD_FlowrateType = PDFlowrateType.FixedSpeedStroke Then
                                ' SortedList.Add throws on a repeated key, so the junction numbers
                                ' have to be unique.
                                SLOfRecipPumps.Add(.Number, .NumberAndName(True, 1, False))
                            End If
                        End If
                    End If
                End With
            Next
        Else
            tempApp = ""
            If GetAppNumber(tempApp) = App_ID.PipelineStudioapp_Id Then
                'do pipeline pumps here
                For JctIndex = 1 To MaxJctIndex
                    With JctObj(JctIndex)
                        If .JctType = JunctionType.Pump Then
                            If .JPump.PumpType = PumpType.ReciprocatingGas Then
                                SLOfRecipPumps.Add(.Number, .NumberAndName(True, 1, False))
                            End If
                        End If
                    End With
                Next
            End If
        End If
        Return SLOfRecipPumps

    End Function

    Friend Sub CalcReciprocatingPumpForcingFunction(ByVal RPM As Single)

    End Sub

    ''' <summary>
    ''' Returns the first index from StartIndex through NumPoints whose value is at least
    ''' ValueToCheck - TolOnValue. The range is inclusive, so the array needs NumPoints + 1
    ''' elements. If nothing is found and StartIndex is above 1, it searches again from 0 through
    ''' StartIndex. For {1,3,5,7} with NumPoints 3 and start 0, the value 4 gives 2, and with
    ''' tolerance 1 it gives 1. When nothing matches, the result is 0, the Integer default.
    ''' </summary>
    Private Function GetArrayIndexForPoint(ByRef LocalArray() As Single, ByRef NumPoints As Integer, ByRef ValueToCheck As Single, Optional ByRef StartIndex As Integer = 0, Optional ByVal TolOnValue As Single = 0) As Integer
        Dim i As Integer

        'search through the list looking for the first array value at or above the requested point
        For i = StartIndex To NumPoints
            If LocalArray(i) >= ValueToCheck - TolOnValue Then
                Return i
            End If
        Next i
        'if not found after the start index wrap around and check again
        If StartIndex > 1 Then
            ' No second pass runs when StartIndex is 0 or 1, so with a start of 1, element 0 is
            ' never checked.
            For i = 0 To StartIndex
                If LocalArray(i) >= ValueToCheck - TolOnValue Then
                    Return i
                End If
            Next i
        End If

    End Function

    Friend Sub CheckAPI674()

    End Sub

    ''' <summary>
    ''' For a steady-state pulsation run evaluating API 618, checks every pipe station's
    ''' static-pressure spectrum against an allowed-amplitude curve and posts summary messages. For
    ''' each station, sampled pressures from the solver are transformed with peak-to-peak scaling,
    ''' an allowed amplitude is computed for each bin below the cutoff frequency, and the worst
    ''' over-limit bin is kept. Each pipe's highest percentage over all its stations is stored on
    ''' the pipe. Up to ten of the most severe violating stations are reported, largest first.
    ''' </summary>
    Friend Sub CheckAPI618()

        Dim PipeIndex As Integer
        Dim PipeSection As Integer
        Dim PipeSectionTemp() As Single
        Dim timeStepIndex As Integer
        Dim Flowrate As Single
        Dim Velocity As Single
        Dim threshold As Single
        Dim AllowedAmplitude As Single
        Dim numItems As Integer
        Dim maxPressure As Single
        Dim minPressure As Single
        Dim avgPressure As Single
        Dim highValue As Single
        Dim lowValue As Single
        Dim PercentOfLimit As Single
        Dim maxPercentOfLimit As Single

        Dim currentPipeSectionMaxViolationInfo As maxAPIViolationForPipeSection
        Dim maxViolationList As New List(Of maxAPIViolationForPipeSection)
        Dim NumMessages As Integer
        Dim ListOfMessages As New List(Of String)
        Dim NumItemsToReport As Integer

        'leave if not a steady-state pulsation API 618 evaluation
        If Not (ComponentData.PFAParameters.PulsationFrequencyAnalysisMode = pulsationFreqAnalysisModeEnum.SteadyStatePulsation AndAlso ComponentData.PFAParameters.EvaluatingAPI618) Then Return

        'leave if no data is in the array
        If SolverGasTransLoop.StaticPressureOfAllSectionsAcrossAllTime.Count = 0 Then Return

        ' The file stays open through the loop and is closed at the end.
        TransOutFile.OpenFile(False, -1, False, False)

        'leave if the file could not be opened
        If Not TransOutFile.FileIsOpen Then Return

        'main loop, see if max peak exceeds 618 limit for each pipe and section
        numItems = 0
        For PipeIndex = 1 To MaxPipeIndex
            ' This is reset for each pipe and saved to PFAMaxPercentOfAPILimit after the pipe's
            ' last station. A pipe where no bin was evaluated keeps this very negative starting
            ' value.
            maxPercentOfLimit = -9.0E+29F
            ' Stations run from 0 to NSections inclusive, and the same index selects the station
            ' in the solver's pressure arrays.
            For PipeSection = 0 To PipeObj(PipeIndex).NSections
                ' Element 0 is left empty and time step t is stored at element t, which matches
                ' FFTData reading from element 1 when forFRF is False.
                ReDim PipeSectionTemp(TransientControl.TotalTimeSteps)

                'first get max and min values for all time
                maxPressure = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipeSonicVelocity, PipeObj(PipeIndex).Number, PipeSection, MaxMinEnum.MaxFlag, "None", True)
                minPressure = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipeSonicVelocity, PipeObj(PipeIndex).Number, PipeSection, MaxMinEnum.MinFlag, "None", True)
                avgPressure = (maxPressure + minPressure) / 2

                'fill the sampled static pressure data for this section
                highValue = -9.0E+29F
                lowValue = 9.0E+29F
                For i As Integer = 1 To TransientControl.TotalTimeSteps
                    timeStepIndex = i
                    ' The solver array is indexed by time step (from 0), pipe (PipeIndex - 1) and
                    ' station.
                    PipeSectionTemp(timeStepIndex) = SolverGasTransLoop.StaticPressureOfAllSectionsAcrossAllTime(timeStepIndex - 1)(PipeIndex - 1)(PipeSection)
                    If PipeSectionTemp(timeStepIndex) > highValue Then highValue = PipeSectionTemp(timeStepIndex)
                    If PipeSectionTemp(timeStepIndex) < lowValue Then lowValue = PipeSectionTemp(timeStepIndex)
                Next
                Dim FFTFrequencies As New List(Of Double)
                Dim FFTMagnitudes As New List(Of Double)
                FFTData(PipeSectionTemp, TransientControl.TotalTimeSteps, 1 / TransientControl.TimeStepSeconds, FFTFrequencies, FFTMagnitudes, , False, True)

                ' Bin 0 holds N times the magnitude of the mean and was scaled by 4/N, so dividing
                ' by 4 leaves the magnitude of the mean sample. That value drives the 5000 test
                ' and the velocity and threshold formulas below.
                Dim frequency As Single = CSng(FFTMagnitudes(0) / 4)

                'if frequency is above 5000 recommend vendor consultation
                If frequency > 5000 Then
                    ' Such a station only adds to the count and isn't added to the violation list,
                    ' so numItems can exceed the number of stations reported.
                    numItems += 1
                Else
                    'Flowrate calc
                    Flowrate = ComponentData.PFAParameters.PFAPumpSpeed / 60

                    'Velocity calc
                    If frequency > 50 Then
                        ' Values below 50 are replaced by 50 in the denominator. For example,
                        ' avgPressure 1150, a value of 50, a 1 ft (12 in) diameter and
                        ' PFAPumpSpeed 600 (Flowrate 10) give sqrt(1) × 300 / sqrt(50 × 12 × 10) =
                        ' 300 / 77.46 ≈ 3.873.
                        Velocity = CSng(Math.Sqrt(avgPressure / 1150) * 300 / Math.Sqrt(frequency * (PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12) * Flowrate))
                    Else
                        Velocity = CSng(Math.Sqrt(avgPressure / 1150) * 300 / Math.Sqrt(50 * (PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12) * Flowrate))
                    End If

                    'threshold calc
                    threshold = frequency * (Velocity / 100)

                    'create the object for the current pipe section that stores the max percent of limit info
                    currentPipeSectionMaxViolationInfo = New maxAPIViolationForPipeSection(PipeIndex, PipeSection)

                    'go through fft data list and see if peak value is above the calculated rule 618 value
                    For i As Integer = 1 To FFTFrequencies.Count - 1
                        If FFTFrequencies(i) >= ComponentData.PFAParameters.PFACutoffFrequency Then
                            Exit For
                        End If

                        'allowed amplitude calc (for peak to peak data)
                        AllowedAmplitude = CSng(threshold / Math.Sqrt(FFTFrequencies(i) / Flowrate))

                        ' Continuing the example, threshold = 50 × 3.873 / 100 ≈ 1.936. A bin at
                        ' 20 Hz allows 1.936 / sqrt(20 / 10) ≈ 1.369, so a magnitude of 2 is about
                        ' 146 percent of the limit.
                        PercentOfLimit = FFTMagnitudes(i) / AllowedAmplitude * 100

                        'first task: set the max percent of limit value for the pipe
                        If PercentOfLimit > maxPercentOfLimit Then maxPercentOfLimit = PercentOfLimit

                        'second task: determine if a limit violation occurred and update the max violation data if a new max has been found
                        If PercentOfLimit > 100 Then
                            currentPipeSectionMaxViolationInfo.violatedAPILimitation = True
                            ' Any bin over 100 percent marks the station. The stored details
                            ' follow the highest such bin, since the record starts at 0 percent.
                            If PercentOfLimit > currentPipeSectionMaxViolationInfo.maxPercentOfLimit Then currentPipeSectionMaxViolationInfo.UpdateMaxViolationData(CSng(FFTFrequencies(i)), CSng(FFTMagnitudes(i)), AllowedAmplitude, PercentOfLimit)
                        End If
                    Next

                    'add the section to the list if it violated the limit
                    If currentPipeSectionMaxViolationInfo.violatedAPILimitation Then
                        numItems += 1
                        maxViolationList.Add(currentPipeSectionMaxViolationInfo)
                    End If
                End If
            Next
            'update the max percent of limit for the pipe after completing all pipe stations
            PipeObj(PipeIndex).PFAMaxPercentOfAPILimit = maxPercentOfLimit
        Next

        'sort maxViolationList by max percent of limit value
        maxViolationList = (From x In maxViolationList Order By x.maxPercentOfLimit).ToList

        'create messages
        If numItems > 0 Then
            ' numItems counts the violating stations plus those skipped above 5000, and the same
            ' count is posted under two message types.
            ListOfMessages = New List(Of String)
            ListOfMessages.Add(numItems.ToString)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PFANumMaxPeakExceeded, ListOfMessages, -1, False)
            ListOfMessages = New List(Of String)
            ListOfMessages.Add(numItems.ToString)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PSNumItems, ListOfMessages, -1, False)

            ' At most ten stations get detail lines. An extra message noting that limit is added
            ' only when there are more violations than that.
            NumItemsToReport = 10
            If maxViolationList.Count > NumItemsToReport Then
                NumMessages = NumItemsToReport
                ListOfMessages = New List(Of String)
                ListOfMessages.Add(NumItemsToReport.ToString)
                MessageManager.addMessage(MessageMgr.messageTypeEnum.PSMostSevere, ListOfMessages, -1, False)
            Else
                NumMessages = maxViolationList.Count
            End If

            'loop starting from the highest violation value and take only NumMessages of violations
            For entry As Integer = maxViolationList.Count - 1 To maxViolationList.Count - NumMessages Step -1
                ' The list is sorted ascending by percentage, so walking down from the last entry
                ' reports the largest first. For example, 15 entries with NumMessages 10 cover
                ' entries 14 down to 5.
                Dim newMessage As maxAPIViolationForPipeSection = maxViolationList(entry)

                'add output based on SI default
                If Not ParameterData.SIDefault Then
                    ListOfMessages = New List(Of String)
                    ListOfMessages.Add(newMessage.pipeNumber.ToString)
                    ListOfMessages.Add(newMessage.pipeStation.ToString)
                    ListOfMessages.Add(FormatNum(newMessage.amplitudeLimit.ToString, 3, 0))
                    ListOfMessages.Add(FormatNum(newMessage.harmonicFrequency.ToString, 3, 0))
                    ListOfMessages.Add(FormatNum(newMessage.amplitude.ToString, 3, 0))
                    ListOfMessages.Add(FormatNum(newMessage.maxPercentOfLimit.ToString, 3, 0))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PSItemsPSI, ListOfMessages, -1, False)
                Else
                    ' For SI display, the amplitudes are converted from psia to kPa; the frequency
                    ' and percentage are printed unconverted.
                    Dim AmpLimit As Single = ConvertPressure(newMessage.amplitudeLimit, "psia", "KPa", -1)
                    Dim Amp As Single = ConvertPressure(newMessage.amplitude, "psia", "KPa", -1)
                    ListOfMessages = New List(Of String)
                    ListOfMessages.Add(newMessage.pipeNumber.ToString)
                    ListOfMessages.Add(newMessage.pipeStation.ToString)
                    ListOfMessages.Add(FormatNum(AmpLimit.ToString, 3, 0))
                    ListOfMessages.Add(FormatNum(newMessage.harmonicFrequency.ToString, 3, 0))
                    ListOfMessages.Add(FormatNum(Amp.ToString, 3, 0))
                    ListOfMessages.Add(FormatNum(newMessage.maxPercentOfLimit.ToString, 3, 0))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PSItemsKPA, ListOfMessages, -1, False)
                End If
            Next
        Else
            ' ListOfMessages is still the empty list created at declaration, so the first all-OK
            ' message has no arguments either.
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PFAAllPeakPressOK, ListOfMessages, -1, False)
            ListOfMessages = New List(Of String)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PSAllOK, ListOfMessages, -1, False)
        End If

        TransOutFile.CloseFile(False)

    End Sub

    ''' <summary>
    ''' Builds, for one station, the allowed-amplitude curve that CheckAPI618 applies: 100 points
    ''' from 1 to 100 percent of the cutoff frequency, in the requested pressure units. The Boolean
    ''' is False when the mean-pressure value exceeds 5000, but the curve is still built. Returns
    ''' Nothing if the transient output file can't be opened.
    ''' </summary>
    Friend Function CreateAPI618LimitCurveForGraphs(ByVal pipeTag As Integer, ByVal pipeSection As Integer, ByVal units As String) As Tuple(Of Boolean, List(Of Single), List(Of Single))

        Dim PipeIndex As Integer
        Dim aliFreq As Double
        Dim Flowrate As Double
        Dim Velocity As Double
        Dim threshold As Double
        Dim Amplitude As Single
        Dim frequency As Single
        Dim maxPressure As Single
        Dim minPressure As Single
        Dim avgPressure As Double

        Dim result As Boolean = True
        Dim PeakX_Values As New List(Of Single)
        Dim PeakY_Values As New List(Of Single)
        Dim PipeSectionTemp() As Single
        Dim LastPeakX As Integer
        Dim startTimeSeconds As Single = TransientControl.StartTimeSeconds
        Dim stopTimeSeconds As Single = TransientControl.StopTimeSeconds

        TransOutFile.OpenFile(False, -1, False, False)

        If Not TransOutFile.FileIsOpen Then Return Nothing

        'get the pipe section data
        PipeIndex = Workspace_Mod.PipeIndexFromTag(pipeTag)
        ' Reads static pressure in psia over the run's start and stop times. PipeSectionTemp needs
        ' TotalTimeSteps + 1 elements because FFTData here starts at element 1.
        TransOutFile.GetRangePipeXStreamValues(transFilePipeEnum.transFilePipePressureStatic, PipeObj(PipeIndex).Number, pipeSection, LastPeakX, PipeSectionTemp,
                                         startTimeSeconds, stopTimeSeconds, -1, -1, "psia", False, False, Nothing)

        Dim FFTFrequencies As New List(Of Double)
        Dim FFTMagnitudes As New List(Of Double)

        FFTData(PipeSectionTemp, TransientControl.TotalTimeSteps, 1 / TransientControl.TimeStepSeconds, FFTFrequencies, FFTMagnitudes)

        ' FFTData fills its fourth argument with frequencies and its fifth with magnitudes, so
        ' FFTMagnitudes(0) is the bin-0 magnitude scaled by 2/N. Halving it gives the
        ' magnitude of the sample mean, the same quantity CheckAPI618 gets by dividing its 4/N bin
        ' by 4.
        aliFreq = FFTMagnitudes(0) / 2

        'Flowrate calc
        Flowrate = ComponentData.PFAParameters.PFAPumpSpeed / 60

        maxPressure = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipeSonicVelocity, PipeObj(PipeIndex).Number, pipeSection, MaxMinEnum.MaxFlag, "None", True)
        minPressure = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipeSonicVelocity, PipeObj(PipeIndex).Number, pipeSection, MaxMinEnum.MinFlag, "None", True)

        avgPressure = (maxPressure + minPressure) / 2

        'if frequency is above 5000 recommend vendor consultation
        If aliFreq > 5000 Then result = False

        'Velocity calc
        If aliFreq > 50 Then
            ' Uses the same velocity formula and floor of 50 as CheckAPI618, computed here in
            ' Double.
            Velocity = Math.Sqrt(avgPressure / 1150) * 300 / Math.Sqrt(aliFreq * (PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12) * Flowrate)
        Else
            Velocity = Math.Sqrt(avgPressure / 1150) * 300 / Math.Sqrt(50 * (PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12) * Flowrate)
        End If

        ' After this line, aliFreq is reused in the loop to hold the frequency divided by
        ' Flowrate.
        threshold = aliFreq * (Velocity / 100)

        'create the limit line
        For perCent As Integer = 1 To 100
            ' With a cutoff of 200, the points fall at 2, 4, and so on up to 200.
            frequency = ComponentData.PFAParameters.PFACutoffFrequency * perCent / 100

            'allowed amplitude calc (for peak to peak data)
            aliFreq = frequency / Flowrate
            ' Continuing CheckAPI618's example numbers (threshold 1.936, Flowrate 10), the point
            ' at 2 gives 1.936 / sqrt(0.2) ≈ 4.33 psia before conversion.
            Amplitude = CSng(threshold / Math.Sqrt(aliFreq))
            ' The psia amount is multiplied by the converted value of 1 psia, so the unit change
            ' is applied as a single scale factor.
            Amplitude *= ConvertPressure(1, "psia", units, -1)

            PeakX_Values.Add(frequency)
            PeakY_Values.Add(Amplitude)

        Next

        TransOutFile.CloseFile(False)

        ' Item1 is the result flag, Item2 holds the frequencies and Item3 the allowed amplitudes,
        ' one per point.
        Return Tuple.Create(Of Boolean, List(Of Single), List(Of Single))(result, PeakX_Values, PeakY_Values)

    End Function

    Friend Function CreateAPI674LimitCurveForGraphs(ByVal pipeTag As Integer, ByVal units As String) As Tuple(Of Boolean, List(Of Single), List(Of Single))

        Dim PipeIndex As Integer
        Dim Flowrate As Double
        Dim Velocity As Double
        Dim Amplitude As Single
        Dim frequency As Single
        Dim threshold As Double

        Dim PeakX_Values As New List(Of Single)
        Dim PeakY_Values As New List(Of Single)

    End Function

End Module
