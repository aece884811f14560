''' <summary>
''' Writes the logger's clock: date (year within the century, month, day) then time (hour, minute,
''' second). The picker starts at the computer's time.
''' </summary>
Public Class frmSetTime

    Private Sub frmSetTime_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("设置时间")
        Label1.Text = LanManage.Ins.GetString("时间")
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
        dtpTime.Value = Now
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not ModbusHlp.IsConnectComputer Then
            MessageBox.Show(LanManage.Ins.GetString("请先将仪器连接电脑"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return
        End If
        Dim d As Date = dtpTime.Value
        ModbusHlp.RWDate(pubdef.RW.Write, d.Year Mod 100, d.Month, d.Day)
        ModbusHlp.RWTime(pubdef.RW.Write, d.Hour, d.Minute, d.Second)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
