''' <summary>Tool-strip item hosting a label that shows Img (aligned by ImgAlign) on its BackColor.</summary>
Public Class ToolStripButton
    Inherits ToolStripControlHost

    Private clicked As Boolean

    Public Sub New()
        MyBase.New(New Label With {.AutoSize = False})
        AddHandler Control.MouseDown, Sub() clicked = False
        AddHandler Control.Click, AddressOf Label_Click
    End Sub

    ' .NET passes the label's Click on to the item before this handler runs; Mono does not.
    Private Sub Label_Click(sender As Object, e As EventArgs)
        If Not clicked Then OnClick(e)
        clicked = False
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        clicked = True
        MyBase.OnClick(e)
    End Sub

    Public Property Img As Image
        Get
            Return DirectCast(Control, Label).Image
        End Get
        Set(value As Image)
            DirectCast(Control, Label).Image = value
        End Set
    End Property

    Public Property ImgAlign As ContentAlignment
        Get
            Return DirectCast(Control, Label).ImageAlign
        End Get
        Set(value As ContentAlignment)
            DirectCast(Control, Label).ImageAlign = value
        End Set
    End Property
End Class
