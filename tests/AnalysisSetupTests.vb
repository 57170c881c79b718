''' <summary>
''' The Analysis Setup window as the main menu opens it, on the sample model with extra lines.
''' </summary>
<Collection("Model")>
Public Class AnalysisSetupTests

    ' Places in the window's list of sections.
    Private Const Duration As Integer = 0
    ''' <summary>
    ''' Pulsation is the second entry of the section list, after Duration at 0. The tests use these
    ''' indexes both to bring up a panel and to read that entry's text with its status.
    ''' </summary>
    Private Const Pulsation As Integer = 1
    ''' <summary>
    ''' This model line switches the pulsation analysis to natural frequency evaluation. Several
    ''' tests start from it, and with it set, OK places a forcing function on the chosen junction.
    ''' </summary>
    Private Const NaturalFrequency As String = "PFAParameters.PulsationFrequencyAnalysisMode = NaturalFrequencyEvaluation"

    ''' <summary>
    ''' The sample model and the extra lines are loaded before the form is built, so the form reads
    ''' those values. Show lets the form's load code run, and setting the list index brings up the
    ''' panel under test. The caller owns the form and disposes of it with Using.
    ''' </summary>
    Private Shared Function OpenSetup(ByVal ListIndex As Integer, ParamArray Lines() As String) As AnalysisSetup_Form
        FoundationTests.LoadSample(Lines)
        Dim Setup As New AnalysisSetup_Form
        Setup.Show()
        Setup.LST_Sections.SelectedIndex = ListIndex
        Return Setup
    End Function

    ''' <summary>
    ''' Returns the item texts in list order, so an array comparison also checks the order in which
    ''' the combo shows them.
    ''' </summary>
    Private Shared Function Texts(ByVal Combo As System.Windows.Forms.ComboBox) As String()
        Return Combo.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray
    End Function

    <Fact>
    Public Sub NaturalFrequencyEvaluationLoadsAndSavesItsParameters()
        ' Collects the dialogs raised inside this scope, since OK with natural frequency
        ' evaluation shows one. Other tests read such text from AllText.
        Using Dialogs As New ModalDialogs
            Using Setup = OpenSetup(Pulsation, NaturalFrequency, "PFAParameters.PFACutoffFequencyType = pfacutofftypePDPump", "PFAParameters.PFANumHeads_CutoffFreq = 2", "PFAParameters.PFAPumpSpeed_CutoffFreq = 300", "PFAParameters.PFAPumpSpeedBuffer = 10")
                With Setup.PulsationPanel
                    Assert.True(.OPT_Mode_NaturalFreqEval.Checked)
                    ' J2 (Booster) here, and the 250 minimum samples checked next, come from the
                    ' sample model rather than from the extra lines.
                    Assert.Equal("J2 (Booster)", .CMB_PulseLocation.Text)
                    Assert.True(.OPT_EstimateCutOffFreq.Checked)
                    Assert.Equal({"2", "300", "10", "250"}, { .TXT_CutoffFreqNumHeads.Text, .TXT_CutoffFreqPumpSpeed.Text, .TXT_CutoffFreqSpeedBuffer.Text, .TXT_Pulsation_MinSamples.Text})
                    ' Both edits differ from what the form opened with (250 and J2). That lets the
                    ' asserts after OK tell saved values from loaded ones: 400 and tag 1.
                    .TXT_Pulsation_MinSamples.Text = "400"
                    .CMB_PulseLocation.Text = "J1 (Supply)"
                End With
                ' OK writes the working values into the global PFAParameters. The asserts after
                ' the form is disposed read those globals.
                Setup.BTN_OK.PerformClick()
            End Using
        End Using
        With PFAParameters
            Assert.Equal(pulsationFreqAnalysisModeEnum.NaturalFrequencyEvaluation, .PulsationFrequencyAnalysisMode)
            Assert.Equal(400, .MinNumFequencySamples)
            Assert.Equal(1, .PFAPulseLocationTag)
            Assert.Equal(300.0F, .PFAPumpSpeed_CutoffFreq)
            ' No model line sets the cutoff. With the estimate option on, OK stores the estimate
            ' from 2 heads, 300 and a buffer of 10, which is the 66 that the cutoff estimate test
            ' below also expects.
            Assert.Equal(66.0F, .PFACutoffFrequency, 3)
        End With
    End Sub

    <Fact>
    Public Sub SteadyStatePulsationWithResolutionLoadsAndSavesItsParameters()
        ' Sets steady state pulsation with an absolute-only average pressure tolerance of 2 and at
        ' most 20 settling blocks.
        Using Setup = OpenSetup(Pulsation, "PFAParameters.UsePulsationSteadying = True", "PFAParameters.AllowedMismatchAvgPressure_ToleranceType = AbsoluteOnly", "PFAParameters.AllowedMismatchAvgPressure_Absolute = 2", "PFAParameters.MaximumSettlingBlocks = 20")
            With Setup.PulsationPanel
                Assert.True(.CHK_UsePulsationResolution.Checked)
                Assert.Equal("Absolute Only", .CMB_AvgPressure_ToleranceType.Text)
                Assert.Equal({"2", "20"}, { .TXT_ToleranceAvgPressure_Absolute.Text, .TXT_MaxNumberOfBlocks.Text})
                ' The relative tolerance box follows the tolerance type. It is disabled for
                ' Absolute Only and enabled as soon as the combo text becomes Relative Only,
                ' before anything is saved.
                Assert.False(.TXT_ToleranceAvgPressure_Relative.Enabled)
                .CMB_AvgPressure_ToleranceType.Text = "Relative Only"
                Assert.True(.TXT_ToleranceAvgPressure_Relative.Enabled)
                .TXT_ToleranceAvgPressure_Relative.Text = "0.5"
            End With
            Setup.BTN_OK.PerformClick()
        End Using
        With PFAParameters
            Assert.True(.UsePulsationSteadying)
            Assert.Equal(PFAParamsStruct.ToleranceType.RelativeOnly, .AllowedMismatchAvgPressure_ToleranceType)
            Assert.Equal(0.5F, .AllowedMismatchAvgPressure_Relative)
            Assert.Equal(20, .MaximumSettlingBlocks)
            ' No line sets the compressor. Tag 3 is J3 (Compressor), the one junction the
            ' compressor list offers for this model, and OK stores it with the rest.
            Assert.Equal(3, .ReciprocatingCompressorTag)
        End With
    End Sub

    <Fact>
    Public Sub PulseLocationsAndCompressorsComeFromTheModel()
        ' Gives junction 3 a speed of 450 rpm and double-acting cylinders, which the panel shows
        ' once that compressor is chosen.
        Using Setup = OpenSetup(Pulsation, "Junction 3.JPump.PD_SpeedRPM = 450", "Junction 3.JPump.PD_CylindersAreDoubleActing = True")
            With Setup.PulsationPanel
                ' The pulse location list leaves out J3, the compressor. The compressor list holds
                ' User Defined followed by J3 alone.
                Assert.Equal({"J1 (Supply)", "J2 (Booster)", "J4 (Delivery)"}, Texts(.CMB_PulseLocation))
                Assert.Equal({"User Defined", "J3 (Compressor)"}, Texts(.CMB_Compressor))
                ' With a junction chosen, the speed comes from the model, so its box is disabled;
                ' User Defined enables it for typing.
                Assert.False(.TXT_PDCompressorRPM.Enabled)
                .CMB_Compressor.Text = "User Defined"
                Assert.True(.TXT_PDCompressorRPM.Enabled)
                .CMB_Compressor.Text = "J3 (Compressor)"
                ' Choosing J3 again refills speed and heads from the junction: 450 rpm and, with
                ' the double-acting cylinders set above, 4 heads.
                Assert.Equal({"450", "4"}, { .TXT_PDCompressorRPM.Text, .TXT_NumberOfHeads.Text})
            End With
        End Using
    End Sub

    <Fact>
    Public Sub TheCutoffIsEstimatedFromHeadsSpeedAndBuffer()
        Using Setup = OpenSetup(Pulsation, NaturalFrequency)
            With Setup.PulsationPanel
                .TXT_CutoffFreqNumHeads.Text = "2"
                .TXT_CutoffFreqPumpSpeed.Text = "300"
                .TXT_CutoffFreqSpeedBuffer.Text = "10"
                ' Turning the estimate on computes the cutoff at once and locks its box against
                ' typing.
                .OPT_EstimateCutOffFreq.Checked = True
                Assert.Equal(66.0, CDbl(.TXT_CutoffFrequency.Text), 3)
                Assert.False(.TXT_CutoffFrequency.Enabled)
                ' The buffer is edited while it has the focus, and the focus then moves on, as a
                ' user's would. Only then is the cutoff read again: 60 for a zero buffer. So the
                ' earlier 66 is 60 raised by the 10 percent buffer.
                .TXT_CutoffFreqSpeedBuffer.Focus()
                .TXT_CutoffFreqSpeedBuffer.Text = "0"
                .TXT_CutoffFreqNumHeads.Focus()
                Assert.Equal("60", .TXT_CutoffFrequency.Text)
            End With
        End Using
    End Sub

    <Fact>
    Public Sub ThePeakMagnitudeFollowsTheChosenJunction()
        Using Setup = OpenSetup(Pulsation, NaturalFrequency)
            With Setup.PulsationPanel
                ' 20 lbm/sec is the peak shown for the sample's pulse junction before any user
                ' value. It is the same 20 that OK writes into that junction's transient data in
                ' the forcing function test below.
                Assert.Equal("Peak: 20.00 lbm/sec", .LBL_PeakMagValue.Text)
                .OPT_PulseMagUser.Checked = True
                Assert.True(.TXT_PulseMagUserValue.Enabled)
                .TXT_PulseMagUserValue.Text = "5"
                Assert.Equal("Peak: 15.00 lbm/sec", .LBL_PeakMagValue.Text)
                ' Index -1 leaves no junction chosen, so the label asks for one instead of showing
                ' a value.
                .CMB_PulseLocation.SelectedIndex = -1
                Assert.Equal("Peak: Select Junction", .LBL_PeakMagValue.Text)
            End With
        End Using
    End Sub

    <Fact>
    Public Sub ABadEntryShowsTheUndefinedIconAndIsNotSaved()
        Using Setup = OpenSetup(Pulsation)
            With Setup.PulsationPanel
                ' An empty box and a non-integer count are both marked undefined.
                .TXT_Pulsation_MinSamples.Text = ""
                Assert.False(ControlDefined(.TXT_Pulsation_MinSamples))
                .TXT_Pulsation_MinSamples.Text = "12.5"
                Assert.False(ControlDefined(.TXT_Pulsation_MinSamples))
            End With
            ' OK with the bad entry leaves the model's 250. The form is still in scope afterwards,
            ' so the box can be given a valid count and checked again.
            Setup.BTN_OK.PerformClick()
            Assert.Equal(250, PFAParameters.MinNumFequencySamples)
            Setup.PulsationPanel.TXT_Pulsation_MinSamples.Text = "300"
            Assert.True(ControlDefined(Setup.PulsationPanel.TXT_Pulsation_MinSamples))
        End Using
    End Sub

    <Fact>
    Public Sub TheSummaryShowsTheRequirementsAndTheButtonMeetsThem()
        ' Shortest pipe 80 ft in 4 sections at 1000 ft/s: 25 Hz; 125 samples take 5 s.
        Using Setup = OpenSetup(Pulsation, "TransientControl.StartTime = 10", "TransientControl.StopTime = 11", "FluidData.EstimatedSonicVel = 1000", "SectioningData.MinSectionsInShortestPipe = 4", "PFAParameters.MinNumFequencySamples = 125")
            With Setup.PulsationPanel
                ' 100 Hz is the sample's cutoff, as the Cancel test shows. That is four times the
                ' 25 Hz that 4 sections reach, so 16 sections are required. The current duration
                ' is 11 − 10 = 1 s.
                Assert.Equal("Max Detectable Frequency: 25.00 Hz", .LBL_Pulsation_CurrentMaxFreq.Text)
                Assert.Equal("Required For Cutoff Frequency: 16", .LBL_Pulsation_ReqForCutoff.Text)
                Assert.Equal("Current Duration: 1 seconds", .LBL_Pulsation_CurrentDuration.Text)
                Assert.Equal("Required For Min. Frequency Samples: 5.00 seconds", .LBL_Pulsation_ReqForMinSamples.Text)
                ' The button raises the sections to 16 and moves the stop time so the duration
                ' covers the 5 s. Start 10 plus 5 gives the stop time of 15 checked after OK.
                .BTN_Pulsation_UpdateSectionsAndDuration.PerformClick()
            End With
            Setup.BTN_OK.PerformClick()
        End Using
        Assert.Equal(16, SectioningData.MinSectionsInShortestPipe)
        Assert.Equal(15.0, TransientControl.StopTime, 1)
    End Sub

    <Fact>
    Public Sub WithoutThePipeLengthsTheSummaryAsksNoDuration()
        ' With pipe 3 undefined, no frequency or duration can be derived. The update button stays
        ' off, and OK leaves the sample's 0.996 s stop time.
        Using Setup = OpenSetup(Pulsation, "Pipe 3.Defined = False")
            With Setup.PulsationPanel
                Assert.Equal("Max Detectable Frequency: ---", .LBL_Pulsation_CurrentMaxFreq.Text)
                Assert.Equal("Required For Min. Frequency Samples: ---", .LBL_Pulsation_ReqForMinSamples.Text)
                Assert.False(.BTN_Pulsation_UpdateSectionsAndDuration.Enabled)
            End With
            Setup.BTN_OK.PerformClick()
        End Using
        Assert.Equal(0.996F, TransientControl.StopTime)
    End Sub

    <Fact>
    Public Sub AUnitsOnlyChangeOfTheUserPulseMagnitudeIsAChange()
        ' Both PulsationData objects read the loaded model. Only the working copy's units change,
        ' from lbm/sec to kg/sec, with the value 5 kept.
        FoundationTests.LoadSample(NaturalFrequency, "PFAParameters.PFAPulseMagnitudeType = UserSpecified", "PFAParameters.PFAUserPulseMagnitudeValue = 5", "PFAParameters.PFAPulseMagnitudeUnits = lbm/sec")
        Dim Model As New PulsationData, Work As New PulsationData
        Work.localPFAParameters.PFAPulseMagnitudeUnits = "kg/sec"
        Assert.Contains("Pulse Magnitude: 5 lbm/sec changed to 5 kg/sec", Work.GetMyDifferencesListRelativeTo(Model).ToString)
        ' The units alone make the copies differ, both in the difference list and in
        ' IsEquivalentTo.
        Assert.False(Work.IsEquivalentTo(Model))
    End Sub

    <Fact>
    Public Sub OKPlacesThePulseOnTheChosenJunctionAndSaysSo()
        Using Dialogs As New ModalDialogs
            Using Setup = OpenSetup(Pulsation, NaturalFrequency)
                Setup.BTN_OK.PerformClick()
            End Using
            ' The message names the junction chosen in the panel, J2 (Booster), which is the
            ' sample's pulse location.
            Assert.Contains("placed the forcing function onto the junction you selected (J2 (Booster)) as transient data", Dialogs.AllText)
        End Using
        ' Junction tag 2 is J2. Its pump now has transient data of 4 points, whose y value at (2,
        ' 1) is the 20 lbm/sec peak the panel shows.
        With JctObj(JctIndexFromTag(2))
            Assert.True(.TransientExists)
            Assert.Equal(4, .JPump.TransientData(0).NumDataPoints)
            Assert.Equal(20.0F, .JPump.TransientData(0).YValue(2, 1))
        End With
    End Sub

    <Fact>
    Public Sub TheDurationEndsOnTimeAnEventOrADesignAlert()
        ' Defines one simple event, one multi-condition event and one design alert set, numbered
        ' 3, 7 and 5.
        Dim Events() As String = {"TransientEventSimple 3.Name = Valve shut", "TransientEventMultiCondition 7.Name = Surge", "DesignAlertSet 5.DASetName = High pressure"}
        ' ID -3 picks simple event 3, Valve shut, as the combo text shows once the form opens.
        Using Setup = OpenSetup(Duration, Events.Concat({"TransientControl.SimulationEndType = simEndOnEvent", "TransientControl.EventOrDesignAlertID = -3"}).ToArray)
            With Setup.DurationPanel
                ' Event names carry (M) or (S) for the multi-condition and simple kinds, and Surge
                ' is listed before Valve shut.
                Assert.Equal({"Surge (M)", "Valve shut (S)"}, Texts(.CMB_EventName))
                Assert.True(.OPT_EndOnEvent.Checked)
                Assert.Equal("Valve shut (S)", .CMB_EventName.Text)
                .OPT_EndOnDesignAlert.Checked = True
                .CMB_DesignAlertName.Text = "High pressure"
                .TXT_DesignAlertMaxTime.Text = "30"
            End With
            ' Saving the design alert end stores its set number 5, its name, and the 30 typed as
            ' its maximum time in StopTime.
            Setup.BTN_OK.PerformClick()
        End Using
        With TransientControl
            Assert.Equal({simEndTypeEnum.simEndOnDesignAlert, 5, 30}, { .SimulationEndType, .EventOrDesignAlertID, .StopTime})
            Assert.Equal("High pressure", .EventOrDesignAlertName)
        End With
        ' A second form, built without loading anything, reads the saved settings back and so
        ' opens on the design alert option.
        Using Setup As New AnalysisSetup_Form
            Setup.Show()
            With Setup.DurationPanel
                Assert.True(.OPT_EndOnDesignAlert.Checked)
                .OPT_EndOnTime.Checked = True
                .TXT_StartTime.Text = "1"
                .TXT_StopTime.Text = "4"
                ' A stop time of 4 in minutes becomes 240 s in StopTimeSeconds.
                .CMB_TimeUnits.Text = "minutes"
            End With
            Setup.BTN_OK.PerformClick()
        End Using
        Assert.Equal(simEndTypeEnum.simEndOnTime, TransientControl.SimulationEndType)
        Assert.Equal(240.0F, TransientControl.StopTimeSeconds)
    End Sub

    <Fact>
    Public Sub ADeletedEndEventFallsBackToTheStopTime()
        Using Dialogs As New ModalDialogs
            ' ID 4 names no event of the sample model. The form therefore switches to ending on
            ' the stop time, disables the event option and says why.
            Using Setup = OpenSetup(Duration, "TransientControl.SimulationEndType = simEndOnEvent", "TransientControl.EventOrDesignAlertID = 4")
                Assert.True(Setup.DurationPanel.OPT_EndOnTime.Checked)
                Assert.False(Setup.DurationPanel.OPT_EndOnEvent.Enabled)
            End Using
            Assert.Contains("end on Stop Time because the previous Event or Design Alert has been deleted", Dialogs.AllText)
        End Using
    End Sub

    <Fact>
    Public Sub AStopTimeBeforeTheStartIsMarkedAndNotSaved()
        Using Setup = OpenSetup(Duration)
            With Setup.DurationPanel
                .TXT_StartTime.Text = "1"
                ' 0.5 is before the start of 1, so the stop time is marked undefined while the
                ' start, itself valid, is not.
                .TXT_StopTime.Text = "0.5"
                Assert.False(ControlDefined(.TXT_StopTime))
                Assert.True(ControlDefined(.TXT_StartTime))
                .TXT_StartTime.Text = "x"
                Assert.False(ControlDefined(.TXT_StartTime))
                ' Changing the start re-checks the stop time: with a start of 0.2, the 0.5 stop is
                ' valid again. Then 0.1 is set, which is before it.
                .TXT_StartTime.Text = "0.2"
                Assert.True(ControlDefined(.TXT_StopTime))
                .TXT_StopTime.Text = "0.1"
            End With
            Setup.BTN_OK.PerformClick()
        End Using
        ' OK saves the valid start, while the stop time still before it is saved as -1, just as a
        ' cleared one is in the next test.
        Assert.Equal(0.2F, TransientControl.StartTime)
        Assert.Equal(-1.0F, TransientControl.StopTime)
    End Sub

    <Fact>
    Public Sub AClearedStopTimeLeavesTheDurationUndefined()
        Using Setup = OpenSetup(Duration)
            Setup.DurationPanel.TXT_StopTime.Text = ""
            ' Moving to another section refreshes the list entries, so the duration entry now
            ' reads Undefined.
            Setup.LST_Sections.SelectedIndex = Pulsation
            Assert.Equal("Simulation Duration (Undefined)", Setup.LST_Sections.Items(Duration))
            Setup.BTN_OK.PerformClick()
        End Using
        Assert.Equal(-1.0F, TransientControl.StopTime)
    End Sub

    <Fact>
    Public Sub TheSimulationModeSetsTheAnalysisType()
        Using Setup = OpenSetup(Duration)
            With Setup.DurationPanel
                Assert.True(.OPT_SimMode_Transient.Checked)
                ' The arrow steady option changes the description at once, and OK turns it into a
                ' steady analysis type on the main window.
                .OPT_SimMode_ArrowSteady.Checked = True
                Assert.StartsWith("A steady state simulation", .LBL_SimModeDescription.Text)
            End With
            Setup.BTN_OK.PerformClick()
        End Using
        Assert.Equal(analysisTypeEnum.analysisTypeSteady, FORMMDI.AnalysisType)
    End Sub

    <Fact>
    Public Sub TheListShowsThePulsationStatusOfTheWorkingData()
        ' Pulse location tag 0 leaves no junction chosen, so the pulsation entry starts Undefined.
        Using Setup = OpenSetup(Duration, NaturalFrequency, "PFAParameters.PFAPulseLocationTag = 0")
            Assert.Equal("PFA Pulse Setup (Undefined)", Setup.LST_Sections.Items(Pulsation))
            Setup.LST_Sections.SelectedIndex = Pulsation
            Setup.PulsationPanel.CMB_PulseLocation.Text = "J4 (Delivery)"
            ' Picking J4 on the panel and moving to another section updates the entry from the
            ' working data, before anything is saved.
            Setup.LST_Sections.SelectedIndex = Duration
            Assert.Equal("PFA Pulse Setup (Defined)", Setup.LST_Sections.Items(Pulsation))
        End Using
    End Sub

    <Fact>
    Public Sub CancelListsTheChangesAndLeavesTheModelAsItWas()
        Using Dialogs As New ModalDialogs
            Using Setup = OpenSetup(Pulsation)
                Setup.PulsationPanel.TXT_CutoffFrequency.Text = "120"
                Setup.LST_Sections.SelectedIndex = Duration
                Setup.DurationPanel.TXT_StopTime.Text = "2"
                ' Closing without OK lists the edits made in both panels as differences. The model
                ' keeps its 100 Hz cutoff and 0.996 s stop time.
                Setup.Close()
            End Using
            Assert.Contains("Cutoff Frequency: 100 Hz changed to 120 Hz", Dialogs.AllText)
            Assert.Contains("Stop Time: 0.996 seconds changed to 2 seconds", Dialogs.AllText)
        End Using
        Assert.Equal(100.0F, PFAParameters.PFACutoffFrequency)
        Assert.Equal(0.996F, TransientControl.StopTime)
    End Sub

    ''' <summary>
    ''' The model line leaves the data section's group undefined; an edit that defines it shows as
    ''' a difference, and the transfer takes it to the model.
    ''' </summary>
    Private Shared Sub CheckGroupStatusAndDifferences(Of T As {DataSection, New})(ByVal ListIndex As Integer, ByVal ListText As String, ByVal ModelLine As String, ByVal Edit As Action(Of T), ByVal Difference As String)
        ' The form's list shows the status that the model line leaves for the section at
        ' ListIndex.
        Using Setup = OpenSetup(Duration, ModelLine)
            Assert.Equal(ListText, Setup.LST_Sections.Items(ListIndex))
        End Using
        ' Model and Work are built straight from the loaded globals, without the form. Work is
        ' edited, compared with the untouched Model, then written back, so the caller can check
        ' the global afterwards.
        Dim Model As New T, Work As New T
        Assert.Equal(Status.Undefined, Work.Status(Section.ALL_SECTIONS_IN_GROUP))
        Edit(Work)
        Assert.Equal(Status.Defined, Work.Status(Section.ALL_SECTIONS_IN_GROUP))
        Assert.False(Work.IsEquivalentTo(Model))
        Assert.Contains(Difference, Work.GetMyDifferencesListRelativeTo(Model).ToString)
        Work.TransferDataToExternalObjects()
    End Sub

    <Fact>
    Public Sub MiscDataStatusDifferencesAndTransfer()
        ' MachChoke -1 leaves the advanced parameters undefined. 0.9 defines them, and the
        ' transfer writes it to GasTranSettings.
        CheckGroupStatusAndDifferences(Of MiscData)(2, "Transient Solver Advanced Parameters (Undefined)", "GasTranSettings.MachChoke = -1", Sub(d) d.GTS_Advanced_Local.MachChoke = 0.9F, "MachChoke: -1 changed to 0.9")
        Assert.Equal(0.9F, GasTranSettings.MachChoke)
    End Sub

    <Fact>
    Public Sub SolutionUtilitiesDataStatusDifferencesAndTransfer()
        ' A parametric study enabled with no cases is undefined. Three cases define it, and the
        ' transfer passes them to the global manager.
        CheckGroupStatusAndDifferences(Of SolutionUtilitiesData)(3, "Parametric Study (Undefined)", "SolutionUtilitiesData.ParametricStudyManager.StudyEnabled = True", Sub(d) d.ParametricStudyManager.NumCases = 3, "Parametric Study Cases: 0 changed to 3")
        Assert.Equal(3, SolutionUtilitiesData.ParametricStudyManager.NumCases)
    End Sub

End Class
