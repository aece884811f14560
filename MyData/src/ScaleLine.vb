''' <summary>
''' Offset in ℃ that the caller adds to every curve point after OK.
''' </summary>
Public Class ScaleLine

    Private Sub ScaleLine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("整体调整")
        Label1.Text = LanManage.Ins.GetString("温度") & "(℃)"
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
    End Sub
End Class
