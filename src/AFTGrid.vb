''' <summary>
''' The grid of the Output window: the classic grid that also keeps the cell under the last mouse
''' press. Row 0 and column 0 are the header row and column; -1 is outside the cells.
''' </summary>
Friend Class AFTGrid
    Inherits C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    Friend MouseDownRow As Integer = -1
    Friend MouseDownCol As Integer = -1

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        With HitTest(e.X, e.Y)
            MouseDownRow = .RowIndex
            MouseDownCol = .ColumnIndex
        End With
        MyBase.OnMouseDown(e)
    End Sub

End Class
