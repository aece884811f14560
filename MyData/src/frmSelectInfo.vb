' Dialog that loads ovens and Tech records from the XML store into two combo boxes, preselecting
' the first of each. OK closes it only if the trimmed file name is non-blank and no matching .dat
' file exists in the datafiles folder beside the executable. Cancel closes it with a Cancel
' result.
Imports Model
Public Class frmSelectInfo

    Private Sub frmSelectInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cbxSelectedOven.Items.Clear()
        Dim ovens = XMLDB.MyDataBase.SelectAll(Of Model.Oven)()
        For Each oven In ovens
            cbxSelectedOven.Items.Add(oven)
        Next
        ' Preselects only when the list has items, since index 0 is invalid on an empty combo.
        If cbxSelectedOven.Items.Count > 0 Then cbxSelectedOven.SelectedIndex = 0
        Dim gys = XMLDB.MyDataBase.SelectAll(Of Tech)()
        cbxGY.Items.Clear()
        If ovens IsNot Nothing Then
            For Each gy In gys
                cbxGY.Items.Add(gy)
            Next
            If cbxGY.Items.Count > 0 AndAlso cbxGY.SelectedIndex = -1 Then cbxGY.SelectedIndex = 0
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If String.IsNullOrEmpty(txtfn.Text.Trim()) Then
            MessageBox.Show(LanManage.Ins.GetString("请输入文件名"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' The name is trimmed first, so "run1 " checks datafiles\run1.dat; on a clash the dialog
        ' stays open because DialogResult is left unset.
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\datafiles\" & txtfn.Text.Trim() & ".dat") Then
            MessageBox.Show(LanManage.Ins.GetString("文件名已存在"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Setting DialogResult closes the modal dialog and hands OK back to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
