' Shows two-point records in an editable grid and lets the user change them through text boxes.
' The constructor adds one row per record, with StartX and EndX multiplied by the interval and
' rounded to two places. Selecting a row copies its cells into the text boxes, and typing in a box
' writes the text back into that row's cell. Save and Cancel only set DialogResult.
Imports Model

Public Class frmEditTwoPoint
    ''' <summary>
    ''' Display multiplier for StartX and EndX; for example, StartX 12 with an interval of 0.25
    ''' shows as 3.
    ''' </summary>
    Public Property Inteval As Decimal

    Public Sub New(ByVal lst As List(Of Model.TwoPointInfo), ByVal it As Decimal)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Inteval = it
        For Each item In lst
            Dim index As Integer = lv.Rows.Add()
            Dim row = lv.Rows(index)
            ' The row count read right after Add gives a 1-based sequence number, so the first
            ' record shows 1.
            row.Cells(0).Value = lv.Rows.Count
            row.Cells(1).Value = Math.Round((item.StartX * Inteval), 2)
            row.Cells(2).Value = Math.Round((item.EndX * Inteval), 2)
            row.Cells(3).Value = item.MiddleTemp
            row.Cells(4).Value = item.Info
            ' Keeps the source record on the row; the edits below change only cell values, never
            ' this object.
            row.Tag = item
        Next

    End Sub

    Private Sub lv_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv.SelectionChanged
        If lv.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = Me.lv.SelectedRows(0)
            ' Setting these boxes raises their TextChanged handlers, which write the same values
            ' back into this row.
            Me.txtStart.Text = row.Cells(1).Value
            Me.txtEnd.Text = row.Cells(2).Value
            Me.txtINFO.Text = row.Cells(4).Value
            Me.txtMiddle.Text = row.Cells(3).Value
        End If

    End Sub

    Private Sub txtStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStart.TextChanged
        If lv.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = Me.lv.SelectedRows(0)
            ' The cell now holds the raw text as a string, not a rounded number.
            row.Cells(1).Value = Me.txtStart.Text
        End If
    End Sub

    Private Sub txtEnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEnd.TextChanged
        If lv.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = Me.lv.SelectedRows(0)
            row.Cells(2).Value = Me.txtEnd.Text
        End If
    End Sub

    Private Sub txtINFO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtINFO.TextChanged
        If lv.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = Me.lv.SelectedRows(0)
            row.Cells(4).Value = Me.txtINFO.Text
        End If
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If lv.SelectedRows.Count > 0 Then
            Me.lv.Rows.Remove(Me.lv.SelectedRows(0))
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmEditTwoPoint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Selects the first visible row so that SelectionChanged fills the boxes on open.
        ' Deselecting first, with DoEvents in between, makes a selection change happen even when
        ' the row is already selected.
        If lv.RowCount > 0 Then
            For Each row As DataGridViewRow In lv.Rows
                If (row.Visible = True) Then
                    row.Selected = False
                    Application.DoEvents()
                    row.Selected = True
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub txtMiddle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMiddle.TextChanged
        If lv.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = Me.lv.SelectedRows(0)
            ' Column 3 holds the middle temperature, matching the order used in the constructor.
            row.Cells(3).Value = Me.txtMiddle.Text
        End If
    End Sub
End Class
