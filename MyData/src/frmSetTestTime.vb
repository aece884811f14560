''' <summary>
''' Modal dialog for choosing a test time, where OK or Cancel sets DialogResult for the caller.
''' </summary>
Public Class frmSetTestTime

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Both pickers start at the same given time.
    ''' </summary>
    Public Sub New(dt As DateTime)

        Me.New()
        dtp1.Value = dt
        dtp2.Value = dt
    End Sub
End Class
