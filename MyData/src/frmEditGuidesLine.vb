' Shows guide lines of one type in an editable grid and checks the edits before closing. The
' constructor adds one row per AssistLine and keeps each line's type in the row Tag. Rows of other
' types are hidden. Delete removes a row, and OK checks the time cells of MO rows before returning
' OK.
Imports Model.pub
Partial Public Class frmEditGuidesLine
    Inherits System.Windows.Forms.Form
    Public Property CurrTp As Integer
    Public Property Inteval As Decimal
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.Icon = frmCanvas.Ins.Icon
    End Sub

    Public Sub New(ByVal tps As Integer, ByVal lst As List(Of Model.AssistLine), intervalValue As Decimal)
        Me.New()
        Me.Inteval = intervalValue
        Me.CurrTp = tps
        ' Only one of these two columns shows: colTemp when the current type is MO.Temp, colTime
        ' when it is MO.MO.
        colTemp.Visible = Me.CurrTp = MO.Temp
        colTime.Visible = Me.CurrTp = MO.MO
        Dim r As Integer
        Dim row As DataGridViewRow
        For i = 0 To lst.Count - 1
            Dim l = lst(i)
            r = dgv.Rows.Add
            row = dgv.Rows(r)
            row.Cells(0).Value = i + 1
            ' Time is point X times the interval, as hh:mm:ss (what OK and the caller parse back),
            ' e.g. X 12 with interval 0.5 gives 00:00:06.
            row.Cells(2).Value = SecondToHHMMSS(l.PT(0).X * intervalValue)
            row.Cells(1).Value = Math.Round(l.PT(0).Y, 2)
            row.Cells(3).Value = l.Info
            ' The Tag keeps the line's type so OK can tell which rows hold a time to check.
            row.Tag = l.Tp
            ' Rows of other types are hidden rather than skipped, so every line stays in the grid
            ' and keeps its number.
            If Not l.Tp = Me.CurrTp Then
                row.Visible = False
            End If
        Next
    End Sub

    Private Sub tsmDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDel.Click, btnDel.Click
        If dgv.SelectedRows.Count > 0 Then
            dgv.Rows.Remove(dgv.SelectedRows(0))
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Hidden rows are checked too, so a bad time in any MO row stops OK; the first such row is
        ' selected and the dialog stays open.
        For Each row As DataGridViewRow In dgv.Rows
            If row.Tag = MO.MO Then
                Dim v As String = row.Cells(2).Value
                Dim dt As DateTime = Nothing
                If Not DateTime.TryParse(v, dt) Then
                    row.Selected = True
                    MessageBox.Show(LanManage.Ins.GetString("无效的时间格式"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
