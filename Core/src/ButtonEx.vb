Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>
''' Image button: shows Image, Image_Hovor or Image_Down by mouse state (Style's images and colours
''' where those are unset), toggles Checked with CheckOnClick, rounds its corners by Round.
''' </summary>
Public Class ButtonEx
    Inherits Control
    Implements IButtonControl

    ''' <summary>
    ''' hover and down are set only by the mouse handlers below and read only by OnPaint.
    ''' OnMouseLeave also clears down, so a press dragged off the button is no longer drawn pressed.
    ''' </summary>
    Private _checked, hover, down As Boolean
    Private _image, _imageDown, _imageHover As Image

    Public Property Align As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property BorderColor As Color
    Public Property CheckOnClick As Boolean
    Public Property DialogResult As DialogResult Implements IButtonControl.DialogResult
    Public Property ImageSize As Size
    Public Property Round As Integer
    ''' <summary>
    ''' Style supplies the colours of every state and fallback images. OnPaint uses a fresh Style
    ''' when this is Nothing.
    ''' </summary>
    Public Property Style As New Style
    Public Property TextImageRelation As TextImageRelation = TextImageRelation.ImageAboveText
    Public Property TextRenderMode As TextRenderingHint = TextRenderingHint.SystemDefault

    Public Sub New()
        ' With a Transparent BackColor, the corners outside the rounded path show the parent.
        ' Double buffering covers the frequent Invalidate calls, and ResizeRedraw repaints
        ' everything because the layout depends on the size.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Checked As Boolean
        Get
            Return _checked
        End Get
        Set(value As Boolean)
            _checked = value
            Invalidate()
        End Set
    End Property

    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            _image = value
            Invalidate()
        End Set
    End Property

    Public Property Image_Down As Image
        Get
            Return _imageDown
        End Get
        Set(value As Image)
            _imageDown = value
            Invalidate()
        End Set
    End Property

    Public Property Image_Hovor As Image
        Get
            Return _imageHover
        End Get
        Set(value As Image)
            _imageHover = value
            Invalidate()
        End Set
    End Property

    Public Sub NotifyDefault(value As Boolean) Implements IButtonControl.NotifyDefault
    End Sub

    Public Sub PerformClick() Implements IButtonControl.PerformClick
        ' CanSelect is false for a hidden or disabled button, so such a button ignores
        ' PerformClick.
        If CanSelect Then OnClick(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        ' The toggle happens before MyBase.OnClick raises Click, so Click handlers already see the
        ' new Checked value.
        If CheckOnClick Then Checked = Not Checked
        Dim f = FindForm()
        ' When the button sits on a form and DialogResult is not None, the form gets that value,
        ' which is what ShowDialog returns for a modal form.
        If f IsNot Nothing AndAlso DialogResult <> DialogResult.None Then f.DialogResult = DialogResult
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        hover = True : Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        hover = False : down = False : Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' In a single-line If the colon keeps Invalidate inside the condition, so only the left
        ' button draws the pressed look. Any button's release clears it in OnMouseUp.
        If e.Button = MouseButtons.Left Then down = True : Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        down = False : Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>The rectangle of size sz placed inside outer by a.</summary>
    Friend Shared Function AlignRect(outer As Rectangle, sz As Size, a As ContentAlignment) As Rectangle
        ' The ContentAlignment flags are 1, 2 and 4 for the top row, 16, 32 and 64 for the middle
        ' row, and 256, 512 and 1024 for the bottom row. So &H111 is the left column, &H444 the
        ' right column, &H7 the top row and &H700 the bottom row. For example, BottomRight with a
        ' 20x10 size in a 100x40 outer gives offset (80, 30). Centring divides the leftover by
        ' integer division, so MiddleCenter with a width of 21 in 100 gives x = 39.
        Dim x = If((a And &H111) <> 0, 0, If((a And &H444) <> 0, outer.Width - sz.Width, (outer.Width - sz.Width) \ 2))
        Dim y = If((a And &H7) <> 0, 0, If((a And &H700) <> 0, outer.Height - sz.Height, (outer.Height - sz.Height) \ 2))
        Return New Rectangle(outer.X + x, outer.Y + y, sz.Width, sz.Height)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim s = If(Style, New Style)
        Dim img As Image, back, fore As Color
        ' The states are checked in this order: disabled, pressed, hover, checked, normal. The
        ' image fallbacks differ by state. Pressed and hover prefer the button's own image, then
        ' Style's, then Image. Checked prefers Style.SelectedImg, then Image_Down. Normal prefers
        ' Image, then Style.NormalImg. Colours come only from Style.
        If Not Enabled Then
            img = If(s.NoableImg, _image) : back = s.NoableBackColor : fore = s.NoableForeColor
        ElseIf down Then
            img = If(_imageDown, If(s.DownImg, _image)) : back = s.DownBackColor : fore = s.DownForeColor
        ElseIf hover Then
            img = If(_imageHover, If(s.HoverImg, _image)) : back = s.HoverBackColor : fore = s.HoverForeColor
        ElseIf _checked Then
            img = If(s.SelectedImg, If(_imageDown, _image)) : back = s.SelectedBackColor : fore = s.SelectedForeColor
        Else
            img = If(_image, s.NormalImg) : back = s.NormalBackColor : fore = s.NormalForeColor
        End If
        ' An empty Style fore colour falls back to the control's ForeColor. An empty back colour
        ' is handled below by skipping the fill.
        If fore.IsEmpty Then fore = ForeColor
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderMode
        Using path As New GraphicsPath
            ' The rectangle is one pixel smaller so the border stays inside the client area. The
            ' diameter is capped by the shorter side: Round 10 on a 60x15 button gives r 59x14 and
            ' d = 14, so the ends become semicircles. A Round of 0 or less gives a plain
            ' rectangle.
            Dim r = New Rectangle(0, 0, Width - 1, Height - 1), d = Math.Min(Round * 2, Math.Min(r.Width, r.Height))
            If d > 0 Then
                ' Four quarter arcs go clockwise from the top-left corner. AddArc joins
                ' consecutive arcs with straight edges, and CloseFigure adds the left edge.
                path.AddArc(r.X, r.Y, d, d, 180, 90) : path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
                path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90) : path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
                path.CloseFigure()
            Else
                path.AddRectangle(r)
            End If
            If Not back.IsEmpty Then
                Using b As New SolidBrush(back)
                    g.FillPath(b, path)
                End Using
            End If
            If Not BorderColor.IsEmpty Then
                Using p As New Pen(BorderColor)
                    g.DrawPath(p, path)
                End Using
            End If
        End Using
        ' Image and text form one block placed by Align; TextImageRelation orders them inside it.
        Dim isz = If(img Is Nothing, Size.Empty, If(ImageSize.IsEmpty, img.Size, ImageSize))
        ' Ceiling rounds the measured text up to whole pixels. Empty Text gives Size.Empty, which
        ' later skips DrawString.
        Dim tsz = If(String.IsNullOrEmpty(Text), Size.Empty, Size.Ceiling(g.MeasureString(Text, Font)))
        ' For Overlay, neither vert nor horz is true, so the block is the larger of the two sizes
        ' and both parts stay centred over each other.
        Dim rel = TextImageRelation, vert = rel = TextImageRelation.ImageAboveText OrElse rel = TextImageRelation.TextAboveImage
        Dim horz = rel = TextImageRelation.ImageBeforeText OrElse rel = TextImageRelation.TextBeforeImage
        Dim imgFirst = rel = TextImageRelation.ImageAboveText OrElse rel = TextImageRelation.ImageBeforeText
        ' For example, ImageAboveText with a 16x16 image and 40x13 text gives a 40x29 block.
        Dim blk = AlignRect(ClientRectangle, New Size(If(horz, isz.Width + tsz.Width, Math.Max(isz.Width, tsz.Width)),
                                                      If(vert, isz.Height + tsz.Height, Math.Max(isz.Height, tsz.Height))), Align)
        ' Both parts start centred in the block on both axes, and only the stacking axis is
        ' overwritten. In the example above, ir.Y = blk.Y and tr.Y = blk.Y + 16, while the image
        ' keeps its centred x offset of 12.
        Dim ir = AlignRect(blk, isz, ContentAlignment.MiddleCenter), tr = AlignRect(blk, tsz, ContentAlignment.MiddleCenter)
        If vert Then
            ir.Y = blk.Y + If(imgFirst, 0, tsz.Height) : tr.Y = blk.Y + If(imgFirst, isz.Height, 0)
        ElseIf horz Then
            ir.X = blk.X + If(imgFirst, 0, tsz.Width) : tr.X = blk.X + If(imgFirst, isz.Width, 0)
        End If
        If img IsNot Nothing Then g.DrawImage(img, ir)
        If tsz <> Size.Empty Then
            Using b As New SolidBrush(fore)
                g.DrawString(Text, Font, b, tr.Location)
            End Using
        End If
        ' The base call raises Paint, so handlers draw over the button.
        MyBase.OnPaint(e)
    End Sub
End Class
