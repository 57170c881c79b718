Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' The Output window as Run Model fills it, and the getters it shares with the Excel export.
''' </summary>
<Collection("Model")>
Public Class OutputTests

    ' Five steps of 0.1 s. At pipe p, station s, step t: static pressure 100 + 10 p + (s + 1) W(t)
    ' psia, mass flow p + s / 10 + t / 100 lbm/s, sonic velocity 1100 + p ft/s. Force set 1: a
    ' pressure force of t and a momentum force of 0.5 lbf; force set 2: a pressure force of -t.
    Private Shared ReadOnly W() As Double = {1, 3, -2, 1, 0}

    ''' <summary>
    ''' Worked values: pipe 2, station 0, step 0 gives 100 + 20 + 1 × 1 = 121; pipe 2, station 2,
    ''' step 1 gives 120 + 3 × 3 = 129, the maximum; step 2 gives 120 + 3 × (-2) = 114, the minimum.
    ''' </summary>
    Private Shared Function Pressure(ByVal p As Integer, ByVal s As Integer, ByVal t As Integer) As Double
        Return 100 + 10 * p + (s + 1) * W(t)
    End Function

    ''' <summary>
    ''' For example pipe 2, station 2, step 4 gives 2 + 0.2 + 0.04 = 2.24, the largest flow of pipe
    ''' 2.
    ''' </summary>
    Private Shared Function Flow(ByVal p As Integer, ByVal s As Integer, ByVal t As Integer) As Double
        Return p + s / 10 + t / 100
    End Function

    ''' <summary>
    ''' Writes the results CSV, resets OutputData so settings from an earlier test do not carry
    ''' over, loads the sample pointing at the file, and runs the model with every modal dialog
    ''' closed automatically.
    ''' </summary>
    Private Shared Sub RunOnResults(ParamArray ExtraLines() As String)
        Dim FileName As String = Path.Combine(Path.GetTempPath, "output_results.csv")
        Dim Names As New List(Of String) From {"Time (s)"}
        For p As Integer = 1 To 3
            For s As Integer = 0 To 2
                For Each Quantity As String In {"Static Pressure (psia)", "Mass Flow (lbm/s)", "Sonic Velocity (ft/s)"}
                    Names.Add("Pipe " & p & " Station " & s & " " & Quantity)
                Next
            Next
        Next
        Names.AddRange({"ForceSet 1 Pressure Force (lbf)", "ForceSet 1 Momentum Force (lbf)", "ForceSet 2 Pressure Force (lbf)"})
        Dim Lines As New List(Of String) From {String.Join(",", Names)}
        For t As Integer = 0 To 4
            ' The first column is the time, 0 to 0.4 s.
            Dim Values As New List(Of Double) From {t / 10}
            For p As Integer = 1 To 3
                For s As Integer = 0 To 2
                    Values.AddRange({Pressure(p, s, t), Flow(p, s, t), 1100 + p})
                Next
            Next
            ' Force set 1 sums to t + 0.5, so 0.5 to 4.5 lbf; set 2 runs from 0 down to -4 lbf.
            Values.AddRange({t, 0.5, -t})
            ' Invariant culture keeps the decimal point a period whatever the machine's locale.
            Lines.Add(String.Join(",", Values.Select(Function(v) v.ToString(Globalization.CultureInfo.InvariantCulture))))
        Next
        File.WriteAllLines(FileName, Lines)
        OutputData = New OutputDataClass
        ' ExtraLines are appended after the results and pfaAccess lines.
        FoundationTests.LoadSample({"Results = " & FileName, "FORMMDI.pfaAccess = pfaAccessIgnore"}.Concat(ExtraLines).ToArray)
        Using New ModalDialogs
            FORMMDI.MNU_RunModel.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' The cell's number, to the four significant figures shown.
    ''' </summary>
    Private Shared Sub AssertCell(ByVal Expected As Double, ByVal Grid As AFTGrid, ByVal Row As Integer, ByVal Col As Integer)
        ' The tolerance is half a unit in the fourth significant figure, plus a tiny absolute term
        ' so an expected zero need not match exactly; for 121 it allows ±0.0605.
        Assert.Equal(Expected, CDbl(Grid.TextMatrix(Row, Col)), Math.Abs(Expected) * 0.0005 + 0.000001)
    End Sub

    <Fact>
    Public Sub RunModelFillsTheGeneralListAndThePipeJunctionAndForceGrids()
        RunOnResults("OutputData.Title = Short line")
        With FORMOutput
            ' Item 1 holds the run time, which varies, so it is skipped here and checked by prefix
            ' on the next line.
            Assert.Equal({"Title: Short line", "Input File: " & ModelFileName, "Output File: " & TransOutFile.FileName, "Scenario: Base Scenario", ""}, .LST_GeneralOutput.Items.Cast(Of String).Where(Function(i, n) n <> 1))
            Assert.StartsWith("Analysis run on: ", .LST_GeneralOutput.Items(1))
            Assert.Equal("Static Pressure Outlet (psia)", .GRD_Pipe.TextMatrix(0, 3))
            For p As Integer = 1 To 3
                Assert.Equal("P" & p, .GRD_Pipe.TextMatrix(p, 0))
                Assert.Equal(p, .GRD_Pipe.RowData(p))
                ' Column 1 is the inlet flow, 2 the inlet pressure and 3 the outlet pressure at
                ' station 2, all at step 0; for pipe 2 that is 2, 121 and 123.
                AssertCell(Flow(p, 0, 0), .GRD_Pipe, p, 1)
                AssertCell(Pressure(p, 0, 0), .GRD_Pipe, p, 2)
                AssertCell(Pressure(p, 2, 0), .GRD_Pipe, p, 3)
            Next
            ' A junction shows the end of the first pipe that connects to it.
            Assert.Equal("J4 (Delivery)", .GRD_Jct.TextMatrix(4, 0))
            ' Each tuple is (junction row, pipe, station); J3 reads pipe 2, station 2: 120 + 3 × 1
            ' = 123 psia.
            For Each j In {(1, 1, 0), (2, 1, 2), (3, 2, 2), (4, 3, 2)}
                AssertCell(Pressure(j.Item2, j.Item3, 0), .GRD_Jct, j.Item1, 1)
                AssertCell(Flow(j.Item2, j.Item3, 0), .GRD_Jct, j.Item1, 2)
            Next
            Assert.Equal({"Force Set", "Max. Force (lbf)", "Min. Force (lbf)"}, Enumerable.Range(0, 3).Select(Function(c) .GRD_ForceSummary.TextMatrix(0, c)))
            ' Set 1's maximum is 4 + 0.5 at the last step and its minimum 0 + 0.5 at the first;
            ' set 2 runs from 0 to -4.
            Assert.Equal({"1 (Elbow A)", "4.5", "0.5"}, Enumerable.Range(0, 3).Select(Function(c) .GRD_ForceSummary.TextMatrix(1, c)))
            Assert.Equal({"0", "-4"}, Enumerable.Range(1, 2).Select(Function(c) .GRD_ForceSummary.TextMatrix(2, c)))
            ' The display units of OutputData, as the export reads them.
            OutputData.DisplayOrderPipe(2).OutputDisplayUnits = "kPa"
            ' Reloading after changing the unit of display entry 2 relabels and converts the inlet
            ' pressure column.
            .LoadResults()
            Assert.Equal("Static Pressure Inlet (kPa)", .GRD_Pipe.TextMatrix(0, 2))
            AssertCell(ConvertUnits(Pressure(2, 0, 0), "psia", "kPa"), .GRD_Pipe, 2, 2)
        End With
        ' The getters below read from the opened results file, which is closed at the end.
        TransOutFile.OpenFile(False, -1, False, False)
        Dim Values(2) As Double
        GetPipeOutputVars(Values, 2, "kPa", 2, False, True, 3, False)
        ' Pressure(2, 0, 3) = 120 + 1 = 121 psia, checked in kPa to two decimals.
        Assert.Equal(ConvertUnits(Pressure(2, 0, 3), "psia", "kPa"), Values(2), 2)
        GetJctOutputVars(Values, 1, "psia", 2, True, 3, False, 3, False)
        ' Expects pipe 1, station 2, at step 3: 110 + 3 × 1 = 113 psia.
        Assert.Equal(Pressure(1, 2, 3), Values(2), 3)
        Dim IDs As New List(Of Integer), Families As New List(Of Integer), Units As New List(Of String)
        GetListOfOutputParams(objtypesEnum.objtypePipe, IDs, Families, Units, 0)
        ' Only entry 2 carries the kPa set above; the others keep their units.
        Assert.Equal({"lbm/sec", "kPa", "psia", "None"}, Units)
        TransOutFile.CloseFile(False)
    End Sub

    <Fact>
    Public Sub TransientAndInternalGridsShowTheChosenStationJunctionAndTime()
        RunOnResults()
        With FORMOutput
            ' Station entries run three per pipe, so index 4 is pipe 2, station 1; junction index
            ' 2 is J3, internal pipe index 2 is pipe 3, and time index 3 is step 3.
            .CMB_TransientStation.SelectedIndex = 4
            .CMB_TransientJct.SelectedIndex = 2
            .CMB_InternalPipe.SelectedIndex = 2
            .CMB_InternalTime.SelectedIndex = 3
            Assert.Equal("P2 Station 1", .CMB_TransientStation.Text)
            Assert.Equal({"Time (seconds)", "Static Pressure (psia)", "Mass Flow (lbm/sec)", "Sonic Velocity (feet/sec)"}, Enumerable.Range(0, 4).Select(Function(c) .GRD_PipeTransient.TextMatrix(0, c)))
            For t As Integer = 0 To 4
                AssertCell(t / 10, .GRD_PipeTransient, t + 1, 0)
                AssertCell(Pressure(2, 1, t), .GRD_PipeTransient, t + 1, 1)
                AssertCell(Flow(2, 1, t), .GRD_PipeTransient, t + 1, 2)
                ' The sonic velocity is 1100 + 2 for pipe 2 at every step.
                AssertCell(1102, .GRD_PipeTransient, t + 1, 3)
                ' J3 is at the outlet of pipe 2.
                AssertCell(Pressure(2, 2, t), .GRD_JctTransient, t + 1, 1)
            Next
            ' One header row plus five time steps.
            Assert.Equal(6, .GRD_JctTransient.Rows)
            ' One header row plus pipe 3's three stations.
            Assert.Equal(4, .GRD_PipeInternal.Rows)
            For s As Integer = 0 To 2
                ' 130 + (s + 1) × 1 gives 131, 132 and 133.
                AssertCell(Pressure(3, s, 3), .GRD_PipeInternal, s + 1, 1)
                Assert.Equal(3, .GRD_PipeInternal.RowData(s + 1))
            Next
        End With
    End Sub

    <Fact>
    Public Sub MaxMinGridShowsTheSummaryOrTheDetailsAsOutputDataAsks()
        RunOnResults()
        With FORMOutput.GRD_PipeMaxMin
            Assert.Equal({"Max. Static Pressure (psia)", "Max. Static Pressure Time (seconds)", "Max. Static Pressure Station", "Min. Static Pressure (psia)"}, Enumerable.Range(1, 4).Select(Function(c) .TextMatrix(0, c)))
            ' Pipe 2: the pressure is highest at step 1 and lowest at step 2, both at the outlet;
            ' the flow lowest at station 0, step 0.
            Assert.Equal({"P2", "129", "0.1", "2", "114", "0.2", "2"}, Enumerable.Range(0, 7).Select(Function(c) .TextMatrix(2, c)))
            ' Columns 10 to 12 hold the minimum flow, its time and its station: Flow(2, 0, 0) = 2,
            ' at 0 s, station 0.
            Assert.Equal({"2", "0", "0"}, Enumerable.Range(10, 3).Select(Function(c) .TextMatrix(2, c)))
            Dim Station As Integer
            TransOutFile.OpenFile(False, -1, False, False)
            ' The maximum flow of pipe 2 is 2.24 at 0.4 s, station 2; the station comes back
            ' through the ByRef argument.
            Assert.Equal(2.24F, GetMaxMinSummaryExcelValues(1, 1, 2, 2, Station, MaxMinEnum.MaxFlag, ""), 4)
            Assert.Equal(0.4F, GetMaxMinSummaryExcelTime(1, 2, 2, Station, MaxMinEnum.MaxFlag), 4)
            Assert.Equal(2, Station)
            TransOutFile.CloseFile(False)
            ' The detailed view gives one row per station (nine) under a header, and four columns
            ' per quantity after the name column, 13 in all.
            OutputData.MaxMinTransientType = OutputListControl.eRuntimeOrMaxMin.ShowDetailed
            FORMOutput.LoadResults()
            Assert.Equal(10, .Rows)
            Assert.Equal(13, .Cols)
            ' Row 5 is pipe 2, station 1: a maximum of 120 + 2 × 3 = 126 at 0.1 s and a minimum of
            ' 120 + 2 × (-2) = 116 at 0.2 s.
            Assert.Equal({"2 -- 1", "126", "0.1", "116", "0.2"}, Enumerable.Range(0, 5).Select(Function(c) .TextMatrix(5, c)))
            ' Each quantity starts four columns after the previous one; the first display entry is
            ' skipped.
            Assert.Equal({1, 5, 9}, OutputData.DisplayOrderPipeTrans.Skip(1).Select(Function(d) d.TransMaxMinGridCol))
        End With
    End Sub

    <Fact>
    Public Sub PipeGridShowsTheAPILimitPercentOfCheckAPI618AndTheListTheRunMessages()
        ' Runs on the sample's own results, so the API 618 percentages come from a real
        ' evaluation.
        OutputData = New OutputDataClass
        FoundationTests.LoadSample()
        Using New ModalDialogs
            FORMMDI.MNU_RunModel.PerformClick()
        End Using
        Assert.Equal("Max. Percent of API 618 Limit", FORMOutput.GRD_Pipe.TextMatrix(0, 4))
        Assert.Equal("147.9", FORMOutput.GRD_Pipe.TextMatrix(2, 4))
        Assert.Equal(PipeObj(1).PFAMaxPercentOfAPILimit, GetSingleExcelExportValue(1, objtypesEnum.objtypePipe, 1, 1, 4, 0))
        ' The run's messages follow the first six general lines; here there are three.
        Assert.Equal(MessageManager.Messages, FORMOutput.LST_GeneralOutput.Items.Cast(Of String).Skip(6))
        Assert.Equal(3, MessageManager.Messages.Count)
    End Sub

    <Fact>
    Public Sub TheOutputMenuShowsTheWindowAgainAfterItIsClosed()
        FoundationTests.LoadSample()
        ' The three windows are replaced by blank forms for this test and restored at the end.
        Dim Saved() As Form = {FORMWorkspace, FORMInput, FORMVisual}
        FORMWorkspace = New Form
        FORMInput = New Form
        FORMVisual = New Form
        FORMMDI.Show()
        ' The second pass shows that closing the window only hides it, since it is not disposed
        ' and shows again.
        For i As Integer = 1 To 2
            FORMMDI.MNU_Output.PerformClick()
            ' DoEvents handles pending messages so that the show takes effect before Visible is
            ' checked.
            Application.DoEvents()
            Assert.True(FORMOutput.Visible)
            Assert.Equal(PrimaryWindowEnum.OUTPUT_WINDOW, FORMMDI.PrimaryWindowActive)
            FORMOutput.Close()
            Assert.False(FORMOutput.IsDisposed)
        Next
        FORMMDI.Close()
        FORMWorkspace = Saved(0)
        FORMInput = Saved(1)
        FORMVisual = Saved(2)
    End Sub

End Class
