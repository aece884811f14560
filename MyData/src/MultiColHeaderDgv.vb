Imports System.ComponentModel

Namespace Global.myMultiColHeaderDgv
    ''' <summary>
    ''' DataGridView whose column header is drawn from myColHeaderTreeView: root nodes are the top
    ''' header cells and the leaves, in tree order, label the columns; a node without children spans
    ''' all header rows below its level. ColumnHeadersHeight is the height of one header row.
    ''' </summary>
    Public Class MultiColHeaderDgv
        Inherits DataGridView
        ''' <summary>
        ''' Holds the header layout; while it is Nothing, OnCellPainting and OnPaint return early
        ''' and the grid draws its usual headers.
        ''' </summary>
        Private _tree As TreeView
        ''' <summary>
        ''' Height of one header row; the base ColumnHeadersHeight holds this value times the number
        ''' of header rows.
        ''' </summary>
        Private _rowH As Integer

        Public Sub New()
            ' The base default height becomes the height of a single row before any tree is set.
            _rowH = MyBase.ColumnHeadersHeight
        End Sub

        Public Property HeadStringFormatFlags As StringFormatFlags

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property myColHeaderTreeView As TreeView
            Get
                Return _tree
            End Get
            Set(value As TreeView)
                _tree = value
                ' Reapplying the row height resizes the header band to the new tree's depth, e.g.
                ' rows of 23 and a two-level tree give a base height of 46.
                ColumnHeadersHeight = _rowH
            End Set
        End Property

        Public Shadows Property ColumnHeadersHeight As Integer
            Get
                Return _rowH
            End Get
            Set(value As Integer)
                _rowH = value
                ' For example, a value of 20 with a tree three levels deep sets the base height to
                ' 60.
                MyBase.ColumnHeadersHeight = value * HeaderRows()
                Invalidate()
            End Set
        End Property

        Private Function HeaderRows() As Integer
            ' An empty collection has depth 0, so a root whose children are all leaves has depth
            ' 2.
            Dim depth As Func(Of TreeNodeCollection, Integer) = Function(ns) If(ns.Count = 0, 0, 1 + ns.Cast(Of TreeNode).Max(Function(n) depth(n.Nodes)))
            ' With no tree, or a tree with no nodes, the header keeps one row.
            Return If(_tree Is Nothing, 1, Math.Max(1, depth(_tree.Nodes)))
        End Function

        ''' <summary>
        ''' Header cells (tree node, bounds in client coordinates) in tree order.
        ''' </summary>
        Public Function HeaderCells() As List(Of KeyValuePair(Of TreeNode, Rectangle))
            Dim cells As New List(Of KeyValuePair(Of TreeNode, Rectangle))
            If _tree Is Nothing Then Return cells
            Dim rows As Integer = HeaderRows()
            ' xs(k) is the left edge of column k and the last entry is the right edge of the last
            ' column; subtracting the scroll offset moves the header with the cells, and hidden
            ' columns add no width.
            Dim xs As New List(Of Integer) From {If(RowHeadersVisible, RowHeadersWidth, 0) - HorizontalScrollingOffset}
            For Each c As DataGridViewColumn In Columns
                xs.Add(xs.Last + If(c.Visible, c.Width, 0))
            Next
            ' Counts the leaves placed so far, so the i-th leaf in tree order labels column i.
            Dim col As Integer = 0
            Dim place As Action(Of TreeNode, Integer) =
                Sub(n, lvl)
                    Dim first As Integer = col
                    If n.Nodes.Count = 0 Then
                        col += 1
                    Else
                        ' A parent spans exactly the columns claimed by the leaves beneath it.
                        For Each s As TreeNode In n.Nodes
                            place(s, lvl + 1)
                        Next
                    End If
                    ' Leaves beyond the column count are cut off, and a node left with no columns
                    ' gets no cell.
                    Dim last As Integer = Math.Min(col, Columns.Count)
                    If first >= last Then Return
                    ' A leaf fills the rows down to the bottom: with 3 rows, a leaf at level 1
                    ' starts at _rowH and is 2 rows tall; a parent is one row tall.
                    Dim h As Integer = If(n.Nodes.Count = 0, rows - lvl, 1) * _rowH
                    ' Each parent's cell is added after the cells of its children.
                    cells.Add(New KeyValuePair(Of TreeNode, Rectangle)(n, New Rectangle(xs(first), lvl * _rowH, xs(last) - xs(first), h)))
                End Sub
            For Each n As TreeNode In _tree.Nodes
                place(n, 0)
            Next
            Return cells
        End Function

        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            ' Only column header cells are taken over; the top-left corner cell (column -1) keeps
            ' its normal painting.
            If _tree Is Nothing OrElse e.RowIndex <> -1 OrElse e.ColumnIndex < 0 Then Return
            e.PaintBackground(e.CellBounds, False)
            ' Marking the cell handled stops the base text, so only the background lies under the
            ' cells OnPaint draws.
            e.Handled = True
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _tree Is Nothing Then Return
            Dim st = ColumnHeadersDefaultCellStyle
            Dim left As Integer = If(RowHeadersVisible, RowHeadersWidth, 0)
            ' The clip keeps the drawing out of the row header corner and inside the header band.
            e.Graphics.SetClip(New Rectangle(left, 0, ClientSize.Width - left, MyBase.ColumnHeadersHeight))
            Using back As New SolidBrush(st.BackColor), fore As New SolidBrush(st.ForeColor), pen As New Pen(GridColor),
                  sf As New StringFormat(HeadStringFormatFlags) With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                For Each c In HeaderCells()
                    Dim r = c.Value
                    e.Graphics.FillRectangle(back, r)
                    ' The -1 offset makes neighbouring cells share one border line.
                    e.Graphics.DrawRectangle(pen, r.X - 1, r.Y - 1, r.Width, r.Height)
                    e.Graphics.DrawString(c.Key.Text, If(st.Font, Font), fore, r, sf)
                Next
            End Using
            e.Graphics.ResetClip()
        End Sub

        Protected Overrides Sub OnScroll(e As ScrollEventArgs)
            MyBase.OnScroll(e)
            ' Cell bounds depend on the scroll offset, so the whole header is redrawn.
            Invalidate()
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            ' Column widths move the left edges in xs, so every spanning cell must be redrawn.
            Invalidate()
        End Sub
    End Class
End Namespace
