''' <summary>
''' Report title; the caller reads TextBox1 after OK.
''' </summary>
Public Class titleset

    Public Sub New(ByVal title As String)
        InitializeComponent()
        TextBox1.Text = title
    End Sub

    Private Sub titleset_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("报表名称")
        OK_Button.Text = LanManage.Ins.GetString("确定")
        Cancel_Button.Text = LanManage.Ins.GetString("取消")
    End Sub
End Class
