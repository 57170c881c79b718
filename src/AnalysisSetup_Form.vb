''' <summary>
''' The Analysis Setup window: the sections this program sets up, each with its status, and the
''' panel of the chosen one. The panels work on copies of the model's data sections; OK writes
''' them to the model, Cancel leaves the model as it was.
''' </summary>
Friend Class AnalysisSetup_Form

    Private ReadOnly WorkPFA As New AnalysisSetup.PulsationData
    Private ReadOnly WorkTransient As New AnalysisSetup.TransientData
    Private ReadOnly WorkFluid As New AnalysisSetup.FluidPropertiesData
    Private ReadOnly WorkSectioning As New AnalysisSetup.PipeSectioningData
    Private ReadOnly WorkMisc As New AnalysisSetup.MiscData
    Private ReadOnly WorkUtilities As New AnalysisSetup.SolutionUtilitiesData
    Private ReadOnly WorkData() As AnalysisSetup.DataSection = {WorkPFA, WorkTransient, WorkFluid, WorkSectioning, WorkMisc, WorkUtilities}
    ' The model's setup as the window opened, in the order of WorkData.
    Private ReadOnly ModelData() As AnalysisSetup.DataSection = {New AnalysisSetup.PulsationData, New AnalysisSetup.TransientData, New AnalysisSetup.FluidPropertiesData, New AnalysisSetup.PipeSectioningData, New AnalysisSetup.MiscData, New AnalysisSetup.SolutionUtilitiesData}

    Private ReadOnly ListedSections As New List(Of AnalysisSetup.Section)
    Private ShownSection As AnalysisSetup.Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP
    Private CurrentPanel As Control
    Friend PulsationPanel As AS_Pulsation
    Friend DurationPanel As AS_SimulationDuration_xStreamUC

    Private Sub AnalysisSetup_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FilterAccordionToApplication()
        LST_Sections.SelectedIndex = 0
    End Sub

    Private Function DataFor(ByVal SectionShown As AnalysisSetup.Section) As AnalysisSetup.DataSection
        Select Case SectionShown
            Case AnalysisSetup.Section.SimulationDuration
                Return WorkTransient
            Case AnalysisSetup.Section.PFA_PulseSetup
                Return WorkPFA
            Case AnalysisSetup.Section.ParametricStudy, AnalysisSetup.Section.ThermalLink
                Return WorkUtilities
        End Select
        Return WorkMisc
    End Function

    Private Shared Function Words(ByVal Name As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(Name.Replace("_", " "), "(?<=[a-z])(?=[A-Z])", " ")
    End Function

    ''' <summary>
    ''' Lists the sections valid for this program, each with the status of its working data.
    ''' </summary>
    Friend Sub FilterAccordionToApplication()
        Dim Selected As Integer = LST_Sections.SelectedIndex
        ListedSections.Clear()
        LST_Sections.Items.Clear()
        For Each SectionToList As AnalysisSetup.Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
            If Not AnalysisSetup.IsAnalysisSetupSectionValidForApp(SectionToList) Then Continue For
            ListedSections.Add(SectionToList)
            LST_Sections.Items.Add(Words(SectionToList.ToString) & " (" & Words(DataFor(SectionToList).Status(SectionToList).ToString) & ")")
        Next
        LST_Sections.SelectedIndex = Math.Min(Selected, ListedSections.Count - 1)
    End Sub

    Private Sub LST_Sections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Sections.SelectedIndexChanged
        If LST_Sections.SelectedIndex < 0 OrElse ListedSections(LST_Sections.SelectedIndex) = ShownSection Then Return
        ShowSection(ListedSections(LST_Sections.SelectedIndex))
    End Sub

    ''' <summary>
    ''' Takes the shown panel's edits into the working data, then shows the section's panel, made
    ''' anew from the working data.
    ''' </summary>
    Private Sub ShowSection(ByVal SectionToShow As AnalysisSetup.Section)
        TakeBackPanel()
        If CurrentPanel IsNot Nothing Then CurrentPanel.Visible = False
        CurrentPanel = Nothing
        ShownSection = SectionToShow
        Select Case SectionToShow
            Case AnalysisSetup.Section.PFA_PulseSetup
                If PulsationPanel IsNot Nothing Then PulsationPanel.Dispose()
                PulsationPanel = New AS_Pulsation(WorkPFA, WorkFluid, WorkTransient, WorkSectioning, WorkMisc)
                CurrentPanel = PulsationPanel
            Case AnalysisSetup.Section.SimulationDuration
                ' The panel reads and writes TransientControl, which holds the working duration
                ' while it shows.
                WorkTransient.TransferDataToExternalObjects()
                If DurationPanel IsNot Nothing Then DurationPanel.Dispose()
                DurationPanel = New AS_SimulationDuration_xStreamUC(WorkTransient)
                CurrentPanel = DurationPanel
        End Select
        LBL_NoPanel.Visible = CurrentPanel Is Nothing
        If CurrentPanel IsNot Nothing Then
            CurrentPanel.Dock = DockStyle.Fill
            PNL_Section.Controls.Add(CurrentPanel)
        End If
        FilterAccordionToApplication()
    End Sub

    Private Sub TakeBackPanel()
        If CurrentPanel Is Nothing Then Return
        If CurrentPanel Is PulsationPanel Then
            PulsationPanel.TransferData()
            WorkPFA.CopyMeFrom(PulsationPanel.PulsationWorkData)
            WorkTransient.CopyMeFrom(PulsationPanel.TransientWorkData)
            WorkSectioning.CopyMeFrom(PulsationPanel.SectioningWorkData)
        Else
            DurationPanel.TransferData()
            WorkTransient.CopyMeFrom(DurationPanel.SimulationDurationData)
        End If
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        TakeBackPanel()
        For Each Data As AnalysisSetup.DataSection In WorkData
            Data.TransferDataToExternalObjects()
        Next
        If PulsationPanel IsNot Nothing Then PulsationPanel.ApplyForcingFunction()
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Closing other than by OK asks before dropping changes, then puts back the model's duration
    ''' and analysis type, which the Simulation Duration panel writes as it goes.
    ''' </summary>
    Private Sub AnalysisSetup_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult = DialogResult.OK Then Return
        TakeBackPanel()
        Dim Differences As New System.Text.StringBuilder
        Dim Changed As Boolean = False
        For i As Integer = 0 To WorkData.Length - 1
            If WorkData(i).IsEquivalentTo(ModelData(i)) Then Continue For
            Changed = True
            Differences.Append(WorkData(i).GetMyDifferencesListRelativeTo(ModelData(i)))
        Next
        If Changed AndAlso ShowMessage("Discard these changes to the analysis setup?" & vbCrLf & Differences.ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Question, Me) = DialogResult.No Then
            e.Cancel = True
            Return
        End If
        ModelData(Array.IndexOf(WorkData, WorkTransient)).TransferDataToExternalObjects()
    End Sub

End Class
