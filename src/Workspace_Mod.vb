Module Workspace_Mod

    ' Index 0 of each list is unused and stays Nothing.
    Friend JctObj() As JunctionCommon = {Nothing}
    Friend PipeObj() As PipeData = {Nothing}

    Friend ReadOnly Property MaxJctIndex As Integer
        Get
            Return JctObj.Length - 1
        End Get
    End Property

    Friend ReadOnly Property MaxPipeIndex As Integer
        Get
            Return PipeObj.Length - 1
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when no junction has the tag.
    ''' </summary>
    Friend Function JctIndexFromTag(ByVal Tag As Integer) As Integer
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i).Tag = Tag Then Return i
        Next
        Return 0
    End Function

    Friend Function PipeIndexFromTag(ByVal Tag As Integer) As Integer
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i).Tag = Tag Then Return i
        Next
        Return 0
    End Function

End Module
