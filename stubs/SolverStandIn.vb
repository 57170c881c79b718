' Stand-in for the transient solver, which is not part of this program: a run takes its
' results from the results file that the model names instead of computing them.
Module SolverStandIn

    ''' <summary>
    ''' Sets the run's step count and step length from the results file and fills the static
    ''' pressures of every pipe station. Returns False, having said why, when the file cannot be read.
    ''' </summary>
    Friend Function RunSolver() As Boolean
        SolveMod.StartDateAndTime = Now.ToString
        TransOutFile.OpenFile(False, -1, False, False)
        If Not TransOutFile.FileIsOpen OrElse TransOutFile.NumTimeSteps < 2 Then
            ShowMessage("The results file " & TransOutFile.FileName & " is missing or cannot be read.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Try
            TransientControl.TotalTimeSteps = TransOutFile.NumTimeSteps
            TransientControl.TimeStepSeconds = TransOutFile.TimeValue(1) - TransOutFile.TimeValue(0)
            SolverGasTransLoop.StaticPressureOfAllSectionsAcrossAllTime.Clear()
            Dim Series(MaxPipeIndex - 1)()() As Single
            For PipeIndex As Integer = 1 To MaxPipeIndex
                ReDim Series(PipeIndex - 1)(PipeObj(PipeIndex).NSections)
                For Station As Integer = 0 To PipeObj(PipeIndex).NSections
                    TransOutFile.GetRangePipeXStreamValues(transFilePipeEnum.transFilePipePressureStatic, PipeObj(PipeIndex).Number, Station, 0, Series(PipeIndex - 1)(Station), 0, -1, -1, -1, "psia", False, False, Nothing)
                Next
            Next
            For TimeStep As Integer = 1 To TransientControl.TotalTimeSteps
                Dim Pipes(MaxPipeIndex - 1)() As Single
                For p As Integer = 0 To MaxPipeIndex - 1
                    ReDim Pipes(p)(Series(p).Length - 1)
                    For Station As Integer = 0 To Series(p).Length - 1
                        Pipes(p)(Station) = Series(p)(Station)(TimeStep)
                    Next
                Next
                SolverGasTransLoop.StaticPressureOfAllSectionsAcrossAllTime.Add(Pipes)
            Next
        Catch ex As Exception
            ShowMessage(ex, Nothing, "")
            Return False
        Finally
            TransOutFile.CloseFile(False)
        End Try
        Return True
    End Function

End Module
