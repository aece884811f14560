''' <summary>SplitContainer whose splitter bar is painted in SplitColor.</summary>
Public Class SplitContainerEx
    Inherits SplitContainer

    Private _splitColor As Color = SystemColors.Control

    Public Property SplitColor As Color
        Get
            Return _splitColor
        End Get
        Set(value As Color)
            _splitColor = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Using b As New SolidBrush(_splitColor)
            ' Only the splitter bar is filled here. The setter's Invalidate triggers this repaint,
            ' and the base call then raises Paint so handlers draw over the bar.
            e.Graphics.FillRectangle(b, SplitterRectangle)
        End Using
        MyBase.OnPaint(e)
    End Sub
End Class
