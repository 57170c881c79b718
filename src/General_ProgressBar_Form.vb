Friend Class General_ProgressBar_Form

    ''' <summary>
    ''' The title, the text over the bar and its maximum. This form has no cancel button, so
    ''' ShowCancel changes nothing.
    ''' </summary>
    Friend Sub SetUpProgressBarForm(ByVal Title As String, ByVal InfoText As String, ByVal MaxValue As Integer, ByVal ShowCancel As Boolean)
        Text = Title
        UpdateInfoLabelText(InfoText)
        ChangeProgressBarMaxValue(MaxValue)
    End Sub

    Friend Sub UpdateInfoLabelText(ByVal InfoText As String)
        LBL_Info.Text = InfoText
        Refresh()
    End Sub

    Friend Sub ChangeProgressBarMaxValue(ByVal MaxValue As Integer)
        PBR_Progress.Maximum = MaxValue
    End Sub

    Friend Sub ResetProgressBar()
        PBR_Progress.Value = 0
    End Sub

    Friend Sub UpdateProgressBar(ByVal Value As Integer)
        PBR_Progress.Value = Math.Min(Value, PBR_Progress.Maximum)
        Refresh()
    End Sub

End Class
