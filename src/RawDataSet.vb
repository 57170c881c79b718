''' <summary>
''' A table of x values with one or more groups of y values. Rows and groups are 1-based.
''' </summary>
Friend Class RawDataSet
    Friend XUnits As String = ""
    ''' <summary>
    ''' Slot 0 is never used and NumYGroups is the length minus 1, so the default of two empty
    ''' strings means one group.
    ''' </summary>
    Private mvarYUnits() As String = {"", ""}
    ''' <summary>
    ''' NumDataPoints is the length minus 1, so the default single slot means no rows yet.
    ''' </summary>
    Private XData() As Single = {0}
    ''' <summary>
    ''' Sized (rows, groups) to match the two defaults above: no rows, one group.
    ''' </summary>
    Private YData(,) As Single = New Single(0, 1) {}
    Friend XSolver() As Single = {}
    ''' <summary>
    ''' Both solver arrays stay empty until SetupArraysInSolverUnits fills them from the current
    ''' data.
    ''' </summary>
    Friend YSolver(,) As Single = New Single(-1, -1) {}

    Friend ReadOnly Property NumDataPoints As Integer
        Get
            Return XData.Length - 1
        End Get
    End Property

    Friend ReadOnly Property NumYGroups As Integer
        Get
            Return mvarYUnits.Length - 1
        End Get
    End Property

    Friend Property YUnits(ByVal Group As Integer) As String
        Get
            Return mvarYUnits(Group)
        End Get
        Set(ByVal Value As String)
            mvarYUnits(Group) = Value
        End Set
    End Property

    Friend ReadOnly Property YValue(ByVal Row As Integer, ByVal Group As Integer) As Single
        Get
            Return YData(Row, Group)
        End Get
    End Property

    Friend Sub ResetNumYGroups(ByVal NumGroups As Integer)
        ' Discards every y value and resets every unit, keeping the x values and the row count; a
        ' ReDim without Preserve zeroes the new array.
        ReDim mvarYUnits(NumGroups)
        For i As Integer = 1 To NumGroups
            mvarYUnits(i) = ""
        Next
        ReDim YData(NumDataPoints, NumGroups)
    End Sub

    Friend Sub ReDimNumRows(ByVal NumRows As Integer, ByVal Preserve As Boolean, ByVal UpdateSolverArrays As Boolean)
        Dim OldX() As Single = XData
        Dim OldY(,) As Single = YData
        ReDim XData(NumRows)
        ReDim YData(NumRows, NumYGroups)
        If Preserve Then
            ' Copies only the rows that both sizes have: shrinking from 5 rows to 3 keeps rows 1
            ' to 3, and growing keeps the old rows and leaves the new ones at 0.
            For i As Integer = 1 To Math.Min(NumRows, OldX.Length - 1)
                XData(i) = OldX(i)
                For j As Integer = 1 To NumYGroups
                    YData(i, j) = OldY(i, j)
                Next
            Next
        End If
    End Sub

    Friend Sub AddXYData(ByVal X As Single, ByVal Y As Single, ByVal Group As Integer, ByVal Row As Integer, Optional ByVal UpdateSolverArrays As Boolean = False)
        ' Writing past the last row grows the table and keeps its data: with 2 rows, writing row 4
        ' leaves row 3 at 0. All groups share one x per row, so a later write overwrites that x.
        If Row > NumDataPoints Then ReDimNumRows(Row, True, False)
        XData(Row) = X
        YData(Row, Group) = Y
    End Sub

    Friend Sub CopyMeFrom(ByVal Source As RawDataSet)
        XUnits = Source.XUnits
        mvarYUnits = CType(Source.mvarYUnits.Clone, String())
        XData = CType(Source.XData.Clone, Single())
        YData = CType(Source.YData.Clone, Single(,))
        XSolver = CType(Source.XSolver.Clone, Single())
        YSolver = CType(Source.YSolver.Clone, Single(,))
    End Sub

    ''' <summary>
    ''' Fills the solver arrays: x in seconds and each group in the internal units of its family.
    ''' </summary>
    Friend Sub SetupArraysInSolverUnits(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Boolean, ByVal e As Integer)
        ' Both arrays are rebuilt on each call, so changes to rows or units show only after the
        ' next call.
        ReDim XSolver(NumDataPoints)
        ReDim YSolver(NumDataPoints, NumYGroups)
        For i As Integer = 1 To NumDataPoints
            XSolver(i) = Convert_To_seconds(XData(i), XUnits)
            For j As Integer = 1 To NumYGroups
                ' Each group uses its own units: 10 psig becomes 10 * 1 + 14.695949 = 24.695949
                ' psia.
                YSolver(i, j) = ConvertToInternalUnits(YData(i, j), mvarYUnits(j))
            Next
        Next
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim Other As RawDataSet = TryCast(obj, RawDataSet)
        ' The solver arrays are not compared, so two sets can be equal even when only one of them
        ' has been converted.
        If Other Is Nothing OrElse Other.NumDataPoints <> NumDataPoints OrElse Other.NumYGroups <> NumYGroups Then Return False
        If XUnits <> Other.XUnits Then Return False
        For j As Integer = 1 To NumYGroups
            If mvarYUnits(j) <> Other.mvarYUnits(j) Then Return False
        Next
        For i As Integer = 1 To NumDataPoints
            If XData(i) <> Other.XData(i) Then Return False
            For j As Integer = 1 To NumYGroups
                If YData(i, j) <> Other.YData(i, j) Then Return False
            Next
        Next
        Return True
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal sets always have the same row count, so they always hash alike.
        Return NumDataPoints
    End Function
End Class
