' Sets the instrument's sampling interval over Modbus and waits for the device before closing. OK
' writes the clamped value and disables itself. The DataChange events then arrive in order:
' IntervalChange makes the form call ClearFile, and FileCleared is marshalled to the UI thread,
' where UpdateInterval re-enables OK and returns DialogResult.OK. The handler is attached on Load
' and detached on FormClosing.
Option Strict On
Public Class frmSetInterval
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If IsNumeric(ComboBox1.Text) = False Then
            MessageBox.Show(LanManage.Ins.GetString("请输入数字"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Else
            If MessageBox.Show(LanManage.Ins.GetString("更改采样周期将会清空现有文件,是否继续操作?"), LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            If ModbusHlp.IsConnectComputer Then
                ' Clamps the value to the range 0.05 to 2000: 5000 becomes 2000, 0.01 becomes
                ' 0.05, and 1 stays 1.
                Dim val As Decimal = CDec(Math.Max(Math.Min(CDec(ComboBox1.Text), 2000), 0.05))
                ModbusHlp.RWInterval(pubdef.RW.Write, val)
                OK_Button.Enabled = False
            Else
                MessageBox.Show(LanManage.Ins.GetString("请先将仪器连接电脑"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

            End If
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSetInterval_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler ModbusHlp.DataChange, AddressOf StartDataChange
    End Sub

    Private Sub frmSetInterval_Load(sender As Object, e As EventArgs) Handles Me.Load
        AddHandler ModbusHlp.DataChange, AddressOf StartDataChange
        ' Selects the list entry equal to the current interval; when no entry matches, the raw
        ' value is shown as text instead.
        ComboBox1.SelectedIndex = ComboBox1.Items.IndexOf(ModbusHlp.Interval)
        If ComboBox1.SelectedIndex = -1 Then
            ComboBox1.Text = CStr(ModbusHlp.Interval)
        End If
    End Sub
    Private Sub StartDataChange(ByVal e As pubdef.DataType, ByVal obj As Object)
        Try

            Select Case e
                Case pubdef.DataType.IntervalChange
                    ModbusHlp.ClearFile()
                Case pubdef.DataType.FileCleared
                    ' DataChange can be raised off the UI thread, so the control update is posted
                    ' with BeginInvoke.
                    BeginInvoke(New frmmodule.deDataChange(AddressOf UpdateInterval), New Object() {e, obj})
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateInterval(e As pubdef.DataType, obj As Object)
        OK_Button.Enabled = True
        ' Setting DialogResult closes the modal dialog with OK.
        DialogResult = DialogResult.OK
    End Sub
End Class
