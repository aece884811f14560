''' <summary>
''' Writes the logger's start mode (Module1.StartType). The delay (seconds) or the trigger
''' temperature (℃) is written first, for the mode that uses it, then the mode itself. Both are
''' read from the logger when the dialog opens.
''' </summary>
Public Class frmSetStart
    ' The logger's values (DelayStartChange, TempStartChange) that have come since the dialog opened.
    Private ReadOnly replied As New HashSet(Of pubdef.DataType)

    Private Sub frmSetStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("启动方式")
        Label1.Text = LanManage.Ins.GetString("启动方式")
        Label2.Text = LanManage.Ins.GetString("延时时间") & "(S)"
        Label3.Text = LanManage.Ins.GetString("启动温度") & "(℃)"
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
        ' The item index equals the StartType value (0, 1, 2).
        For Each t As Module1.StartType In [Enum].GetValues(GetType(Module1.StartType))
            cbxStartType.Items.Add(GetEnumLanValue(t, cfg.CurrLan))
        Next
        Dim cur As Integer = ModbusHlp.StartType
        cbxStartType.SelectedIndex = If(cur >= 0 AndAlso cur < cbxStartType.Items.Count, cur, 0)
        AddHandler ModbusHlp.DataChange, AddressOf StartDataChange
        ModbusHlp.RWDelayStart(pubdef.RW.Read, 0)
        ModbusHlp.RWTempStart(pubdef.RW.Read, 0)
    End Sub

    Private Sub frmSetStart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler ModbusHlp.DataChange, AddressOf StartDataChange
    End Sub

    Private Sub StartDataChange(ByVal e As pubdef.DataType, ByVal obj As Object)
        If e = pubdef.DataType.DelayStartChange OrElse e = pubdef.DataType.TempStartChange Then
            BeginInvoke(New frmmodule.deDataChange(AddressOf UpdateStart), New Object() {e, obj})
        End If
    End Sub

    ' Each value is shown once, so no later reply overwrites what was typed.
    Private Sub UpdateStart(ByVal e As pubdef.DataType, ByVal obj As Object)
        If Not replied.Add(e) Then Return
        If e = pubdef.DataType.DelayStartChange Then nudDelay.Value = CInt(obj) Else nudTemp.Value = CDec(obj)
        cbxStartType_SelectedIndexChanged(cbxStartType, EventArgs.Empty)
    End Sub

    ' The two fields and OK wait for both of the logger's values; before them OK would write the
    ' designer's values. With no link OK stays usable, so that it tells the user to connect.
    Private Sub cbxStartType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxStartType.SelectedIndexChanged
        nudDelay.Enabled = replied.Count = 2 AndAlso cbxStartType.SelectedIndex = Module1.StartType.时间触发
        nudTemp.Enabled = replied.Count = 2 AndAlso cbxStartType.SelectedIndex = Module1.StartType.温度触发
        OK_Button.Enabled = replied.Count = 2 OrElse Not ModbusHlp.IsConnectComputer
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not ModbusHlp.IsConnectComputer Then
            MessageBox.Show(LanManage.Ins.GetString("请先将仪器连接电脑"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return
        End If
        Select Case cbxStartType.SelectedIndex
            Case Module1.StartType.时间触发
                ModbusHlp.RWDelayStart(pubdef.RW.Write, CInt(nudDelay.Value))
            Case Module1.StartType.温度触发
                ModbusHlp.RWTempStart(pubdef.RW.Write, nudTemp.Value)
        End Select
        ModbusHlp.RWStartType(pubdef.RW.Write, CByte(cbxStartType.SelectedIndex))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
