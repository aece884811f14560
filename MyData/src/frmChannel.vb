Imports Model

''' <summary>
''' Names, colours and line types of the 24 channel slots (HB.CurrChannel), a title box and a colour
''' button per row (ChannelCfg's ToolStrip gives hosted controls no width under Mono).
''' OK writes them back and stores them in ChannelSet.xml.
''' </summary>
Public Class frmChannel
    Private Titles As New List(Of TextBox)
    Private Colors As New List(Of Button)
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
            Dim tb As New TextBox With {.Location = New Point(80, 5 + i * 28), .Width = 130, .Text = chs(i).Title}
            Dim cc As New Button With {.Location = New Point(218, 4 + i * 28), .Size = New Size(62, 23), .BackColor = chs(i).color, .FlatStyle = FlatStyle.Flat}
            Dim cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(290, 5 + i * 28), .Width = 100}
            For Each n In LineTypes
                cb.Items.Add(LanManage.Ins.GetString(n))
            Next
            cb.SelectedIndex = If(chs(i).LineTp >= 0 AndAlso chs(i).LineTp < LineTypes.Length, chs(i).LineTp, 0)
            AddHandler cc.Click, AddressOf Channel_ColorClick
            pnlChannels.Controls.AddRange(New Control() {lbl, tb, cc, cb})
            Titles.Add(tb)
            Colors.Add(cc)
            Tps.Add(cb)
        Next
    End Sub

    Private Sub Channel_ColorClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim cc As Button = CType(sender, Button)
        Using dlg As New ColorDialog With {.Color = cc.BackColor}
            If dlg.ShowDialog(Me) = DialogResult.OK Then cc.BackColor = dlg.Color
        End Using
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim chs() As ChannelSet = frmCanvas.Ins.HB.CurrChannel
        For i = 0 To Titles.Count - 1
            chs(i).Title = Titles(i).Text
            chs(i).color = Colors(i).BackColor
            chs(i).LineTp = Tps(i).SelectedIndex
            ' The legend and the curves follow at once, whichever way the dialog was opened.
            frmCanvas.Ins.HB.SetChannelPanel(i, chs(i).color, chs(i).Title)
            If frmCanvas.Ins.HB.Lines IsNot Nothing AndAlso i < frmCanvas.Ins.HB.Lines.Count Then frmCanvas.Ins.HB.Lines(i).Color = chs(i).color
        Next
        frmCanvas.Ins.HB.Refresh()
        loadChannels(False)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
