''' <summary>
''' The help files are not part of this program: opening a topic shows its name.
''' </summary>
Module HelpSource

    Friend Enum HelpEnum
        None = -1
        PFA_Excitation_RPM_Scenarios
        Exporting_Force_Data
        Including_Friction_And_Momentum
        WarningsAboutForceCalculations
    End Enum

    Friend Class HelpTopic
        Friend Topic As HelpEnum

        Friend Sub OpenHelpFile()
            ShowMessage("Help topic: " & Topic.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub
    End Class

    Friend ReadOnly RENVEVIAHelp As New Dictionary(Of HelpEnum, HelpTopic)

    Sub New()
        For Each Topic As HelpEnum In [Enum].GetValues(GetType(HelpEnum))
            RENVEVIAHelp(Topic) = New HelpTopic With {.Topic = Topic}
        Next
    End Sub

End Module
