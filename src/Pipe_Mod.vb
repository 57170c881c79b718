Module Pipe_Mod

    ''' <summary>
    ''' Whether exported forces add the momentum and friction forces to the pressure force; the
    ''' settings file can change these defaults.
    ''' </summary>
    Friend ForceFileIncludeMomentum As Boolean = True
    Friend ForceFileIncludeFriction As Boolean = True

End Module
