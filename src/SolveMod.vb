Module SolveMod

    ''' <summary>
    ''' When the last run started, as the general output shows it.
    ''' </summary>
    Friend StartDateAndTime As String = ""

End Module
