''' <summary>
''' A force set's kind: the difference between two pipe stations, or one station against the
''' ambient pressure.
''' </summary>
Friend Enum NodeType
    Difference = 0
    Point = 1
    TransientSteadyState = 2
    DifferenceExit = 3
    DifferenceExitTransient = 4
End Enum

''' <summary>
''' Pipe lengths locate the station from the pipe's inlet; a unit vector component at or below
''' GetSpecialOutputFlags(0, True) is not given.
''' </summary>
Friend Class ForceSet
    Friend ForceSetID As Integer
    Friend ForceSetName As String = ""
    Friend Apply As Boolean = True
    Friend ForceSetType As NodeType
    Friend FromPipeTag As Integer
    Friend FromPipeLength As Single
    Friend FromPipeStation As Integer
    Friend FromPipeStationLengthFeet As Single
    Friend ToPipeTag As Integer
    Friend ToPipeLength As Single
    Friend ToPipeStation As Integer
    Friend ToPipeStationLengthFeet As Single
    Friend AmbientPressure As Single
    Friend ForceUnitVectorXCoord As Single = GetSpecialOutputFlags(0, True)
    Friend ForceUnitVectorYCoord As Single = GetSpecialOutputFlags(0, True)
    Friend ForceUnitVectorZCoord As Single = GetSpecialOutputFlags(0, True)

    ''' <summary>
    ''' The set's label in the Output window and the Excel export: "1 (Elbow A)".
    ''' </summary>
    Friend ReadOnly Property NumberAndName As String
        Get
            Return ForceSetID & " (" & ForceSetName & ")"
        End Get
    End Property
End Class

''' <summary>
''' The model's force sets, 1-based.
''' </summary>
Friend Class ForceSetMgr
    Private ForceSets As New List(Of ForceSet)
    Friend ForceSetAmbientPressureUnits As String = "psia"
    Friend ForceSetLengthUnits As String = "feet"

    Default Friend ReadOnly Property Item(ByVal Index As Integer) As ForceSet
        Get
            Return ForceSets(Index - 1)
        End Get
    End Property

    Friend ReadOnly Property NumberofForceSets As Integer
        Get
            Return ForceSets.Count
        End Get
    End Property

    Friend Function Add(ByVal ID As Integer) As ForceSet
        Dim NewSet As New ForceSet With {.ForceSetID = ID}
        ForceSets.Add(NewSet)
        Return NewSet
    End Function

    ''' <summary>
    ''' Returns 0 when no force set has the ID.
    ''' </summary>
    Friend Function GetForceSetIndexFromID(ByVal ID As Integer) As Integer
        Return ForceSets.FindIndex(Function(f) f.ForceSetID = ID) + 1
    End Function
End Class
