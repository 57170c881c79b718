''' <summary>
''' The main window's graph list: the names of the graphs the user keeps, each node holding its
''' GraphSettings. Selecting a node draws that graph again in the graph window.
''' </summary>
Friend Class GraphList_Panel
    Inherits Panel

    Friend WithEvents lst_Current As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}

    Friend Sub New()
        Controls.Add(lst_Current)
        Controls.Add(New Label With {.Text = "Graph List", .Dock = DockStyle.Top, .Height = 20, .TextAlign = ContentAlignment.MiddleLeft})
        ' A tree without a window raises no AfterSelect when its SelectedNode is set in code, and
        ' the list may be hidden when the Excel export selects its graphs.
        Dim TreeWindow As IntPtr = lst_Current.Handle
    End Sub

    ''' <summary>
    ''' Graph work shows the wait cursor until GraphProcessEnd; the second flag there changes nothing here.
    ''' </summary>
    Friend Sub GraphProcessStart(ByVal ShowWaitCursor As Boolean)
        If ShowWaitCursor Then Cursor.Current = Cursors.WaitCursor
    End Sub

    Friend Sub GraphProcessEnd(ByVal RestoreCursor As Boolean, ByVal Unused As Boolean)
        If RestoreCursor Then Cursor.Current = Cursors.Default
    End Sub

    Private Sub lst_Current_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles lst_Current.AfterSelect
        If e.Node IsNot Nothing Then FormGraphTabber.DrawGraph(CType(e.Node.Tag, GraphSettings))
    End Sub

End Class
