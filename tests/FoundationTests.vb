Imports System.IO
Imports Xunit

''' <summary>
''' Every test class sharing the global model state is in the "Model" xUnit collection, so xUnit
''' runs them one after another rather than in parallel.
''' </summary>
<Collection("Model")>
Public Class FoundationTests

    Private Shared ReadOnly SampleModel As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "samples", "pulsation_model.txt")

    ''' <summary>
    ''' Each global the code reads is replaced with a fresh instance before loading, so no test sees
    ''' state left by an earlier one.
    ''' </summary>
    Friend Shared Sub LoadSample(ParamArray ExtraLines() As String)
        ' The object arrays restart with one empty slot at index 0; junctions and pipes are then
        ' addressed from 1.
        JctObj = {Nothing}
        PipeObj = {Nothing}
        ForceSetManager = New ForceSetMgr
        PFAParameters = New PFAParamsStruct
        FORMMDI = New MDI_Form
        FORMOutput = New Output_Form
        FormGraphTabber = New GraphTabber_Form
        FORMWorkspace = New Windows.Forms.Form
        TransientControl = New TransientControlData
        GasTranSettings = New SolverGasTranSettings
        SolutionData = New SolutionDataClass
        SolutionUtilitiesData = New AnalysisSetup.SolutionUtilitiesData
        SectioningData = New SectioningDataClass
        FluidData = New FluidDataClass
        DesignAlertMgr = New DesignAlertManager
        TransientEventMultiConditionList.Clear()
        TransientEventSimpleList.Clear()
        Dim ModelFile As String = Path.Combine(Path.GetDirectoryName(SampleModel), "test_model.txt")
        ' The sample is copied to test_model.txt with ExtraLines appended after its last line, so
        ' the first extra line is numbered one past the sample's length.
        File.WriteAllLines(ModelFile, File.ReadAllLines(SampleModel).Concat(ExtraLines))
        LoadModel(ModelFile)
    End Sub

    <Fact>
    Public Sub LoadingTheSampleModelSetsTheObjectsTheCodeReads()
        LoadSample()
        Assert.Equal(4, MaxJctIndex)
        Assert.Equal(3, MaxPipeIndex)
        With JctObj(JctIndexFromTag(2))
            Assert.Equal(JunctionType.Pump, .JctType)
            Assert.True(.JPump.IsFixedFlowPump)
            Assert.Equal(10.0F, .JPump.DesignFlowHead)
        End With
        Assert.Equal(AssignedFlow.AssignedFlowType.SteadyState, JctObj(1).JFlowKnown.FlowType)
        Assert.Equal(0.5F, PipeObj(2).IDFeet(diaChangeEnum.diaSolverReduced))
        Assert.Equal(pulsationFreqAnalysisModeEnum.SteadyStatePulsation, PFAParameters.PulsationFrequencyAnalysisMode)
        Assert.True(PFAParameters.EvaluatingAPI618)
        Assert.Equal(pfaAccessEnum.pfaAccessUse, FORMMDI.pfaAccess)
        Assert.Equal("Header", ForceSetManager(ForceSetManager.GetForceSetIndexFromID(2)).ForceSetName)
        Assert.EndsWith("pulsation_results.csv", TransOutFile.FileName)
    End Sub

    <Theory>
    <InlineData("Junction 9.NoSuchMember = 1", "no member")>
    <InlineData("NoSuchObject.Value = 1", "no object")>
    <InlineData("Pipe 1.NSections = many", "")>
    <InlineData("Junction 2.JPump.IsFixedFlowPump = True", "read-only")>
    Public Sub ABadModelLineIsReportedWithItsLineNumber(ByVal Line As String, ByVal Reason As String)
        Dim Lines As Integer = File.ReadAllLines(SampleModel).Length
        Dim ex = Assert.Throws(Of InvalidDataException)(Sub() LoadSample(Line))
        ' The bad line is the first appended line, so its number is the sample's line count plus
        ' 1.
        Assert.Contains("test_model.txt, line " & (Lines + 1) & ":", ex.Message)
        Assert.Contains(Reason, ex.Message)
    End Sub

    <Fact>
    Public Sub FFTDataFindsTheAmplitudeAndFrequencyOfASine()
        ' 3 sin(2 pi 25 t) sampled at 200 Hz over 400 samples, 1-based as FFTData reads it.
        Dim Samples(400) As Single
        For i As Integer = 1 To 400
            ' At 200 Hz over 400 samples the bins are 0.5 Hz apart, so 25 Hz falls exactly on bin
            ' 50 and the full amplitude of 3 is expected without leakage.
            Samples(i) = CSng(3 * Math.Sin(2 * Math.PI * 25 * (i - 1) / 200))
        Next
        Dim Frequencies As New List(Of Double), Magnitudes As New List(Of Double)
        FFTData(Samples, 400, 200, Frequencies, Magnitudes)
        ' The peak is searched only in the first 200 outputs, which covers 0 to just below 100 Hz,
        ' half the sample rate.
        Dim Peak As Integer = Magnitudes.Take(200).ToList.IndexOf(Magnitudes.Take(200).Max)
        Assert.Equal(25.0, Frequencies(Peak), 6)
        Assert.Equal(3.0, Magnitudes(Peak), 3)
    End Sub

    <Fact>
    Public Sub TransOutFileReturnsAStationSeriesInTheUnitsAsked()
        LoadSample()
        TransOutFile.OpenFile(False, -1, False, False)
        Dim Last As Integer, Values() As Single = Nothing
        TransOutFile.GetRangePipeXStreamValues(transFilePipeEnum.transFilePipePressureStatic, 2, 1, Last, Values, 0, -1, 0, 249, "kPa", False, False, Nothing)
        ' For steps 0 to 249 the array holds 251 values, and the first step is read at index 1.
        Assert.Equal(251, Values.Length)
        Assert.Equal(2, Last)
        ' Pipe 2 station 1 starts at 97.5 psia.
        Assert.Equal(672.2, Values(1), 1)
        Dim Flow(249) As Single
        TransOutFile.GetRangePipeWHValues(transFilePipeEnum.transFilePipeMassFlow, 1, 0, Last, Flow, 0, -1, 0, 249, "lbm/min", False, False, Nothing)
        ' 600 lbm/min is the sample's 10 lbm/s.
        Assert.Equal(600.0F, Flow(0), 1)
        Dim Force() As Single = Nothing
        TransOutFile.GetRangeForceValues(0, True, True, 1, Force, 0, 0.5, False, Nothing)
        Assert.Equal(127, Force.Length)
        Assert.Equal(0.5F, Force(1), 2)
        Assert.Equal(1155.0F, TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipeSonicVelocity, 3, 2, MaxMinEnum.MaxFlag, "None", True), 1)
        TransOutFile.CloseFile(False)
    End Sub

End Class
