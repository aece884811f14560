Imports Model

''' <summary>
''' Names, colours and line types of the 24 channel slots (HB.CurrChannel), one ChannelCfg row each.
''' OK writes them back and stores them in ChannelSet.xml.
''' </summary>
Public Class frmChannel
    Private Cfgs As New List(Of ChannelCfg)
    Private Tps As New List(Of ComboBox)
    ''' <summary>
    ''' LineTp is the index here, in the order of Drawing2D.DashStyle (0 = solid).
    ''' </summary>
    Private ReadOnly LineTypes() As String = {"实线", "虚线", "点线", "点划线", "双点划线"}

    Private Sub frmChannel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("通道设置")
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
        Dim chs() As ChannelSet = frmCanvas.Ins.HB.CurrChannel
        For i = 0 To chs.Length - 1
            Dim lbl As New Label With {.AutoSize = True, .Location = New Point(8, 9 + i * 28), .Text = LanManage.Ins.GetString("通道") & (i + 1)}
            Dim cc As New ChannelCfg With {.Location = New Point(80, 3 + i * 28), .Size = New Size(200, 25), .Title = chs(i).Title, .Color = chs(i).color}
            Dim cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(290, 5 + i * 28), .Width = 100}
            For Each n In LineTypes
                cb.Items.Add(LanManage.Ins.GetString(n))
            Next
            cb.SelectedIndex = If(chs(i).LineTp >= 0 AndAlso chs(i).LineTp < LineTypes.Length, chs(i).LineTp, 0)
            AddHandler cc.ColorClick, AddressOf Channel_ColorClick
            pnlChannels.Controls.AddRange(New Control() {lbl, cc, cb})
            Cfgs.Add(cc)
            Tps.Add(cb)
        Next
    End Sub

    Private Sub Channel_ColorClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim cc As ChannelCfg = CType(sender, ChannelCfg)
        Using dlg As New ColorDialog With {.Color = cc.Color}
            If dlg.ShowDialog(Me) = DialogResult.OK Then cc.Color = dlg.Color
        End Using
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim chs() As ChannelSet = frmCanvas.Ins.HB.CurrChannel
        For i = 0 To Cfgs.Count - 1
            chs(i).Title = Cfgs(i).Title
            chs(i).color = Cfgs(i).Color
            chs(i).LineTp = Tps(i).SelectedIndex
        Next
        loadChannels(False)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
