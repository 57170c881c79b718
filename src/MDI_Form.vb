''' <summary>
''' The program's main window. Its menu reaches every job of the program.
''' </summary>
Friend Class MDI_Form

    Friend pfaAccess As pfaAccessEnum = pfaAccessEnum.pfaAccessUse
    Friend AnalysisType As analysisTypeEnum = analysisTypeEnum.analysisTypeTransientWH

    Private Sub MDI_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = RENVEVIAAppName & " - " & IO.Path.GetFileName(ModelFileName)
        For Each Child As Form In {FORMVisual, FORMInput, FORMWorkspace}
            Child.MdiParent = Me
            Child.Show()
        Next
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MNU_AnalysisSetup_Click(sender As Object, e As EventArgs) Handles MNU_AnalysisSetup.Click
        Using Setup As New AnalysisSetup_Form
            Setup.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MNU_Exit_Click(sender As Object, e As EventArgs) Handles MNU_Exit.Click
        Close()
    End Sub

End Class
