Imports System.Data
Imports System.Globalization
Imports System.IO
Imports Xunit

<Collection("Model")>
Public Class GraphResultsTests

    ''' <summary>
    ''' Runs the sample model on Steps steps 0.004 s apart: every station at Mean + 2 sin(2 pi 25 t)
    ''' psia and 10 + sin lbm/s, force set 1 a pressure force of 30 sin and a momentum force of 10 sin lbf.
    ''' </summary>
    Private Shared Sub RunOn(ByVal Steps As Integer, ByVal Mean As Double)
        ' The file has one time column and 27 station columns (3 pipes × 3 stations × 3
        ' quantities), followed by the two force columns.
        Dim FileName As String = Path.Combine(Path.GetTempPath, "graph_results.csv")
        Dim Names As New List(Of String) From {"Time (s)"}
        For p As Integer = 1 To 3
            For k As Integer = 0 To 2
                For Each Quantity As String In {"Static Pressure (psia)", "Mass Flow (lbm/s)", "Sonic Velocity (ft/s)"}
                    Names.Add("Pipe " & p & " Station " & k & " " & Quantity)
                Next
            Next
        Next
        Names.AddRange({"ForceSet 1 Pressure Force (lbf)", "ForceSet 1 Momentum Force (lbf)"})
        Dim Lines As New List(Of String) From {String.Join(",", Names)}
        For i As Integer = 0 To Steps - 1
            ' Steps are 0.004 s apart, a 250 Hz sample rate, so the 25 Hz sine repeats every 10
            ' samples.
            Dim Sine As Double = Math.Sin(2 * Math.PI * 25 * i * 0.004)
            ' The same pressure, flow and sonic-velocity triple is repeated for all 9 stations, in
            ' the same order as the header loop.
            Dim Values As IEnumerable(Of Double) = {i * 0.004}.Concat(Enumerable.Repeat({Mean + 2 * Sine, 10 + Sine, 1150}, 9).SelectMany(Function(v) v)).Concat({30 * Sine, 10 * Sine})
            Lines.Add(String.Join(",", Values.Select(Function(v) v.ToString(CultureInfo.InvariantCulture))))
        Next
        File.WriteAllLines(FileName, Lines)
        ' The stop time is set to the last row's time; for example, 250 steps give 249 × 0.004 =
        ' 0.996 s.
        FoundationTests.LoadSample("Results = " & FileName, "TransientControl.StopTime = " & ((Steps - 1) * 0.004).ToString(CultureInfo.InvariantCulture))
        Assert.True(RunSolver())
    End Sub

    <Fact>
    Public Sub TheGraphWindowDrawsEachKindKeepsItInTheGraphListAndRedrawsIt()
        RunOn(250, 100)
        FormGraphTabber = New GraphTabber_Form
        FormGraphTabber.Show()
        Using Dialogs As New ModalDialogs
            With FormGraphTabber
                ' List item 4 is Pipe 2 Station 1, as the series names asserted below show.
                .LST_Stations.SetItemChecked(4, True)
                .CMB_PressureUnits.Text = "kPa"
                .BTN_Draw.PerformClick()
                Assert.Equal({"Pipe 2 Station 1", "API 618 Limit, Pipe 2 Station 1"}, .Series.Select(Function(s) s.Name))
                Assert.Equal({"Frequency (Hz)", "Pressure, peak to peak (kPa)"}, {.XAxisTitle, .YAxisTitle})
                ' 1 to 125 Hz (half the sample rate), peaking at 25 Hz with 4 psi peak to peak.
                Dim Peak As Integer = .Series(0).Y.IndexOf(.Series(0).Y.Max)
                Assert.Equal(125, .Series(0).X.Count)
                Assert.Equal(25.0, .Series(0).X(Peak), 3)
                Assert.Equal(27.58, .Series(0).Y(Peak), 2)
                .TXT_GraphName.Text = "Station"
                ' The pressure graph is saved under the name "Station" before the flow units
                ' change, and the last step of the test restores it.
                .BTN_AddToList.PerformClick()
                .CMB_FlowUnits.Text = "lbm/sec"
                .BTN_Draw.PerformClick()
                Assert.Equal("Pressure / Flow (kPa / lbm/sec)", .YAxisTitle)
                ' Only one series is shown here; the API 618 limit series is not drawn for the
                ' pressure/flow graph.
                Assert.Single(.Series)
                .OPT_ForceGraph.Checked = True
                .LST_ForceSets.SetItemChecked(0, True)
                .CMB_ForceUnits.Text = "N"
                .BTN_Draw.PerformClick()
                Assert.Equal({"Elbow A"}, .Series.Select(Function(s) s.Name))
                Assert.Equal("Force, peak to peak (N)", .YAxisTitle)
            End With
            ' Selecting the saved node redraws that graph, bringing back its kPa axis and both
            ' series.
            FORMMDI.GraphList.lst_Current.SelectedNode = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, "Station")
            Assert.Equal("Pressure, peak to peak (kPa)", FormGraphTabber.YAxisTitle)
            Assert.Equal(2, FormGraphTabber.Series.Count)
            Assert.Empty(Dialogs.Texts)
        End Using
        FormGraphTabber.Dispose()
    End Sub

    <Theory>
    <InlineData(True, 355.86)>
    <InlineData(False, 266.89)>
    Public Sub ForceVsFrequencyPeaksAtThePulsationWithTheMomentumAsked(ByVal Momentum As Boolean, ByVal PeakToPeak As Double)
        RunOn(250, 100)
        ' The first 125 rows cover the frequency range, and the row with the largest value is
        ' taken as the peak.
        Dim Peak As DataRowView = GetForceVsFrequencyData(New List(Of Integer) From {1}, "N", Momentum, True).Cast(Of DataRowView).Take(125).OrderByDescending(Function(r) CDbl(r("Value"))).First
        Assert.Equal(25.0, CDbl(Peak("Argument")), 3)
        ' With momentum, 30 + 10 lbf of amplitude gives 80 lbf peak to peak, and 80 / 0.22480894 ≈
        ' 355.86 N; without it, 60 lbf gives 266.89 N.
        Assert.Equal(PeakToPeak, CDbl(Peak("Value")), 1)
    End Sub

    ''' <summary>
    ''' A 0.4 s run, read whole. Sonic 1150 ft/s, a 6 in. bore and 10 rev/s give a limit of
    ''' Mean * 3 / sqrt(60 Mean) psi / sqrt(f / 10); a mean above 5000 is beyond API 618.
    ''' </summary>
    <Theory>
    <InlineData(100, True, 8.444)>
    <InlineData(6000, False, 65.41)>
    Public Sub TheAPI618LimitCurveHas100PointsUpToTheCutoffInTheUnitsAsked(ByVal Mean As Double, ByVal InRange As Boolean, ByVal AtCutoff As Double)
        RunOn(100, Mean)
        Dim Limit As Tuple(Of Boolean, List(Of Single), List(Of Single)) = CreateAPI618LimitCurveForGraphs(2, 1, "kPa")
        ' Item1 reports whether the mean is within the API 618 range, and the curve is still
        ' returned when it is not.
        Assert.Equal(InRange, Limit.Item1)
        Assert.Equal({100, 100}, {Limit.Item2.Count, Limit.Item3.Count})
        Assert.Equal({1.0F, 100.0F}, {Limit.Item2.First, Limit.Item2.Last})
        Assert.Equal(AtCutoff, Limit.Item3.Last, 2)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("2;1")>
    Public Sub AnEmptyOrMalformedStationEntryGivesTheMessageNotACrash(ByVal Entry As String)
        RunOn(250, 100)
        Using Dialogs As New ModalDialogs
            ' A valid entry next to the bad one still produces no data; exactly one message
            ' appears, and it quotes the offending entry.
            Assert.Null(GetPFAFrequencyData(New List(Of String) From {"2,1", Entry}, "psia", "None"))
            Assert.Single(Dialogs.Texts)
            Assert.Contains("""" & Entry & """", Dialogs.AllText)
        End Using
    End Sub

End Class
