''' <summary>
''' Holds a channel's display name in a text box and its colour as the back colour of a toolstrip
''' button. Clicks on that button are passed on as ColorClick so the host can pick the colour.
''' </summary>
Public Class ChannelCfg
    Private _linetp As Integer

    Public Event ColorClick(ByVal sender As Object, ByVal e As EventArgs)

    Public Property Color() As Color
        Get
            Return tsbColor.BackColor
        End Get
        Set(ByVal value As Color)
            tsbColor.BackColor = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal value As String)
            txtName.Text = value
        End Set
    End Property

    Private Sub ChannelCfg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbColor.Click
        RaiseEvent ColorClick(Me, e)
    End Sub

    Private Sub ToolStrip1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ToolStrip1.Paint
        Dim ts As ToolStrip = CType(sender, ToolStrip)
        ' Clips painting to the strip width minus its two rightmost pixel columns.
        e.Graphics.SetClip(New Rectangle(0, 0, ts.Width - 2, ts.Height))
    End Sub
End Class
