' Draws an oven outline scaled to the number of temperature zones and overlays a grid where column
' 0 holds row labels and each further column holds one zone's name, length, upper temperature and
' lower temperature in rows 0 to 3. Setting ZoneNumber or HaveButtomZone calls AddControl, which
' rebuilds the grid and then positions it inside the outline. Resizing also repositions the grid,
' and painting redraws the outline. The Zone indexer and SetLength read and write the grid cells.
' Grid edits, indexer writes and valid text box edits all raise ValueChange.
Imports Model

Public Class cDevice
    Private _zonenumber As Integer 'calc
    ''' <summary>
    ''' Drawing area inset 10 pixels on each side; OnSizeChanged and the constructor recompute it,
    ''' and both the outline and the grid are centred in it.
    ''' </summary>
    Private rect As System.Drawing.Rectangle 'calc
    Private _Speed As Integer = 30   '链速
    Private _buttomZone As Boolean = False

    Public Event ValueChange(ByVal sender As Object, ByVal e As EventArgs)

    Public Property HaveButtomZone As Boolean
        Get
            Return _buttomZone
        End Get
        Set(value As Boolean)
            _buttomZone = value
            ' Row 3 holds the lower temperature, and its visibility is set inside AddControl.
            AddControl()
            Me.Invalidate()
        End Set
    End Property


    Public Sub SetLength(ByVal index As Integer, ByVal value As String)
        ' The guard skips column 0, the label column, so valid indexes run from 0 to the zone
        ' count minus 1.
        If index > -1 And index < dgv.Columns.Count - 1 Then
            dgv.Rows(1).Cells(index + 1).Value = value
        End If
    End Sub

    ''' <summary>
    ''' Lets through digits, backspace (8) and one decimal point (46). After a point, a digit is
    ''' blocked once the text already has round digits after the point. For example, with round 1
    ''' and text "12.3", Length 4 minus index 2 is 2, which is more than 1, so the key is blocked.
    ''' The check uses the whole text, not the caret position.
    ''' </summary>
    Public Sub RegxKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal round As Integer, ByVal text As String)
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 8 Then
            If (Asc(e.KeyChar) <> 46) Then
                e.Handled = True
            Else
                '小数点只能按一次
                If text.IndexOf(".") > -1 Then
                    e.Handled = True
                End If
            End If
        Else
            If (Asc(e.KeyChar) <> 8) Then
                Dim index As Integer = text.IndexOf(".")
                If index > -1 Then
                    If text.Length - index > round Then
                        e.Handled = True
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Limits the typed value to one decimal place. sender.text is a late-bound call on the sending
    ''' control.
    ''' </summary>
    Public Sub TextKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        RegxKeyPress(e, 1, sender.text)
    End Sub
    Public Sub TextChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As TextBox = CType(sender, TextBox)
        ' If the new text is not numeric, Undo restores the previous text and SelectAll selects it
        ' so it can be retyped.
        If IsNumeric(txt.Text) Then
            RaiseEvent ValueChange(Me, Nothing)
        Else
            MsgBox("请输入数字")
            txt.Undo()
            txt.SelectAll()
        End If
    End Sub
    Public Sub StrTextChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As TextBox = CType(sender, TextBox)
        If IsNumeric(txt.Text) Then
            RaiseEvent ValueChange(Me, Nothing)
        Else
            MsgBox("请输入数字")
            txt.Undo()
            txt.SelectAll()
        End If
    End Sub

    Public Property ZoneNumber() As Integer  '温区数量
        Get
            Return _zonenumber
        End Get
        Set(ByVal value As Integer)
            _zonenumber = value
            AddControl()
            Me.Invalidate()
        End Set
    End Property
    Public Property Speed()   '链速
        Get
            Return _Speed
        End Get
        Set(ByVal value)
            _Speed = value
            Me.Invalidate()
        End Set
    End Property

    Public Sub DrawDevice(ByVal gr As Graphics)
        Try
            gr.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            Using pener As Pen = New Pen(ForeColor), br As SolidBrush = New SolidBrush(ForeColor)
                ' The outline width is 70 pixels per zone, capped at the control width minus 70.
                ' For example, with 6 zones and Me.Width 600 the result is min(530, 420) = 420.
                Dim Width As Integer = Math.Min(Me.Width - 70, 70 * _zonenumber)
                Dim pos As Point = New Point((rect.Width - Width) \ 2, (rect.Height - 150) \ 2)
                Dim rectfangle As Rectangle = New Rectangle(pos.X + 30, pos.Y + 30, Width, 130)
                gr.DrawRectangle(pener, rectfangle)
                gr.DrawRectangle(pener, New Rectangle(rectfangle.X + 25, rectfangle.Bottom, rectfangle.Width - 50, 25))
                ' Draws the trapezoid roof: it rises 25 pixels over the body, with each side inset
                ' 25 pixels at the base and 50 at the top.
                gr.DrawLines(pener, New Point() {New Point(rectfangle.X + 25, rectfangle.Top),
                                                 New Point(rectfangle.X + 50, rectfangle.Top - 25),
                                                 New Point(rectfangle.Right - 50, rectfangle.Top - 25),
                                                New Point(rectfangle.Right - 25, rectfangle.Top)})
                ' The zone partition sits 70 percent of the way down the 130-pixel body, which is
                ' 91 pixels.
                Dim height As Single = rectfangle.Height * 0.7

                '画温区隔板
                gr.DrawArc(pener, New RectangleF(rectfangle.X + 2, rectfangle.Top + height - 4, 8, 8), 90, 180)
                gr.DrawArc(pener, New RectangleF(rectfangle.Right - 10, rectfangle.Top + height - 4, 8, 8), 270, 180)
                ' The dash style is set after the two end arcs, so only the two partition lines
                ' are dashed.
                pener.DashStyle = Drawing2D.DashStyle.Dash
                gr.DrawLine(pener, rectfangle.X + 6, rectfangle.Top + height - 4, rectfangle.Right - 6, rectfangle.Top + height - 4)
                gr.DrawLine(pener, rectfangle.X + 6, rectfangle.Top + height + 4, rectfangle.Right - 6, rectfangle.Top + height + 4)
                gr.FillEllipse(br, New RectangleF(rectfangle.X + 3, rectfangle.Top + height - 3, 6, 6))
                gr.FillEllipse(br, New RectangleF(rectfangle.Right - 9, rectfangle.Top + height - 3, 6, 6))
                Using led As Image = My.Resources.led
                    gr.DrawImage(led, rectfangle.Right - 15, rectfangle.Top - led.Height, led.Width, led.Height)
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub

    Public Sub AddControl()

        ' Each pass removes one control that is not a DataGridView. The loop stops once one
        ' control or fewer is left, and it is capped at 1000 passes.
        For i As Integer = 0 To 999
            If (Me.Controls.Count > 1) Then
                Dim cn As Integer = Me.Controls.Count
                For z = 0 To cn
                    If (Not TypeOf Me.Controls.Item(z) Is DataGridView) Then
                        Me.Controls.Remove(Me.Controls.Item(z))
                        Exit For
                    End If
                Next
            Else
                Exit For
            End If
        Next

        ' Adds or removes columns until there is one label column plus one per zone. Excess
        ' columns are removed from index ZoneNumber+1.
        While dgv.ColumnCount <> ZoneNumber + 1
            If dgv.ColumnCount > ZoneNumber + 1 Then
                dgv.Columns.RemoveAt(ZoneNumber + 1)
            ElseIf dgv.ColumnCount < ZoneNumber + 1 Then
                Dim col As DataGridViewColumn = New DataGridViewTextBoxColumn()
                col.Width = 60
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                dgv.Columns.Add(col)
                dgv.Rows.Item(0).Cells(dgv.ColumnCount - 1).Value = (dgv.ColumnCount - 1).ToString & "#"
                ' Any column past the 17th has a read-only name cell.
                If (dgv.ColumnCount > 17) Then
                    dgv.Rows.Item(0).Cells(dgv.ColumnCount - 1).ReadOnly = True
                End If

                ' After each added column, every zone column is refilled through the Zone getter,
                ' which reads the grid itself. Only the first 16 columns take the name from it.
                For i As Integer = 1 To dgv.ColumnCount - 1
                    If i < 17 Then
                        dgv.Rows(0).Cells(i).Value = Me.Zone(i - 1).Name
                    End If
                    dgv.Rows(1).Cells(i).Value = Me.Zone(i - 1).Len
                    dgv.Rows(2).Cells(i).Value = Me.Zone(i - 1).Temp
                    dgv.Rows(3).Cells(i).Value = Me.Zone(i - 1).Temp2
                Next
            End If
        End While

        For i As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = If(i = 0, 80, 50)
        Next

        ' The grid must end with exactly four rows: name, length, upper temperature and lower
        ' temperature.
        While dgv.Rows.Count <> 4
            If dgv.Rows.Count > 4 Then
                dgv.Rows.RemoveAt(0)
            ElseIf dgv.Rows.Count < 4 Then
                dgv.Rows.Add()
            End If
        End While

        ' Zones with index 17 and above are always labelled "N#", for example index 17 gets "18#".
        For i As Integer = 17 To _zonenumber - 1
            dgv.Rows.Item(0).Cells(i + 1).Value = CStr(i + 1) & "#"
        Next
        dgv.Rows(0).Cells(0).Value = LanManage.Ins.GetString("温区")
        dgv.Rows(1).Cells(0).Value = LanManage.Ins.GetString("长度")
        dgv.Rows(2).Cells(0).Value = LanManage.Ins.GetString("上温度")
        dgv.Rows(3).Cells(0).Value = LanManage.Ins.GetString("下温度")
        dgv.Rows(3).Visible = HaveButtomZone
        If _zonenumber = 0 Then Exit Sub

            ' The grid uses 65 pixels per zone, less than the outline's 70, and is then inset 2
            ' pixels at the sides and 10 at the top. For example, with 6 zones and Width 600,
            ' width is 390 and rect.Width is 580. That gives pos.X = 95, the rectangle at X 125
            ' and the grid at X 127, 386 wide.
            Dim width As Integer = Math.Min(Me.Width - 70, 65 * _zonenumber)
            Dim pos As Point = New Point((rect.Width - width) \ 2, (rect.Height - 150) \ 2)
            Dim rectfangle As RectangleF = New Rectangle(pos.X + 30, pos.Y + 30, width, 130)
            dgv.SetBounds(rectfangle.X + 2, rectfangle.Y + 10, rectfangle.Width - 4, rectfangle.Height - 20)
    End Sub

    Default Public Property Zone(ByVal index As Integer) As ZoneInfo

        Get
            ' An index at or past the last zone column returns a default ZoneInfo. Val turns a
            ' blank or non-numeric cell into 0.
            If index < dgv.Columns.Count - 1 Then
                Return New ZoneInfo(dgv.Rows(0).Cells(index + 1).Value, Val(dgv.Rows(1).Cells(index + 1).Value), Val(dgv.Rows(2).Cells(index + 1).Value), Val(dgv.Rows(3).Cells(index + 1).Value))
            Else
                Return New ZoneInfo
            End If

        End Get

        Set(ByVal value As ZoneInfo)
            Try
                If index < dgv.Columns.Count - 1 Then
                    ' For zones past index 16, the supplied name is ignored and the cell is
                    ' labelled "N#".
                    If (index > 16) Then
                        dgv.Rows(0).Cells(index + 1).Value = CStr(index + 1) & "#"
                    Else
                        dgv.Rows(0).Cells(index + 1).Value = value.Name
                    End If

                    dgv.Rows(1).Cells(index + 1).Value = value.Len

                    dgv.Rows(2).Cells(index + 1).Value = value.Temp
                    dgv.Rows(3).Cells(index + 1).Value = value.Temp2
                    RaiseEvent ValueChange(Me, Nothing)
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        DrawDevice(e.Graphics)
    End Sub
    Protected Overrides Sub OnSizeChanged(e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ' AddControl runs after rect is updated, because it centres the grid using rect.
        rect = New Rectangle(10, 10, Me.Width - 20, Me.Height - 20)
        Me.Invalidate()
        AddControl()
    End Sub

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        ZoneNumber = 6
        rect = New Rectangle(10, 10, Me.Width - 20, Me.Height - 20)
    End Sub

    Private Sub dgv_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellValueChanged
        RaiseEvent ValueChange(Me, Nothing)
    End Sub

    Private Sub dgv_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgv.CurrentCellDirtyStateChanged
        ' Commits each keystroke or check at once, so CellValueChanged, and with it ValueChange,
        ' fires without the cell having to lose focus.
        dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
End Class
