Imports System.IO
Imports Xunit

''' <summary>
''' xUnit does not run tests of one collection in parallel, so these tests and OutputTests do not
''' overlap on the shared forms and model data.
''' </summary>
<Collection("Model")>
Public Class RunModelTests

    ''' <summary>
    ''' A results file of a 20 Hz pulsation of the given amplitude at every station of pipes 1 to 3,
    ''' with a steady flow and no force on the sample's two force sets.
    ''' </summary>
    Private Shared Function WriteResults(ByVal Amplitude As Double, ByVal Pipe3Sections As Integer) As String
        ' Each call overwrites the same temporary file.
        Dim FileName As String = Path.Combine(Path.GetTempPath, "run_model_results.csv")
        Dim Names As New List(Of String) From {"Time (s)"}
        ' A pipe of n sections has stations 0 to n, so pipes 1 and 2 have three stations each.
        Dim Sections() As Integer = {2, 2, Pipe3Sections}
        For p As Integer = 1 To 3
            For k As Integer = 0 To Sections(p - 1)
                Names.Add("Pipe " & p & " Station " & k & " Static Pressure (psia)")
                Names.Add("Pipe " & p & " Station " & k & " Sonic Velocity (ft/s)")
                Names.Add("Pipe " & p & " Station " & k & " Mass Flow (lbm/s)")
            Next
        Next
        Dim Lines As New List(Of String) From {String.Join(",", Names) & ",ForceSet 1 Pressure Force (lbf),ForceSet 2 Pressure Force (lbf)"}
        ' 250 steps of 0.004 s cover 1 s sampled at 250 Hz, so the 20 Hz sine gives 20 cycles of
        ' 12.5 samples each.
        For i As Integer = 0 To 249
            Dim Pressure As String = (100 + Amplitude * Math.Sin(2 * Math.PI * 20 * i * 0.004)).ToString(Globalization.CultureInfo.InvariantCulture)
            ' (Names.Count - 1) \ 3 is the station count; each station gets pressure, sonic
            ' velocity and flow in header order, and the two force columns get 0.
            Lines.Add((i * 0.004).ToString(Globalization.CultureInfo.InvariantCulture) & String.Concat(Enumerable.Repeat("," & Pressure & ",1150,10", (Names.Count - 1) \ 3)) & ",0,0")
        Next
        File.WriteAllLines(FileName, Lines)
        Return FileName
    End Function

    Private Shared Function RunModel() As ModalDialogs
        Dim Dialogs As New ModalDialogs
        FORMMDI.MNU_RunModel.PerformClick()
        ' Disposing stops the polling before returning, while Texts stays readable for the test.
        Dialogs.Dispose()
        Return Dialogs
    End Function

    <Theory>
    <InlineData(2, "pump")>
    <InlineData(1, "assigned flow")>
    Public Sub NaturalFrequencyCheckPassesAnAppliedPulseAndReportsAChangedJunction(ByVal PulseTag As Integer, ByVal Kind As String)
        ' Tag 2 puts the pulse on the pump at J2, and tag 1 puts it on the assigned flow at J1.
        FoundationTests.LoadSample("PFAParameters.PulsationFrequencyAnalysisMode = NaturalFrequencyEvaluation", "PFAParameters.PFAPulseLocationTag = " & PulseTag)
        ApplyPulse(PFAParameters)
        Using Dialogs As New ModalDialogs
            Assert.True(CheckPFADataIsConsistent())
            Assert.Empty(Dialogs.Texts)
        End Using
        ' Clearing the transient data on both objects of the junction removes the pulse, so the
        ' run must show exactly one dialog.
        JctObj(PulseTag).JPump.ClearAllTransientData(0, False)
        JctObj(PulseTag).JFlowKnown.ClearAllTransientData(0, False)
        Dim Run As ModalDialogs = RunModel()
        Assert.Single(Run.Texts)
        Assert.Contains("The transient data on " & Kind & " (J" & PulseTag, Run.AllText)
        Assert.Contains("is no longer a valid pulse.", Run.AllText)
    End Sub

    <Fact>
    Public Sub NaturalFrequencyCheckReportsAPumpNoLongerFixedFlow()
        FoundationTests.LoadSample("PFAParameters.PulsationFrequencyAnalysisMode = NaturalFrequencyEvaluation")
        ApplyPulse(PFAParameters)
        ' A centrifugal pump no longer counts as fixed flow, so the check fails with a dialog.
        JctObj(2).JPump.PumpType = PumpType.Centrifugal
        Using Dialogs As New ModalDialogs
            Assert.False(CheckPFADataIsConsistent())
            Assert.Contains("The pump (J2 (Booster)) where the pulse is applied is no longer set to a fixed-flow pump", Dialogs.AllText)
        End Using
    End Sub

    <Theory>
    <InlineData(False, "Pipe 2 station 1: allowed amplitude 2.704 psi at 20.000 Hz, amplitude 4.000 psi (147.933% of limit).")>
    <InlineData(True, "Pipe 2 station 1: allowed amplitude 18.645 kPa at 20.000 Hz, amplitude 27.582 kPa (147.933% of limit).")>
    Public Sub RunModelEvaluatesAPI618OnTheResults(ByVal SIDefault As Boolean, ByVal ItemMessage As String)
        FoundationTests.LoadSample("ParameterData.SIDefault = " & SIDefault)
        Dim Run As ModalDialogs = RunModel()
        Assert.Equal({"The peak pulsation exceeds the API 618 limit at 1 pipe station(s).", "Pulsation summary: 1 item(s) above the allowed pulsation amplitude.", ItemMessage}, MessageManager.Messages)
        Assert.Contains(ItemMessage, Run.AllText)
        Assert.Equal(147.933F, PipeObj(2).PFAMaxPercentOfAPILimit, 2)
        Assert.InRange(PipeObj(1).PFAMaxPercentOfAPILimit, 30, 100)
        Assert.Equal(250, TransientControl.TotalTimeSteps)
    End Sub

    <Fact>
    Public Sub RunModelUnderTheLimitGivesTheAllOKMessages()
        ' An amplitude of 0.5 psi stays under the limit at every station.
        FoundationTests.LoadSample("Results = " & WriteResults(0.5, 2))
        RunModel()
        Assert.Equal({"The peak pulsation at every pipe station is within the API 618 limit.", "Pulsation summary: all pipe stations are within the allowed pulsation amplitude."}, MessageManager.Messages)
    End Sub

    <Fact>
    Public Sub RunModelListsTheTenMostSevereOfManyViolations()
        ' With an amplitude of 3 psi and pipe 3 cut into 12 sections (13 stations), 19 stations
        ' exceed the limit; the messages are two summaries, the truncation note and ten items.
        FoundationTests.LoadSample("Results = " & WriteResults(3, 12), "Pipe 3.NSections = 12", "Pipe 3.IDFeet = 1")
        RunModel()
        Assert.Equal("The peak pulsation exceeds the API 618 limit at 19 pipe station(s).", MessageManager.Messages(0))
        Assert.Equal("Only the 10 most severe violations are listed.", MessageManager.Messages(2))
        Assert.Equal(13, MessageManager.Messages.Count)
        ' The wider pipe 3 has the lower limit, so its stations are the most severe.
        Assert.All(MessageManager.Messages.Skip(3), Sub(m) Assert.StartsWith("Pipe 3 station", m))
    End Sub

    <Fact>
    Public Sub RunModelStopsOnAMissingResultsFile()
        FoundationTests.LoadSample("Results = no_such_results.csv")
        ' A missing file ends the run with a single dialog.
        Dim Run As ModalDialogs = RunModel()
        Assert.Single(Run.Texts)
        Assert.Contains("no_such_results.csv is missing or cannot be read", Run.AllText)
    End Sub

End Class
