''' <summary>
''' The program's main window. Its menu reaches every job of the program.
''' </summary>
Friend Class MDI_Form

    Friend pfaAccess As pfaAccessEnum = pfaAccessEnum.pfaAccessUse
    Friend AnalysisType As analysisTypeEnum = analysisTypeEnum.analysisTypeTransientWH
    Friend PrimaryWindowActive As PrimaryWindowEnum = PrimaryWindowEnum.WORKSPACE_WINDOW
    Friend CMDialogSave As New SaveFileDialog
    Friend Shared PauseRecoveryFile As Boolean

    Private Sub MDI_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = RENVEVIAAppName & " - " & IO.Path.GetFileName(ModelFileName)
        For Each Child As Form In {FORMVisual, FORMInput, FORMWorkspace}
            Child.MdiParent = Me
            Child.Show()
        Next
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    ''' <summary>
    ''' Shows the form as a window of the main window and brings it to the front. Mono shows a
    ''' hidden window again under the others; sending it back and to the front puts it on top.
    ''' </summary>
    Friend Sub SetActiveForm(ByVal Child As Form)
        Child.MdiParent = Me
        Child.Show()
        Child.SendToBack()
        Child.BringToFront()
        Child.Activate()
    End Sub

    Private Sub MDI_Form_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        Select Case True
            Case ActiveMdiChild Is FORMInput : PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW
            Case ActiveMdiChild Is FORMVisual : PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
            Case ActiveMdiChild Is FORMWorkspace : PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW
            Case ActiveMdiChild Is FormGraphTabber : PrimaryWindowActive = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
            Case ActiveMdiChild Is FORMOutput : PrimaryWindowActive = PrimaryWindowEnum.OUTPUT_WINDOW
        End Select
    End Sub

    Private Sub MNU_AnalysisSetup_Click(sender As Object, e As EventArgs) Handles MNU_AnalysisSetup.Click
        Using Setup As New AnalysisSetup_Form
            Setup.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The PFA check before the run, the run's results, the API 618 evaluation after it, and the
    ''' run's messages.
    ''' </summary>
    Private Sub MNU_RunModel_Click(sender As Object, e As EventArgs) Handles MNU_RunModel.Click
        Dim UsesPFA As Boolean = AnalysisType = analysisTypeEnum.analysisTypeTransientWH AndAlso pfaAccess = pfaAccessEnum.pfaAccessUse
        If UsesPFA AndAlso Not CheckPFADataIsConsistent() Then Return
        MessageManager.Clear()
        If Not RunSolver() Then Return
        MNU_ForceFiles.Enabled = True
        If UsesPFA Then CheckAPI618()
        FORMOutput.LoadResults()
        Dim gif As New General_Info_Form
        gif.HideHelp()
        gif.Text = "Run Messages"
        gif.LBL_Header.Text = "The run is complete. Messages:"
        gif.ShowDataWithList(0, 0, MessageManager.Messages, True, True)
        gif.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The graph window, with the graph list beside it.
    ''' </summary>
    Private Sub MNU_GraphResults_Click(sender As Object, e As EventArgs) Handles MNU_GraphResults.Click
        GraphList.Visible = True
        SetActiveForm(FormGraphTabber)
    End Sub

    ''' <summary>
    ''' Each item is named for the pipe-stress program its force file is written for.
    ''' </summary>
    Private Sub MNU_ForceFile_Click(sender As Object, e As EventArgs) Handles MNU_ForceFileCaesarII.Click, MNU_ForceFileTriflex.Click, MNU_ForceFileRohr2.Click, MNU_ForceFileAutoPIPE.Click
        ForceFilePipeStressSoftwareName = CType(sender, ToolStripMenuItem).Text
        Using Export As New CaesarIIForceFileForm
            Export.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MNU_Output_Click(sender As Object, e As EventArgs) Handles MNU_Output.Click
        SetActiveForm(FORMOutput)
    End Sub

    Private Sub MNU_ExcelExport_Click(sender As Object, e As EventArgs) Handles MNU_ExcelExport.Click
        Using Manager As New ExcelExportManager_Form
            Manager.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MNU_Exit_Click(sender As Object, e As EventArgs) Handles MNU_Exit.Click
        Close()
    End Sub

End Class
