Imports myMultiColHeaderDgv

Public Class HeaderGridTests
    <Fact>
    Public Sub TreeLaysOutMergedHeaderCellsOverTheColumns()
        ' With row headers hidden, the first column starts at x 0, and resizing is disabled so the
        ' header height stays as set.
        Dim g As New MultiColHeaderDgv With {.RowHeadersVisible = False, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing}
        ' Widths 100, 60, 70 and 80 give column edges at 0, 100, 160, 230 and 310.
        For Each w In {100, 60, 70, 80}
            g.Columns(g.Columns.Add("c" & w, "x")).Width = w
        Next
        g.ColumnHeadersHeight = 25
        Dim t As New TreeView
        t.Nodes.Add("Channel")
        t.Nodes.Add("A").Nodes.AddRange({New TreeNode("a1"), New TreeNode("a2")})
        t.Nodes.Add("B").Nodes.Add("limits").Nodes.Add("b1")
        ' The deepest branch, B > limits > b1, makes three header rows.
        g.myColHeaderTreeView = t
        ' Three header rows of 25 px: ColumnHeadersHeight stays the height of one row.
        Assert.Equal(25, g.ColumnHeadersHeight)
        ' The base DataGridView property sees all three rows, 3 × 25 = 75, while the grid's own
        ' property reports one row.
        Assert.Equal(75, CType(g, DataGridView).ColumnHeadersHeight)
        Dim r = g.HeaderCells.ToDictionary(Function(c) c.Key.Text, Function(c) c.Value)
        ' A top-level leaf spans every header row; A covers a1 and a2 (60 + 70 = 130 px), and the
        ' leaf a2 on row 2 stretches to the bottom (50 px).
        Assert.Equal(New Rectangle(0, 0, 100, 75), r("Channel"))
        Assert.Equal(New Rectangle(100, 0, 130, 25), r("A"))
        Assert.Equal(New Rectangle(160, 25, 70, 50), r("a2"))
        Assert.Equal(New Rectangle(230, 25, 80, 25), r("limits"))
        Assert.Equal(New Rectangle(230, 50, 80, 25), r("b1"))
    End Sub
End Class
