''' <summary>
''' A junction of the model. Only the pump and assigned flow kinds carry data of their own.
''' </summary>
Friend Class JunctionCommon
    Friend Number As Integer
    Friend Tag As Integer
    Friend Name As String = ""
    Friend JctType As JunctionType
    Friend JPump As New Pump
    Friend JFlowKnown As New AssignedFlow
    Friend TransientExists As Boolean
    Friend Label As String = ""
    Friend Defined As Boolean = True

    Friend Function NumberAndName(ByVal IncludeName As Boolean, ByVal Style As Integer, ByVal NameFirst As Boolean) As String
        If IncludeName AndAlso Name <> "" Then Return "J" & Number & " (" & Name & ")"
        Return "J" & Number
    End Function

    Private ReadOnly Property TransientSource As TransientHolder
        Get
            If JctType = JunctionType.Pump Then Return JPump
            Return JFlowKnown
        End Get
    End Property

    ''' <summary>
    ''' Puts the junction's transient profiles into solver units.
    ''' </summary>
    Friend Sub SetupTransientData(ByVal Reset As Boolean)
        For Each Profile As RawDataSet In TransientSource.TransientData
            Profile.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
        Next
    End Sub

    Friend Sub UpdateJctLabel(ByVal ShowTransient As Boolean)
        Label = NumberAndName(True, 1, False)
        If ShowTransient AndAlso TransientExists Then Label &= " (T)"
    End Sub
End Class

''' <summary>
''' Transient profiles and their settings, shared by pumps and assigned flows.
''' </summary>
Friend Class TransientHolder
    Friend TransientData() As RawDataSet = {New RawDataSet}
    Friend RepeatTransient() As Boolean = {False}
    Friend TransientSpecialCondition As Integer
    Friend PctDependentValues As Integer
    Friend AbsoluteTime As Integer

    Friend Sub ClearAllTransientData(ByVal ProfileIndex As Integer, ByVal UpdateLabel As Boolean, Optional ByVal NumYGroups As Integer = 1)
        TransientData(ProfileIndex) = New RawDataSet
        TransientData(ProfileIndex).ResetNumYGroups(NumYGroups)
    End Sub
End Class

Friend Class Pump
    Inherits TransientHolder
    Friend PumpType As PumpType
    Friend PumpCategory As Integer
    Friend PD_FlowrateType As PDFlowrateType
    Friend DesignFlowHead As Single
    Friend DesignFlowHeadUnits As String = ""
    Friend FlowType As Integer
    Friend PD_SpeedRPM As Single
    Friend PD_NumHeads As Integer
    Friend PD_CylindersAreDoubleActing As Boolean

    Friend ReadOnly Property IsFixedFlowPump As Boolean
        Get
            Return PumpType = PumpType.FixedFlowrate
        End Get
    End Property
End Class

Friend Class AssignedFlow
    Inherits TransientHolder
    Friend Enum AssignedFlowType
        SteadyState = 1
        Transient = 2
        EnvelopeFlow = 3
    End Enum

    Friend FlowType As AssignedFlowType = AssignedFlowType.SteadyState
    Friend Flow As Single
    Friend FlowUnits As String = ""
    Friend Temperature As Single
    Friend TemperatureUnits As String = ""
    Friend Periodic As Integer
    Friend ChoppedSine As Integer
End Class

Friend Class PipeData
    Friend Number As Integer
    Friend Tag As Integer
    Friend Name As String = ""
    Friend UpstreamJct As Integer
    Friend DownstreamJct As Integer
    Friend NSections As Integer
    Friend LengthTotalFeet As Single
    Friend PFAMaxPercentOfAPILimit As Single
    Friend Defined As Boolean = True
    Private mvarIDFeet As Single

    Friend Function NumberAndName(ByVal IncludeName As Boolean, ByVal Style As Integer, ByVal NameFirst As Boolean) As String
        If IncludeName AndAlso Name <> "" Then Return "P" & Number & " (" & Name & ")"
        Return "P" & Number
    End Function

    Friend Property IDFeet(Optional ByVal DiameterType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single
        Get
            Return mvarIDFeet
        End Get
        Set(ByVal Value As Single)
            mvarIDFeet = Value
        End Set
    End Property
End Class
