' Paints the whole window itself. Each paint draws the background (a scaled image or a colour
' gradient), the border, the caption buttons, the icon and the title into one cached bitmap, then
' copies that bitmap to the screen. The mouse handlers record which caption button is hovered
' (MoveBT) and which is pressed (ClickBT), then invalidate that area. DrawSYSButton reads both
' states on the next paint. A press takes effect on mouse-up only if the pointer stayed within 4
' pixels of where it went down. Dragging the title band hands the move to Windows, and WndProc
' reports resize edges while CanReSize is on.
Imports System.Drawing.Drawing2D


Public Class BaseForm
    ''' <summary>
    ''' c1 and c2 are the two end colours of the default background gradient; c1 is recomputed only
    ''' inside the FormColor setter.
    ''' </summary>
    Private c1, c2 As Color
    Private _formcolor As Color
    Private _ColorAngle As Single
    Private _TitleHeight As Integer
    Private _BackImage As Bitmap
    Private _IsRound As Boolean
    ''' <summary>
    ''' Off-screen canvas reused across paints and reallocated only when the form size changes; it
    ''' is separate from the user-supplied _BackImage.
    ''' </summary>
    Private backimg As Bitmap

    ''' <summary>
    ''' Hit-test rectangles in client coordinates, shared by the painting code and the mouse
    ''' handlers; MinR.X is repositioned on every paint.
    ''' </summary>
    Private TitleR, CloseR, MaxR, MinR As Rectangle
    Private Enum ButtonType
        None = 0
        Min = 1
        Max = 2
        Close = 3
    End Enum
    ''' <summary>
    ''' MoveBT is the button under the pointer, used for the hover highlight; ClickBT is the button
    ''' pressed, which shows the pressed highlight for a single paint.
    ''' </summary>
    Private MoveBT, ClickBT As ButtonType

    Public Property FormColor() As Color
        Get
            Return (_formcolor)
        End Get
        Set(ByVal value As Color)
            _formcolor = value
            ' Moves each channel 80% of the way toward white to get the light gradient start, e.g.
            ' R=100 gives 155*0.8+100 = 224, and R=0 gives 204.
            c1 = Color.FromArgb((255 - FormColor.R) * 0.8 + FormColor.R,
                                (255 - FormColor.G) * 0.8 + FormColor.G,
                                (255 - FormColor.B) * 0.8 + FormColor.B)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Height of the translucent title band drawn over the default gradient.
    ''' </summary>
    Public ReadOnly Property TitleHeight() As Integer
        Get
            Return _TitleHeight
        End Get

    End Property

    Public Property BackImage() As Bitmap
        Get
            Return _BackImage
        End Get
        Set(ByVal value As Bitmap)
            _BackImage = value
            Invalidate()
        End Set
    End Property

    Private _CanResize As Boolean

    ''' <summary>
    ''' Only read by WndProc, so no repaint is needed when it changes; when it is False every
    ''' message goes straight to the base class.
    ''' </summary>
    Public Property CanReSize() As Boolean
        Get
            Return _CanResize
        End Get
        Set(ByVal value As Boolean)
            _CanResize = value
        End Set

    End Property

    Private _roundRadius As Integer
    Private _Gradients As Boolean

    ''' <summary>
    ''' "渐变"状态
    ''' </summary>
    Public Property GradientsBackground() As Boolean
        Get
            Return _Gradients
        End Get
        Set(ByVal value As Boolean)
            _Gradients = value
            Invalidate()
        End Set
    End Property

    Public Property IsRound() As Boolean
        Get
            Return _IsRound
        End Get
        Set(ByVal value As Boolean)
            _IsRound = value
            Invalidate()
        End Set
    End Property

    Public Property [RoundRadius]() As Integer
        Get
            Return _roundRadius
        End Get
        Set(ByVal value As Integer)
            _roundRadius = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The radius argument is used as the width and height of each corner arc's bounding box, so
    ''' the visible corner radius is half of it. The four arcs run clockwise from the top-left, and
    ''' CloseFigure adds the straight edges between them.
    ''' </summary>
    Private Function GetRoundedRectPath([rect] As Rectangle, [radius] As Integer) As GraphicsPath
        Dim d As Integer = [radius]
        Dim arc As Rectangle = New Rectangle([rect].Location, New Size(d, d))
        Dim path As GraphicsPath = New GraphicsPath()

        path.AddArc(arc, 180, 90)
        ' Each following step moves the same arc box to the next corner: top-right, then
        ' bottom-right, then bottom-left.
        arc.X = [rect].Right - d
        path.AddArc(arc, 270, 90)
        arc.Y = [rect].Bottom - d
        path.AddArc(arc, 0, 90)
        arc.X = [rect].Left
        path.AddArc(arc, 90, 90)

        path.CloseFigure()
        Return path
    End Function

    Private Sub DrawBackground(ByVal graphic As Graphics)
        ' A zero-size form would make new Bitmap throw, so painting is skipped.
        If Me.Width <= 0 Then Return
        If Me.Height <= 0 Then Return
        ' 保证背景是最大化时全屏
        If (backimg Is Nothing OrElse backimg.Width <> Me.Width OrElse backimg.Height <> Me.Height) Then backimg = New Bitmap(Me.Width, Me.Height)
        Dim g As Graphics = Graphics.FromImage(backimg)
        ' The bitmap is kept from paint to paint: cleared first, so the translucent layers below don't stack up.
        g.Clear(Color.Transparent)
        g.SmoothingMode = SmoothingMode.HighSpeed

        If _BackImage IsNot Nothing Then

            ' 将源图片放大适应窗口大小 ，如果图片不是一个正方形的话，可能会产生变形，所以这里只能允许图片局部显示
            Dim f1 As Single = CSng(Me.Width / _BackImage.Width)
            Dim f2 As Single = CSng(Me.Height / _BackImage.Height)
            Dim r1 As Rectangle
            If f1 > f2 Then
                r1 = New Rectangle(0, 0, CInt(_BackImage.Width * f1), CInt(_BackImage.Height * f1))
            Else
                r1 = New Rectangle(0, 0, CInt(_BackImage.Width * f2), CInt(_BackImage.Height * f2))
            End If
            ' The source rectangle stops one pixel short of the image's right and bottom edges.
            g.DrawImage(_BackImage, r1, New Rectangle(0, 0, _BackImage.Width - 1, _BackImage.Height - 1), GraphicsUnit.Pixel)

            If _Gradients Then
                Dim r As New Rectangle(0, 0, Me.Width, Me.Height)
                ' The brush's start and end colours are placeholders; InterpolationColors below
                ' replaces them.
                Using b As New LinearGradientBrush(r, Color.Transparent, Color.Transparent, LinearGradientMode.Vertical)
                    Dim col(5) As Color
                    col(0) = Color.FromArgb(0, 255, 255, 255)
                    col(1) = Color.FromArgb(0, 255, 255, 255)
                    col(2) = Color.FromArgb(180, 255, 255, 255)
                    col(3) = Color.FromArgb(180, 255, 255, 255)
                    col(4) = Color.FromArgb(0, 255, 255, 255)
                    col(5) = Color.FromArgb(0, 255, 255, 255)

                    Dim cb As New ColorBlend()
                    ' Vertical white veil: clear for the top 5%, ramping to alpha 180 by 20%, held
                    ' to 80%, then fading back to clear by 95% of the height.
                    cb.Positions = {0, 0.05, 0.2, 0.8, 0.95, 1}
                    cb.Colors = col
                    b.InterpolationColors = cb
                    g.FillRectangle(b, r)
                End Using
            End If

        Else
            ' 没有背景图，用缺省颜色
            Dim r As New Rectangle(0, 0, Me.Width, Me.Height)
            ' The gradient goes from c1 to c2 at _ColorAngle degrees over the full client area.
            Dim b As New LinearGradientBrush(r, c1, c2, _ColorAngle)
            g.FillRectangle(b, r)
            b.Dispose()
            Dim rt As Rectangle = New Rectangle(0, 0, Me.Width, _TitleHeight)
            Using tb As New SolidBrush(Color.FromArgb(150, 255, 255, 255))
                g.FillRectangle(tb, rt)
            End Using
        End If

        Dim cp As Pen = New Pen(FormColor, 1)
        If _IsRound = False Then
            ' Width-1 and Height-1 keep the 1-pixel border's right and bottom edges inside the
            ' bitmap.
            Dim r = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
            g.DrawRectangle(cp, r)
        Else
            Dim r = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
            ' The same radius is used for SetFormRoundRectRgn, so the drawn outline roughly
            ' follows the clipped window shape.
            Dim rp As GraphicsPath = GetRoundedRectPath(r, _roundRadius)
            g.DrawPath(cp, rp)
            rp.Dispose()
        End If

        cp.Dispose()

        ' Buttons are drawn after the background and border so their highlights sit on top of
        ' them.
        DrawSYSButton(g)
        '根据上面的设置，绘制到画布backimg上面

        g.DrawIcon(Icon, New Rectangle(4, 3, 24, 24))
        Using tf As New Font(Me.Font.Name, 11, FontStyle.Bold), tbr As New SolidBrush(FormColor)
            ' The title starts at x=30, just right of the 24-pixel icon placed at x=4.
            g.DrawString(Text, tf, tbr, 30, 8)
        End Using
        g.Dispose()

        ' 最后将准备好的画布贴到窗体表面上
        graphic.DrawImage(backimg, 0, 0)
    End Sub

    ''' <summary>
    ''' The base handler runs first, then the cached bitmap is blitted over the entire client area.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        DrawBackground(e.Graphics)
    End Sub

    Public Sub SetWindowRegion()
        Dim FormPath As GraphicsPath
        ' The +1 on each size makes the region include the last pixel column and row.
        Dim rect As Rectangle = New Rectangle(0, 0, Width + 1, Height + 1)
        FormPath = GetRoundedRectPath(rect, _roundRadius)
        Me.Region = New Region(FormPath)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        ' The caption is painted into the background, so a text change needs a repaint.
        Invalidate()
    End Sub

    Private Sub DrawSYSButton(ByRef g As Graphics)
        ' The minimise box sits directly left of the maximise box, or directly left of the close
        ' box when maximising is disabled.
        If Me.MaximizeBox Then
            MinR.X = MaxR.Left - MinR.Width
        Else
            MinR.X = CloseR.Left - MinR.Width
        End If
        Dim br1 As Pen = New Pen(FormColor)
        ' Outlines are square or rounded to match IsRound. The button corner size is fixed at 5
        ' and is independent of RoundRadius.
        If Not Me.IsRound Then
            g.DrawRectangle(br1, CloseR)
            If Me.MaximizeBox Then g.DrawRectangle(br1, MaxR)
            If Me.MinimizeBox Then g.DrawRectangle(br1, MinR)
        Else
            Dim RP As GraphicsPath
            RP = GetRoundedRectPath(CloseR, 5)
            g.DrawPath(br1, RP)
            RP.Dispose()
            If Me.MaximizeBox Then
                RP = GetRoundedRectPath(MaxR, 5)
                g.DrawPath(br1, RP)
                RP.Dispose()
            End If
            If Me.MinimizeBox Then
                RP = GetRoundedRectPath(MinR, 5)
                g.DrawPath(br1, RP)
                RP.Dispose()
            End If
        End If
        br1.Dispose()


        Dim LBR As LinearGradientBrush
        ' Hover highlight: a vertical gradient from alpha 250 at y=0 down to alpha 10 at y=30, in
        ' form coordinates, so it lines up with the title strip.
        Select Case MoveBT
            Case ButtonType.Min
                If Me.MinimizeBox Then
                    LBR = New LinearGradientBrush(New Point(0, 0), New Point(0, 30),
                                                  Color.FromArgb(250, FormColor), Color.FromArgb(10, FormColor))
                    If Not Me.IsRound Then
                        g.FillRectangle(LBR, MinR)
                    Else
                        Dim RP As GraphicsPath
                        RP = GetRoundedRectPath(MinR, 5)
                        g.FillPath(LBR, RP)
                        RP.Dispose()
                    End If
                End If
            Case ButtonType.Max
                If Me.MaximizeBox Then
                    LBR = New LinearGradientBrush(New Point(0, 0), New Point(0, 30),
                                                  Color.FromArgb(250, FormColor), Color.FromArgb(10, FormColor))
                    If Not Me.IsRound Then
                        g.FillRectangle(LBR, MaxR)
                    Else
                        Dim RP As GraphicsPath
                        RP = GetRoundedRectPath(MaxR, 5)
                        g.FillPath(LBR, RP)
                        RP.Dispose()
                    End If
                End If
            Case ButtonType.Close
                LBR = New LinearGradientBrush(New Point(0, 0), New Point(0, 30),
                                                  Color.FromArgb(250, FormColor), Color.FromArgb(10, FormColor))
                If Not Me.IsRound Then
                    g.FillRectangle(LBR, CloseR)
                Else
                    Dim RP As GraphicsPath
                    RP = GetRoundedRectPath(CloseR, 5)
                    g.FillPath(LBR, RP)
                    RP.Dispose()
                End If
        End Select
        ' LBR is reset to Nothing so the check after the press block does not dispose the same
        ' brush again when no press case assigns it.
        If LBR IsNot Nothing Then
            LBR.Dispose()
            LBR = Nothing
        End If

        Dim C1 As Color = Color.FromArgb((255 - FormColor.R) * 0.7 + FormColor.R,
                                  (255 - FormColor.G) * 0.7 + FormColor.G,
                                  (255 - FormColor.B) * 0.7 + FormColor.B)
        ' The pressed highlight is drawn after the hover one and starts fully opaque, so a pressed
        ' button looks stronger than a hovered one.
        Select Case ClickBT
            Case ButtonType.Min
                If Me.MinimizeBox Then
                    LBR = New LinearGradientBrush(New Point(0, 0), New Point(0, 30),
                                                  Color.FromArgb(255, FormColor), Color.FromArgb(10, FormColor))
                    If Not Me.IsRound Then
                        g.FillRectangle(LBR, MinR)
                    Else
                        Dim RP As GraphicsPath
                        RP = GetRoundedRectPath(MinR, 5)
                        g.FillPath(LBR, RP)
                        RP.Dispose()
                    End If
                End If
            Case ButtonType.Max
                If Me.MaximizeBox Then
                    LBR = New LinearGradientBrush(New Point(0, 0), New Point(0, 30),
                                                  Color.FromArgb(255, FormColor), Color.FromArgb(10, FormColor))
                    If Not Me.IsRound Then
                        g.FillRectangle(LBR, MaxR)
                    Else
                        Dim RP As GraphicsPath
                        RP = GetRoundedRectPath(MaxR, 5)
                        g.FillPath(LBR, RP)
                        RP.Dispose()
                    End If
                End If
            Case ButtonType.Close
                LBR = New LinearGradientBrush(New Point(0, 0), New Point(0, 30),
                                                  Color.FromArgb(255, FormColor), Color.FromArgb(10, FormColor))
                If Not Me.IsRound Then
                    g.FillRectangle(LBR, CloseR)
                Else
                    Dim RP As GraphicsPath
                    RP = GetRoundedRectPath(CloseR, 5)
                    g.FillPath(LBR, RP)
                    RP.Dispose()
                End If
        End Select
        If LBR IsNot Nothing Then LBR.Dispose()

        ' Clearing ClickBT here means the pressed look lasts for one paint only, unless
        ' OnMouseDown sets it again.
        ClickBT = ButtonType.None


        Dim C2 As Color = FormColor
        ' Glyphs in FormColor: the minimise glyph is a 3-pixel bar 6 pixels above the bottom, the
        ' maximise glyph is a square outline inset 5 pixels, and the close glyph is an X whose
        ' ends sit 5 pixels in from each corner. The close glyph is always drawn.
        Using gb As New SolidBrush(C2), gp As New Pen(C2, 3)
            If Me.MinimizeBox Then g.FillRectangle(gb, New Rectangle(MinR.Left + 5, MinR.Bottom - 6, MinR.Width - 10, 3))
            If Me.MaximizeBox Then g.DrawRectangle(gp, New Rectangle(MaxR.Left + 5, MaxR.Top + 5, MaxR.Width - 10, MaxR.Height - 10))
            g.DrawLine(gp, CloseR.Left + 5, CloseR.Top + 5, CloseR.Right - 5, CloseR.Bottom - 5)
            g.DrawLine(gp, CloseR.Right - 5, CloseR.Top + 5, CloseR.Left + 5, CloseR.Bottom - 5)
        End Using
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' A left-button drag inside the title band but off the buttons, while the form is not
        ' maximised, is handed to Windows. Capture is released and a WM_SYSCOMMAND (&H112) is sent
        ' with &HF009, and the method returns without any hover processing.
        If e.Button = Windows.Forms.MouseButtons.Left _
                                AndAlso Not CloseR.Contains(e.X, e.Y) _
                                AndAlso Not MaxR.Contains(e.X, e.Y) _
                                AndAlso Not MinR.Contains(e.X, e.Y) _
                                AndAlso TitleR.Contains(e.X, e.Y) _
                                AndAlso WindowState <> Windows.Forms.FormWindowState.Maximized Then
            Win32.ReleaseCapture()
            Win32.SendMessage(Handle, &H112, &HF009, 0)
            Return
        End If


        ' 下面开始处理系统按钮事件
        Dim ia1 As Rectangle
        ' Invalidates the union of all three buttons so the button losing the highlight and the
        ' one gaining it both repaint.
        ia1 = New Rectangle
        ia1 = CloseR
        ia1 = Rectangle.Union(MinR, ia1)
        ia1 = Rectangle.Union(MaxR, ia1)
        ' The close box is tested first and needs no flag. The maximise and minimise boxes count
        ' only when their MaximizeBox or MinimizeBox property is on.
        If CloseR.Contains(e.X, e.Y) Then
            If MoveBT <> ButtonType.Close Then
                MoveBT = ButtonType.Close
                Invalidate(ia1)
            End If

        ElseIf MaxR.Contains(e.X, e.Y) And Me.MaximizeBox Then
            If MoveBT <> ButtonType.Max Then
                MoveBT = ButtonType.Max
                Invalidate(ia1)
            End If

        ElseIf MinR.Contains(e.X, e.Y) And Me.MinimizeBox Then
            If MoveBT <> ButtonType.Min Then
                MoveBT = ButtonType.Min
                Invalidate(ia1)
            End If

        Else
            ' The area is invalidated only when the state actually changes, so plain mouse
            ' movement causes no repaints.
            If MoveBT <> ButtonType.None Then
                MoveBT = ButtonType.None
                Invalidate(ia1)
            End If
        End If
    End Sub

    Public Sub DrawSelectSYSButton(ByRef g As Graphics, ByVal rect As Rectangle)
        Dim path As PathGradientBrush
        Dim ff(3) As PointF
        ff(0) = New PointF(rect.X + 2, rect.Y + 4)
        ff(1) = New PointF(rect.Right - 2, rect.Y + 4)
        ff(2) = New PointF(rect.Right - 2, rect.Bottom - 2)
        ff(3) = New PointF(rect.X + 2, rect.Bottom - 2)

        ' The gradient runs from white at the rectangle's centre to FormColor at a quad inset 2
        ' pixels at the sides and bottom and 4 pixels at the top.
        path = New PathGradientBrush(ff)
        path.CenterPoint = New Point(rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2)
        path.CenterColor = Color.White
        path.SurroundColors = {FormColor}
        path.Blend.Positions = {0.5F, 1.0F, 2.0F}
        path.Blend.Factors = {0.5F, 1.0F, 2.0F, 3.0F}
        g.FillRectangle(path, rect)
        path.Dispose()
    End Sub

    Public Sub DrawSelectSYSButtonbak(ByRef g As Graphics, ByVal rect As Rectangle)
        Dim path As PathGradientBrush
        Dim ff(3) As PointF
        ff(0) = New PointF(rect.X + 2, rect.Y + 4)
        ff(1) = New PointF(rect.Right - 2, rect.Y + 4)
        ff(2) = New PointF(rect.Right - 2, rect.Bottom - 2)
        ff(3) = New PointF(rect.X + 2, rect.Bottom - 2)

        path = New PathGradientBrush(ff)
        path.CenterPoint = New Point(rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2)
        path.CenterColor = Color.White
        path.SurroundColors = {FormColor}
        path.Blend.Positions = {0.5F, 1.0F, 2.0F}
        path.Blend.Factors = {0.5F, 1.0F, 2.0F, 3.0F}
        g.FillRectangle(path, rect)
        path.Dispose()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' 窗体阴影
            cp.ClassStyle = cp.ClassStyle Or &H20000
            Return cp
        End Get
    End Property


    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)

        ' Manhattan distance from the press point. Example: down at (100,10) and up at (103,12)
        ' gives 3+2 = 5, which is over 4, so the click is cancelled and the highlight cleared.
        If Math.Abs(ClickP.X - e.X) + Math.Abs(ClickP.Y - e.Y) > 4 Then
            ClickBT = ButtonType.None
            Invalidate()
            Return
        End If

        If e.Button <> MouseButtons.Left Then Return
        ' The action is chosen by where the button is released, not where it was pressed. Close is
        ' tested before maximise and minimise.
        If CloseR.Contains(e.X, e.Y) Then
            Close()
        ElseIf MaxR.Contains(e.X, e.Y) And Me.MaximizeBox Then
            ' Maximise toggles only between Normal and Maximized; any other state is left
            ' unchanged.
            If WindowState = FormWindowState.Normal Then
                WindowState = FormWindowState.Maximized
            ElseIf WindowState = FormWindowState.Maximized Then
                WindowState = FormWindowState.Normal
            End If
        ElseIf MinR.Contains(e.X, e.Y) And Me.MinimizeBox Then
            WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private ClickP As Point
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' Stores the press point for the drag-distance test in OnMouseUp.
            ClickP = e.Location
            If CloseR.Contains(e.X, e.Y) Then
                If ClickBT <> ButtonType.Close Then
                    ClickBT = ButtonType.Close
                    ' Only the pressed button's rectangle is repainted, so DrawSYSButton shows the
                    ' pressed gradient there.
                    Invalidate(CloseR)

                End If
            ElseIf MaximizeBox And MaxR.Contains(e.X, e.Y) Then
                If ClickBT <> ButtonType.Max Then
                    ClickBT = ButtonType.Max
                    Invalidate(MaxR)


                End If
            ElseIf MinimizeBox And MinR.Contains(e.X, e.Y) Then
                If ClickBT <> ButtonType.Min Then
                    ClickBT = ButtonType.Min
                    Invalidate(MinR)
                End If
            Else
                If ClickBT <> ButtonType.None Then
                    ClickBT = ButtonType.None
                    ' Pressing outside every button clears any stale pressed state and repaints
                    ' the whole form.
                    Invalidate()
                End If
            End If
        End If
        ' The base handler runs last, so MouseDown subscribers already see the updated ClickBT.
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        ' Double-clicking the title band toggles maximise, matching the maximise button.
        If TitleR.Contains(e.X, e.Y) AndAlso e.Button = MouseButtons.Left Then
            If WindowState = FormWindowState.Maximized Then
                WindowState = FormWindowState.Normal
            ElseIf WindowState = FormWindowState.Normal Then
                WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim x As Integer
        Dim y As Integer
        If _CanResize Then
            Const WM_NCHITTEST = &H84
            Const WM_ERASEBKGND = &H14
            Const HTBOTTOMRIGHT = 17
            Const HTRIGHT = 11
            Const HTBOTTOM = 15
            Const HTLEFT = 10
            Const HTTOP = 12

            Select Case m.Msg
                Case WM_NCHITTEST


                    ' The base result is computed first and is kept unless one of the edge tests
                    ' below overrides it.
                    MyBase.WndProc(m)
                    ' Sign-extends the low 16 bits of LParam for x and bits 16–31 for y, so
                    ' negative screen coordinates survive. Example: LParam &H00C80190 gives x=400
                    ' and y=200, and a low word of &HFFF6 gives x=-10.
                    x = CInt((m.LParam.ToInt64 << 48) >> 48)
                    y = CInt((m.LParam.ToInt64 << 32) >> 48)
                    ' The screen point is compared with Left and Top, the form's screen position.
                    ' A 6-pixel square at the bottom-right reports the diagonal grip; it is tested
                    ' first so it wins over the 2-pixel right and bottom bands.
                    If x >= Me.Left + Me.Width - 6 And y >= Me.Top + Me.Height - 6 Then
                        m.Result = New IntPtr(HTBOTTOMRIGHT)
                        Exit Sub
                    End If

                    If x >= Me.Left + Me.Width - 2 Then
                        m.Result = New IntPtr(HTRIGHT)
                        Exit Sub
                    End If
                    If y >= Me.Top + Me.Height - 2 Then
                        m.Result = New IntPtr(HTBOTTOM)
                        Exit Sub
                    End If
                    If x <= Me.Left + 2 Then
                        m.Result = New IntPtr(HTLEFT)
                        Exit Sub
                    End If
                    If y <= Me.Top + 2 Then
                        m.Result = New IntPtr(HTTOP)
                        Exit Sub
                    End If

                ' Background erasing is swallowed only when resizing is enabled; the cached bitmap
                ' covers the whole client area on paint anyway.
                Case WM_ERASEBKGND
                    Exit Sub
                Case Else
                    MyBase.WndProc(m)
            End Select
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' The window region is fixed to the size it was made for, so it is rebuilt on every resize
        ' to follow the new width and height.
        If _IsRound Then SetFormRoundRectRgn(Me, _roundRadius)

    End Sub

    Public Sub SetFormRoundRectRgn(ByVal form As Form, ByVal rgnRadius As Integer)
        Dim hRgn As Integer = 0
        ' The region is one pixel larger than the form on each axis so the last row and column
        ' stay visible. The ellipse size is rgnRadius-1.
        hRgn = Win32.CreateRoundRectRgn(0, 0, form.Width + 1, form.Height + 1, rgnRadius - 1, rgnRadius - 1)
        Win32.SetWindowRgn(form.Handle, hRgn, True)
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub

    Private Sub BaseForm_Load(sender As Object, e As EventArgs)
        Dim style As Integer
        ' 注意到我们并没有去直接设置属性，而是获取已有的值，修改相应的位，然后放回。
        ' 这样做的目的是保证原来的值不被破坏。
        style = Win32.GetWindowLong(Me.Handle, -16)
        Win32.SetWindowLong(Me.Handle, -16,
            style Or &H10000 Or &H20000 Or &H112 Or &H80000)
    End Sub

End Class
