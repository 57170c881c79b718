Namespace Parametric
    ''' <summary>
    ''' The parametric study: when enabled, the model is run once for each of its cases.
    ''' </summary>
    Friend Class Manager
        Friend StudyEnabled As Boolean
        Friend NumCases As Integer

        Friend Sub CopyMeFrom(ByVal Source As Manager)
            StudyEnabled = Source.StudyEnabled
            NumCases = Source.NumCases
        End Sub

        Friend Function IsEquivalentTo(ByVal Other As Manager) As Boolean
            Return StudyEnabled = Other.StudyEnabled AndAlso NumCases = Other.NumCases
        End Function

        Friend Function GetMyDifferencesListRelativeTo(ByVal Other As Manager) As String
            Dim Differences As New Text.StringBuilder
            If StudyEnabled <> Other.StudyEnabled Then Differences.AppendLine(AnalysisSetup.GetDifferenceStringForInput("Parametric Study", If(Other.StudyEnabled, "On", "Off"), If(StudyEnabled, "On", "Off")))
            If NumCases <> Other.NumCases Then Differences.AppendLine(AnalysisSetup.GetDifferenceStringForInput("Parametric Study Cases", Other.NumCases, NumCases))
            Return Differences.ToString
        End Function

        ''' <summary>
        ''' The study is optional; an enabled study needs at least one case.
        ''' </summary>
        Friend Function Status() As AnalysisSetup.Status
            If Not StudyEnabled Then Return AnalysisSetup.Status.OptionalDefault
            Return If(NumCases > 0, AnalysisSetup.Status.OptionalUserDefined, AnalysisSetup.Status.Undefined)
        End Function
    End Class
End Namespace
