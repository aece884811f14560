' Draws a vertical scroll bar onto an owner control and drives it from the mouse, with Value as a
' 0 to 100 share of the scroll range. Mouse-down stores the starting value, point and thumb, the
' host calls Scroll with the pointer during a drag, and mouse-up clears that state. Setting Value
' or TotalHeight recomputes the thumb, and a changed Value raises NeedRedraw.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Public Class VScorllRenderer
    Public Event NeedRedraw()
    Public Property DisRect As Rectangle
    Public Property BtnMinLenght As Integer = 50
    Private _v As Single = 0
    Private _th As Integer
    Public Property TotalHeight As Integer
        Get
            Return _th
        End Get
        Set(ByVal value As Integer)
            _th = value
            CaleBtnBound()
        End Set
    End Property
    Public Property BackColor As Color = Color.FromArgb(100, 64, 64, 64)
    Public Property BtnColor As Color = Color.FromArgb(121, 121, 121)
    Public BtnRect As RectangleF = New RectangleF
    Public Property Value As Single
        Get
            Return _v
        End Get
        Set(ByVal value As Single)
            Dim r As Single = _v
            _v = value
            CaleBtnBound()
            If r <> _v Then
                RaiseEvent NeedRedraw()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The thumb is not recomputed here, so set this before TotalHeight or Value.
    ''' </summary>
    Public Sub SetRect(ByVal re As Rectangle)
        DisRect = re
    End Sub
    Private Sub CaleBtnBound()
        If _th > 0 Then
            ' For example, a DisRect height of 200 and TotalHeight of 800 give a 50 pixel thumb
            ' and 150 pixels of travel, which is 1.5 pixels per unit of Value.
            BtnRect.Height = Math.Max(BtnMinLenght, DisRect.Height * DisRect.Height / _th)
            BtnRect.Width = DisRect.Width
            BtnRect.X = DisRect.X
            Dim yPerHegint As Single = (DisRect.Height - BtnRect.Height) / 100
            BtnRect.Y = DisRect.Y + Value * yPerHegint   '移动距离 (DisRect.Height - BtnRect.Height) / 100
        End If
    End Sub
    Public Sub Draw(ByVal gr As Graphics)
        If TotalHeight <= DisRect.Height Then
            Exit Sub
        End If
        Using sb As New SolidBrush(BackColor)
            gr.FillRectangle(sb, DisRect)
        End Using
        Using sb As New SolidBrush(BtnColor)
            ' A thumb taller than twice its width gets round ends: two semicircular arcs that
            ' CloseFigure joins with straight sides.
            If BtnRect.Height > BtnRect.Width * 2 Then
                Dim r As Rectangle = New Rectangle(BtnRect.X, BtnRect.Y, BtnRect.Width, BtnRect.Width)
                Using gp As New GraphicsPath
                    gp.AddArc(r, 180, 180)
                    r.Y = BtnRect.Bottom - BtnRect.Width
                    gp.AddArc(r, 0, 180)
                    gp.CloseFigure()
                    gr.FillPath(sb, gp)
                End Using
            Else
                gr.FillRectangle(sb, BtnRect)
            End If

        End Using

    End Sub
    Public Function Scroll(ByVal ToP As Point) As Boolean
        ' The press point is tested, not ToP. The result is True for any press inside an
        ' overflowing bar, even off the thumb, where Value is left unchanged.
        If DisRect.Contains(rawP) AndAlso TotalHeight > DisRect.Height Then
            Dim yPerHegint As Single = (DisRect.Height - BtnRect.Height) / 100
            If rawbtn.Contains(rawp) Then
                ' At 1.5 pixels per unit, a 30 pixel drag adds 20 to the value recorded at the
                ' press.
                Value = rawv + (ToP.Y - rawp.Y) / yPerHegint
                Value = Math.Min(100, Math.Max(0, Value))
            End If
            Return True
        End If
        Return False
    End Function
    Dim owner As Control
    Sub New(ByVal o As Control)
        owner = o
        AddHandler owner.MouseDown, AddressOf OwnerMouseDown
        AddHandler owner.MouseUp, AddressOf OwnerMouseUp
    End Sub

    Dim rawV As Single
    Dim rawP As Point

    Dim rawBtn As RectangleF
    Private Sub OwnerMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            rawV = Me.Value
            rawP = e.Location
            rawBtn = BtnRect
        End If
    End Sub
    Private Sub OwnerMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            rawV = 0
            rawP = Point.Empty
            rawBtn = Rectangle.Empty
        End If
    End Sub
End Class
