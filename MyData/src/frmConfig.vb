Imports XMLDB

''' <summary>
''' System settings kept in cfg: language, time unit, PWI columns and the warning highlight. OK
''' saves cfg and switches the UI culture; the caller then re-applies its texts.
''' </summary>
Public Class frmConfig

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("系统设置")
        Label1.Text = LanManage.Ins.GetString("语言")
        Label2.Text = LanManage.Ins.GetString("时间单位")
        chkYuJing.Text = LanManage.Ins.GetString("预警")
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
        ' Item indexes equal the enum values: Language En, CN; TimeUnit Second, Minute, Hour, HHMMSS.
        For Each l As Module1.Language In [Enum].GetValues(GetType(Module1.Language))
            cbxLan.Items.Add(GetEnumLanValue(l, cfg.CurrLan))
        Next
        cbxTimeUnit.Items.AddRange(New Object() {LanManage.Ins.GetString("Second"), LanManage.Ins.GetString("Minute"), LanManage.Ins.GetString("Hour"), "hh:mm:ss"})
        cbxLan.SelectedIndex = cfg.CurrLan
        cbxTimeUnit.SelectedIndex = cfg.CurrTimeUnit
        chkPWI.Checked = cfg.PWI
        chkYuJing.Checked = cfg.YuJing
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        cfg.CurrLan = cbxLan.SelectedIndex
        cfg.CurrTimeUnit = cbxTimeUnit.SelectedIndex
        cfg.PWI = chkPWI.Checked
        cfg.YuJing = chkYuJing.Checked
        MyDataBase.Update(Of Config)(cfg)
        LanManage.Ins.SetLanguage(cfg.CurrLan)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
