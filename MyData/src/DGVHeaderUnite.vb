''' <summary>
''' CustomDGV继承的DGVHeaderUnite表头类
''' </summary>
''' <remarks>多列合并单元格表头</remarks>
Public Class DGVHeaderUnite
    ''' <summary>
    ''' Caption drawn centred across the top band of the merged header; when it is empty, no caption
    ''' is drawn.
    ''' </summary>
    Public rowValue As String
    ''' <summary>
    ''' Height of the top band. It sets both the y offset of the divider line below the caption and
    ''' the vertical space used to centre the caption.
    ''' </summary>
    Public col1Height As Integer
    ''' <summary>
    ''' Height of the rectangle in which each column's own header text is centred, below the top
    ''' band.
    ''' </summary>
    Public col2Height As Integer
    ''' <summary>
    ''' Both lists are Shared and keyed by column index, so every instance (and every grid using
    ''' this class) reads and writes the same cache of header bounds and header text.
    ''' </summary>
    Private Shared rowSpan As New SortedList
    Private Shared valueList As New SortedList
    ''' <summary>
    ''' 创建单元格示例
    ''' </summary>
    ''' <param name="dgv">控件元素</param>
    ''' <param name="cellArgs">事件参数</param>
    ''' <param name="minColIndex">要合并的起始列</param>
    ''' <param name="maxColIndex">要合并的结束列</param>
    ''' <remarks></remarks>
    Public Sub MerageRowSpan(ByVal dgv As DataGridView, ByVal cellArgs As DataGridViewCellPaintingEventArgs, ByVal minColIndex As Integer, ByVal maxColIndex As Integer)
        ' Columns outside the merge range are ignored, so the grid paints them normally.
        If cellArgs.ColumnIndex < minColIndex OrElse cellArgs.ColumnIndex > maxColIndex Then
            Exit Sub
        End If
        Dim rc As New Rectangle
        ' A SortedList returns Nothing for an absent key. The first time a column is painted, its
        ' bounds and text are cached here. Later paints go through IsPostMerage, so Add never
        ' meets a duplicate key. Value must be non-null because ToString is called on it.
        If rowSpan(cellArgs.ColumnIndex) Is Nothing Then
            rc.X = cellArgs.CellBounds.X
            rc.Y = cellArgs.CellBounds.Y
            rc.Width = cellArgs.CellBounds.Width
            rc.Height = cellArgs.CellBounds.Height
            rowSpan.Add(cellArgs.ColumnIndex, rc)
            valueList.Add(cellArgs.ColumnIndex, cellArgs.Value.ToString)
            ' Drawing happens only when the last column in the range is painted. It relies on the
            ' earlier columns' entries already being in the cache.
            If cellArgs.ColumnIndex = maxColIndex Then
                MeragePrint(dgv, cellArgs, minColIndex, maxColIndex)
            End If
        Else
            IsPostMerage(dgv, cellArgs, minColIndex, maxColIndex)
        End If
    End Sub
    ''' <summary>
    ''' 用于判断单元格
    ''' </summary>
    ''' <param name="dgv">控件元素</param>
    ''' <param name="cellArgs">事件参数</param>
    ''' <param name="minColIndex">要合并的起始列</param>
    ''' <param name="maxColIndex">要合并的结束列</param>
    ''' <remarks></remarks>
    Public Sub IsPostMerage(ByVal dgv As DataGridView, ByVal cellArgs As DataGridViewCellPaintingEventArgs, ByVal minColIndex As Integer, ByVal maxColIndex As Integer)
        ' The cached bounds are compared with the current ones. They differ after, for example, a
        ' column resize or horizontal scroll, and then the cache is refreshed so the merged
        ' drawing uses the new positions.
        Dim rc As Rectangle = rowSpan(cellArgs.ColumnIndex)
        If rc.X = cellArgs.CellBounds.X AndAlso rc.Y = cellArgs.CellBounds.Y AndAlso rc.Width = cellArgs.CellBounds.Width AndAlso rc.Height = cellArgs.CellBounds.Height AndAlso valueList(cellArgs.ColumnIndex).ToString = cellArgs.Value.ToString Then
        Else
            rc.X = cellArgs.CellBounds.X
            rc.Y = cellArgs.CellBounds.Y
            rc.Width = cellArgs.CellBounds.Width
            rc.Height = cellArgs.CellBounds.Height
            rowSpan(cellArgs.ColumnIndex) = rc
            valueList(cellArgs.ColumnIndex) = cellArgs.Value.ToString
        End If
        ' As in MerageRowSpan, only the last column of the range triggers the merged drawing.
        If cellArgs.ColumnIndex = maxColIndex Then
            MeragePrint(dgv, cellArgs, minColIndex, maxColIndex)
        End If
    End Sub
    ''' <summary>
    ''' 用于合并打印单元格
    ''' </summary>
    ''' <param name="dgv">控件元素</param>
    ''' <param name="cellArgs">事件参数</param>
    ''' <param name="minColIndex">要合并的起始列</param>
    ''' <param name="maxColIndex">要合并的结束列</param>
    ''' <remarks></remarks>
    Private Sub MeragePrint(ByVal dgv As DataGridView, ByVal cellArgs As DataGridViewCellPaintingEventArgs, ByVal minColIndex As Integer, ByVal maxColIndex As Integer)
        Dim width As Integer = 0
        Dim height As Integer = cellArgs.CellBounds.Height
        Dim i As Integer
        ' The merged width is the sum of the cached column widths. For example, columns 2..4
        ' cached at 80, 100 and 60 give 240, and the merged rectangle starts at column 2's X.
        For i = minColIndex To maxColIndex
            width += CType(rowSpan(i), Rectangle).Width
        Next
        Dim rc As New Rectangle
        rc.X = CType(rowSpan(minColIndex), Rectangle).X
        rc.Y = CType(rowSpan(minColIndex), Rectangle).Y
        rc.Width = width
        rc.Height = height
        Using backBrush As Brush = New SolidBrush(dgv.GridColor)
            Using foreBrush As Brush = New SolidBrush(cellArgs.CellStyle.BackColor)
                Using gridLineBrush As Brush = New SolidBrush(SystemColors.ControlLightLight)
                    '创建一个填充单元格的画刷
                    cellArgs.Graphics.FillRectangle(foreBrush, rc)

                    Using backPen As New Pen(backBrush)
                        Using gridLinePen As New Pen(gridLineBrush)
                            ' Dark grid-colour lines at the bottom and top edges, plus a light
                            ' line just under the top, outline the merged header.
                            cellArgs.Graphics.DrawLine(backPen, New Point(rc.Left, rc.Bottom - 1), New Point(rc.Right - 1, rc.Bottom - 1))
                            cellArgs.Graphics.DrawLine(backPen, New Point(rc.Left, rc.Top), New Point(rc.Right, rc.Top))
                            cellArgs.Graphics.DrawLine(gridLinePen, New Point(rc.Left, rc.Top + 1), New Point(rc.Right, rc.Top + 1))

                            '设置Merage前几列单元格的上下分隔边缘，在第二列下方有边框分隔线
                            cellArgs.Graphics.DrawLine(backPen, New Point(rc.Left + 1, rc.Top + col1Height), New Point(rc.Right - 5, rc.Top + col1Height))
                            cellArgs.Graphics.DrawLine(gridLinePen, New Point(rc.Left + 1, rc.Top + col1Height + 1), New Point(rc.Right - 5, rc.Top + col1Height + 1))


                            ' A dark line with a light line beside it, at the right edge,
                            ' separates the merged block from the next column.
                            cellArgs.Graphics.DrawLine(backPen, New Point(rc.Right - 2, rc.Top + 5), New Point(rc.Right - 2, rc.Bottom - 5))
                            cellArgs.Graphics.DrawLine(gridLinePen, New Point(rc.Right - 1, rc.Top + 5), New Point(rc.Right - 1, rc.Bottom - 6))

                            '设置字符串單元格位置
                            Dim sz As SizeF = cellArgs.Graphics.MeasureString(rowValue, cellArgs.CellStyle.Font)
                            ' The caption is centred horizontally in the merged width: a
                            ' 40-pixel-wide caption over 240 pixels gives w = 100. Its Y is h + 3
                            ' measured from the graphics origin, not from rc.Top.
                            Dim w As Single = (width - sz.Width) / 2
                            Dim h As Single = (col1Height - sz.Height) / 2
                            If rowValue <> "" Then
                                cellArgs.Graphics.DrawString(rowValue, cellArgs.CellStyle.Font, New SolidBrush(cellArgs.CellStyle.ForeColor), rc.Left + w, h + 3, StringFormat.GenericDefault)
                            End If

                            For i = minColIndex To maxColIndex
                                sz = cellArgs.Graphics.MeasureString(valueList(i).ToString, cellArgs.CellStyle.Font)
                                Dim r As Rectangle = CType(rowSpan(i), Rectangle)
                                ' Each column's own text goes in a band starting col1Height - 8
                                ' below its cached top, col2Height tall, centred both ways by sf.
                                r.Y += col1Height - 8
                                r.Height = col2Height
                                Dim sf As New StringFormat()
                                sf.Alignment = StringAlignment.Center
                                sf.LineAlignment = StringAlignment.Center

                                ' Every column after the first gets a dark and light vertical
                                ' divider on its left edge, drawn only below the top band.
                                If i > minColIndex Then
                                    cellArgs.Graphics.DrawLine(backPen, New Point(r.Left - 2, rc.Top + col1Height + 3), New Point(r.Left - 2, rc.Bottom - 4))
                                    cellArgs.Graphics.DrawLine(gridLinePen, New Point(r.Left - 1, rc.Top + col1Height + 3), New Point(r.Left - 1, rc.Bottom - 1 - 4))
                                End If
                                Using textBrush As New SolidBrush(cellArgs.CellStyle.ForeColor)
                                    cellArgs.Graphics.DrawString(valueList(i).ToString(), cellArgs.CellStyle.Font, textBrush, CType(r, RectangleF), sf)
                                End Using
                            Next
                        End Using
                    End Using
                    ' Only the maxColIndex cell is marked handled, so the grid does not paint its
                    ' default content over the merged drawing.
                    cellArgs.Handled = True
                End Using
            End Using
        End Using
    End Sub
End Class
