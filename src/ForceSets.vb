Friend Class ForceSet
    Friend ForceSetID As Integer
    Friend ForceSetName As String = ""
End Class

''' <summary>
''' The model's force sets, 1-based.
''' </summary>
Friend Class ForceSetMgr
    Private ForceSets As New List(Of ForceSet)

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
