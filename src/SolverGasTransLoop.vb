Module SolverGasTransLoop

    ''' <summary>
    ''' Static pressure (psia) by time step, then pipe index - 1, then station.
    ''' </summary>
    Friend StaticPressureOfAllSectionsAcrossAllTime As New List(Of Single()())

    Friend Function FindShortestPipe() As Integer
        Dim Shortest As Integer = 1
        For i As Integer = 2 To MaxPipeIndex
            If PipeObj(i).LengthTotalFeet < PipeObj(Shortest).LengthTotalFeet Then Shortest = i
        Next
        Return Shortest
    End Function

    ''' <summary>
    ''' The pipe index and station where a pipe meets the junction: station 0 of a pipe leaving
    ''' it, or the last station of a pipe entering it. Connection picks which of the junction's
    ''' pipes, in index order; ExcludePipeIndex is passed over.
    ''' </summary>
    Friend Sub GetConnectingPipeSectionNums(ByVal JctIndex As Integer, ByRef PipeIndex As Integer, ByRef SectionNum As Integer, ByVal Connection As Integer, ByVal ExcludePipeIndex As Integer)
        Dim Found As Integer = 0
        PipeIndex = 0
        SectionNum = 0
        If JctIndex <= 0 Then Return
        For i As Integer = 1 To MaxPipeIndex
            If i = ExcludePipeIndex Then Continue For
            If PipeObj(i).UpstreamJct = JctObj(JctIndex).Number OrElse PipeObj(i).DownstreamJct = JctObj(JctIndex).Number Then
                If Found = Connection Then
                    PipeIndex = i
                    SectionNum = If(PipeObj(i).UpstreamJct = JctObj(JctIndex).Number, 0, PipeObj(i).NSections)
                    Return
                End If
                Found += 1
            End If
        Next
    End Sub

End Module
