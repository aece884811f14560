''' <summary>
''' Lets the user enter or edit a name, starting from the text given to the constructor, and closes
''' with OK only when the name is not blank.
''' </summary>
Public Class frmEditName

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal n As String)
        Me.New()
        Me.TextBox1.Text = n
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Whitespace-only input counts as empty, but the text in the box is left untrimmed.
        If String.IsNullOrEmpty(Me.TextBox1.Text.Trim) Then
            MessageBox.Show(LanManage.Ins.GetString("请输入有效的名称"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
