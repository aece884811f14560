''' <summary>Progress bar (0-100) with its Text drawn over the bar.</summary>
Public Class MyProgressBar
    Inherits Control

    Private _value As Integer

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(v As Integer)
            ' Out-of-range values are clamped, so 150 stores 100 and -5 stores 0.
            _value = Math.Max(0, Math.Min(100, v))
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim r = New Rectangle(0, 0, Width - 1, Height - 1)
        ' The fill sits inside the one-pixel frame, and multiplying before the integer divide
        ' keeps precision. For example, Width 202 at value 37 fills 74 pixels.
        e.Graphics.FillRectangle(Brushes.LimeGreen, 1, 1, (Width - 2) * _value \ 100, Height - 2)
        e.Graphics.DrawRectangle(Pens.Gray, r)
        ' The text is drawn last so it stays readable over the fill.
        TextRenderer.DrawText(e.Graphics, Text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        MyBase.OnPaint(e)
    End Sub
End Class
