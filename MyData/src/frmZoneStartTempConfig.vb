''' <summary>
''' Temperature the zone overlay moves to; the caller checks txtInput and saves it as the default
''' when cbxDefault is checked.
''' </summary>
Public Class frmZoneStartTempConfig

    Private Sub frmZoneStartTempConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("温区开始温度")
        Label1.Text = LanManage.Ins.GetString("开始温度") & "(℃)"
        cbxDefault.Text = LanManage.Ins.GetString("设为默认值")
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
        txtInput.Text = CStr(My.Settings.ZoneDefaultStartTemp)
    End Sub
End Class
