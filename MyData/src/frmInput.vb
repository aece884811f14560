''' <summary>
''' Text of a canvas text label; the caller reads txtInput after OK.
''' </summary>
Public Class frmInput

    Private Sub frmInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("文字标注")
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
    End Sub
End Class
