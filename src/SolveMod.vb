Module SolveMod

    ''' <summary>
    ''' When the last run started.
    ''' </summary>
    Friend StartDateAndTime As String = ""

    ''' <summary>
    ''' The ambient pressure (psia) at an elevation (feet), from the model's ambient pressure at
    ''' elevation 0 by the standard atmosphere.
    ''' </summary>
    Friend Function GetPAmbientAt(ByVal LocationType As PressureAmbientLocationEnum, ByVal Unused1 As Single, ByVal Unused2 As Single, ByVal ElevationFeet As Single, ByVal Unused3 As Single) As Single
        Return CSng(SystemData.PAmbientPSIA * (1 - 0.0000068756 * ElevationFeet) ^ 5.2559)
    End Function

End Module
