' Draws a borderless window's own chrome: tiled background, border, icon, title text and caption
' buttons for close, maximize and minimize, which the window then handles itself. InitBackImg
' builds the background bitmap on every resize. OnPaintBackground paints that bitmap and then
' calls DrawSYSButton. The mouse handlers share MoveBT, ClickBT and ClickP, so hover, press and
' release drive the highlights and the window-state changes. WndProc answers non-client hit tests
' so the edges can be dragged to resize.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Class MetelForm
    ''' <summary>
    ''' 系统按钮类型
    ''' </summary>
    Private Enum ButtonType
        None = 0
        Min = 1
        Max = 2
        Close = 3
    End Enum
    ''' <summary>
    ''' 标题栏高度
    ''' </summary>
    Public ReadOnly Property TitleHeight() As Integer
        Get
            ' Comes straight from TitleR, which also bounds the area used for drag-to-move and
            ' double-click maximize.
            Return Me.TitleR.Height
        End Get
    End Property
    Private _BackImage As Bitmap
    ''' <summary>
    ''' 背景图片
    ''' </summary>
    Public Property BackImage() As Bitmap
        Get
            Return _BackImage
        End Get
        Set(ByVal value As Bitmap)
            ' The assigned bitmap is only kept until the next resize, when InitBackImg replaces
            ' and disposes it.
            _BackImage = value
            Me.Invalidate()
        End Set
    End Property
    Private _CloseBox As Boolean
    Private _IsDrawTitleStr As Boolean

    Private _formcolor As Color
    Private _ColorAngle As Single
    Private _TitleFont As Font
    ''' <summary>
    ''' 标题字体
    ''' </summary>
    Public Property TitleFont() As Font
        Get
            Return _TitleFont
        End Get
        Set(ByVal value As Font)

            _TitleFont = value
            Me.Invalidate()
        End Set
    End Property


    Private _CanResize As Boolean
    ''' <summary>
    ''' 是否能拖动窗口大小
    ''' </summary>
    Public Property CanReSize() As Boolean
        Get
            Return _CanResize
        End Get
        Set(ByVal value As Boolean)
            ' Only read by WndProc; changing it needs no repaint, so there is no Invalidate here.
            _CanResize = value
        End Set
    End Property
    ''' <summary>
    ''' 是否显示关闭按钮默认false
    ''' </summary>
    Public Property CloseBox() As Boolean
        Get
            Return _CloseBox
        End Get
        Set(ByVal value As Boolean)
            _CloseBox = value
            Me.Invalidate()
        End Set
    End Property
    <Category("QFSkinDll"), Description("是否显示标题文字"), DefaultValue(True)> _
    Public Property IsDrawTitleStr() As Boolean
        Get
            Return _IsDrawTitleStr
        End Get
        Set(ByVal value As Boolean)
            _IsDrawTitleStr = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        Me.Invalidate()
    End Sub

    Private CloseR As Rectangle   '关闭按钮位置

    Private MaxR As Rectangle	   '最大化按钮位置

    Private MinR As Rectangle	   '最小化按钮位置

    Private TitleR As Rectangle   '标题栏位置

    Private MoveBT As ButtonType	'鼠标经过了哪个按钮

    Private ClickBT As ButtonType  '鼠标点击了哪个按钮

    ''' <summary>
    ''' 绘制按钮
    ''' </summary>
    Private Sub DrawSYSButton(ByRef g As Graphics)

        Dim k As Color = Color.FromArgb(125, 125, 125)
        ' With CloseBox off, no caption buttons are drawn at all, not even minimize or maximize.
        If _CloseBox = False Then
            Return
        End If
        Using pk As New Pen(k), pk3 As New Pen(k, 3), bw As New SolidBrush(Color.White), bk As New SolidBrush(k)
            g.DrawRectangle(pk, Me.CloseR)

            ' MinR.X is recomputed on every paint so minimize sits directly left of its neighbour.
            ' For example, with no maximize box, CloseR.Left = 370 and MinR.Width = 30 give MinR.X
            ' = 340.
            If Me.MaximizeBox = True Then
                Me.MinR.X = Me.MaxR.Left - Me.MinR.Width
            Else
                Me.MinR.X = Me.CloseR.Left - Me.MinR.Width
            End If

            If MaximizeBox = True Then
                g.DrawRectangle(pk, Me.MaxR)
            End If
            If MinimizeBox = True Then
                g.DrawRectangle(pk, Me.MinR)
            End If

            ' Hover is shown as a white fill inset 1 px inside the button outline.
            Select Case Me.MoveBT
                Case ButtonType.Min
                    If MinimizeBox = True Then
                        g.FillRectangle(bw, New Rectangle(Me.MinR.X + 1, Me.MinR.Y + 1, Me.MinR.Width - 2, Me.MinR.Height - 2))
                    End If
                Case ButtonType.Max
                    If MaximizeBox Then
                        g.FillRectangle(bw, New Rectangle(Me.MaxR.X + 1, Me.MaxR.Y + 1, Me.MaxR.Width - 2, Me.MaxR.Height - 2))
                    End If
                    Exit Select
                Case ButtonType.Close
                    g.FillRectangle(bw, New Rectangle(Me.CloseR.X + 1, Me.CloseR.Y + 1, Me.CloseR.Width - 2, Me.CloseR.Height - 2))
                    Exit Select
            End Select

            ' Blends ForeColor 70% toward white for the pressed fill. Black (0,0,0) gives
            ' CInt(178.5) = 178 per channel, so the fill is (178,178,178).
            Dim Lig As Color = Color.FromArgb(CInt((255 - Me.ForeColor.R) * 0.7 + Me.ForeColor.R), CInt((255 - Me.ForeColor.G) * 0.7 + Me.ForeColor.G), CInt((255 - Me.ForeColor.B) * 0.7 + Me.ForeColor.B))
            Using bl As New SolidBrush(Lig)
                Select Case Me.ClickBT
                    Case ButtonType.Min
                        If MinimizeBox = True Then
                            g.FillRectangle(bl, New Rectangle(Me.MinR.X + 1, Me.MinR.Y + 1, Me.MinR.Width - 2, Me.MinR.Height - 2))
                        End If
                    Case ButtonType.Max
                        If MaximizeBox Then
                            g.FillRectangle(bl, New Rectangle(Me.MaxR.X + 1, Me.MaxR.Y + 1, Me.MaxR.Width - 2, Me.MaxR.Height - 2))
                        End If

                    Case ButtonType.Close
                        g.FillRectangle(bl, New Rectangle(Me.CloseR.X + 1, Me.CloseR.Y + 1, Me.CloseR.Width - 2, Me.CloseR.Height - 2))

                End Select
            End Using
            ' The pressed highlight lasts for one paint only, because clearing ClickBT here means
            ' the next paint shows hover at most.
            Me.ClickBT = ButtonType.None

            ' The glyphs are drawn after the fills so they stay visible: a 3 px bar near the
            ' bottom for minimize, a square outline for maximize, and two diagonals forming an X
            ' for close.
            If MinimizeBox Then
                g.FillRectangle(bk, New Rectangle(Me.MinR.Left + 5, Me.MinR.Bottom - 6, Me.MinR.Width - 10, 3))
            End If
            If MaximizeBox Then
                g.DrawRectangle(pk3, New Rectangle(Me.MaxR.Left + 5, Me.MaxR.Top + 5, Me.MaxR.Width - 10, Me.MaxR.Height - 10))
            End If
            g.DrawLine(pk3, Me.CloseR.Left + 5, Me.CloseR.Top + 5, Me.CloseR.Right - 5, Me.CloseR.Bottom - 5)
            g.DrawLine(pk3, Me.CloseR.Right - 5, Me.CloseR.Top + 5, Me.CloseR.Left + 5, Me.CloseR.Bottom - 5)
        End Using

    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' Checks run in a fixed order of close, maximize, minimize, then title bar. Maximize and
        ' minimize only count when their box is enabled. Invalidate is called only when the
        ' hovered button changes, which avoids a repaint on every mouse move.
        If Me.CloseR.Contains(e.X, e.Y) Then
            If Me.MoveBT <> ButtonType.Close Then
                Me.MoveBT = ButtonType.Close
                Me.Invalidate()
            End If

        ElseIf (Me.MaxR.Contains(e.X, e.Y) And Me.MaximizeBox = True) Then
            If Me.MoveBT <> ButtonType.Max Then
                Me.MoveBT = ButtonType.Max
                Me.Invalidate()
            End If

        ElseIf (Me.MinR.Contains(e.X, e.Y) And Me.MinimizeBox = True) Then
            If Me.MoveBT <> ButtonType.Min Then
                Me.MoveBT = ButtonType.Min
                Me.Invalidate()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left AndAlso Me.TitleR.Contains(e.X, e.Y) Then
            ' The title-bar drag is handed to the system by releasing mouse capture and sending a
            ' WM_SYSCOMMAND (&H112) to the window. A maximized window is not dragged.
            If Me.WindowState <> FormWindowState.Maximized Then
                Win32.ReleaseCapture()
                Win32.SendMessage(MyBase.Handle, &H112, 61449, 0)
            End If

        Else
            If Me.MoveBT <> ButtonType.None Then
                Me.MoveBT = ButtonType.None
                Me.Invalidate()
            End If
        End If
    End Sub

    Public Sub DrawSelectSYSButton(ByRef g As Graphics, ByVal rect As Rectangle)

        ' Builds a quad inset 2 px at the sides and bottom and 4 px at the top. The gradient runs
        ' from white at the rect's centre to ForeColor at the edges.
        Dim paths As PointF() = New PointF(3) {}
        paths(0) = New PointF(rect.X + 2, rect.Y + 4)
        paths(1) = New PointF(rect.Right - 2, rect.Y + 4)
        paths(2) = New PointF(rect.Right - 2, rect.Bottom - 2)
        paths(3) = New PointF(rect.X + 2, rect.Bottom - 2)
        Dim pb As New System.Drawing.Drawing2D.PathGradientBrush(paths)
        pb.CenterPoint = New Point(rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2)
        pb.CenterColor = Color.White
        pb.SurroundColors = New Color() {ForeColor}
        pb.Blend.Positions = New Single() {0.5F, 1.0F, 2.0F}
        pb.Blend.Factors = New Single() {0.5F, 1.0F, 2.0F, 3.0F}
        g.FillRectangle(pb, New Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2))
        pb.Dispose()
    End Sub
    ''' <summary>
    ''' Position of the last left-button press, used by OnMouseUp to tell a click from a drag.
    ''' </summary>
    Dim ClickP As Point

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Uses the Manhattan distance from the press point. A press at (10,10) and release at
        ' (13,12) gives 3+2 = 5, which is more than 4, so the release counts as a drag and no
        ' button acts.
        If Math.Abs(Me.ClickP.X - e.X) + Math.Abs(Me.ClickP.Y - e.Y) > 4 Then
            Me.ClickBT = ButtonType.None '拖动窗体的时候防止抬起时激发点击事件
            Me.Invalidate()
            Return
        End If

        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Return
        End If
        ' The action happens on release, over whichever button the pointer is then on. The press
        ' location does not have to match it.
        If Me.CloseR.Contains(e.X, e.Y) Then
            Me.Close()
        ElseIf (Me.MaxR.Contains(e.X, e.Y) And Me.MaximizeBox = True) Then
            ' Only Normal and Maximized toggle, so a release over maximize while Minimized does
            ' nothing.
            If Me.WindowState = FormWindowState.Normal Then
                Me.WindowState = FormWindowState.Maximized

            ElseIf Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal

            End If
        ElseIf (Me.MinR.Contains(e.X, e.Y) And Me.MinimizeBox = True) Then
            Me.WindowState = FormWindowState.Minimized
        End If

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' ClickP is recorded before MyBase.OnMouseDown runs, so it is set before any handler
            ' attached to the MouseDown event sees the press.
            Me.ClickP = e.Location
            If Me.CloseR.Contains(e.X, e.Y) Then
                If Me.ClickBT <> ButtonType.Close Then
                    Me.ClickBT = ButtonType.Close
                    Me.Invalidate()
                End If

            ElseIf (Me.MaximizeBox And Me.MaxR.Contains(e.X, e.Y)) Then
                If Me.ClickBT <> ButtonType.Max Then
                    Me.ClickBT = ButtonType.Max
                    Me.Invalidate()
                End If

            ElseIf (Me.MinimizeBox And Me.MinR.Contains(e.X, e.Y)) Then
                If Me.ClickBT <> ButtonType.Min Then
                    Me.ClickBT = ButtonType.Min
                    Me.Invalidate()
                End If

            Else
                If Me.ClickBT <> ButtonType.None Then
                    Me.ClickBT = ButtonType.None
                    Me.Invalidate()
                End If
            End If
        End If

        MyBase.OnMouseDown(e)

    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If Me.TitleR.Contains(e.X, e.Y) Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Only Normal and Maximized swap. A Minimized window is left unchanged.
                If Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                ElseIf Me.WindowState = FormWindowState.Normal Then
                    Me.WindowState = FormWindowState.Maximized
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' 伸缩改变窗体大小
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If Me.CanReSize Then
            Dim x As Integer, y As Integer
            Select Case m.Msg
                ' &H84 is WM_NCHITTEST. The base handler runs first so that m.Result holds the
                ' default answer whenever no edge matches.
                Case &H84
                    MyBase.WndProc(m)
                    ' The shifts sign-extend the low and high 16-bit words of LParam into screen x
                    ' and y. For example, LParam &H00C80064 gives x = 100 and y = 200.
                    x = CInt((m.LParam.ToInt64 << 48) >> 48)
                    y = CInt((m.LParam.ToInt64 << 32) >> 48)

                    ' Checks run corner first, then right, bottom, left and top, and the first
                    ' match wins. Returns are HTBOTTOMRIGHT (&H11), HTRIGHT (11), HTBOTTOM (15),
                    ' HTLEFT (10) and HTTOP (12). With Left = 100 and Width = 400, the corner
                    ' needs x ≥ 494 and the right edge needs x ≥ 498. A point at the top-left
                    ' reports left.
                    If (x >= Me.Left + Me.Width - 6) And (y >= Me.Top + Me.Height - 6) Then
                        m.Result = CType(&H11, System.IntPtr)
                        Return
                    End If

                    If x >= Me.Left + Me.Width - 2 Then
                        m.Result = CType(11, System.IntPtr)
                        Return
                    End If
                    If y >= Me.Top + Me.Height - 2 Then
                        m.Result = CType(15, System.IntPtr)
                        Return
                    End If

                    If x <= Me.Left + 2 Then
                        m.Result = CType(10, System.IntPtr)
                        Return
                    End If
                    If y <= Me.Top + 2 Then
                        m.Result = CType(12, System.IntPtr)
                        Return
                    End If

            End Select
        End If

        MyBase.WndProc(m)

    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)

        ' Without a background bitmap, only the base background is painted, with no buttons, icon
        ' or title.
        If _BackImage Is Nothing Then
            Return
        End If
        With e.Graphics
            .DrawImage(_BackImage, Point.Empty)

            ' Buttons are painted over the background image, so they must come after DrawImage.
            Me.DrawSYSButton(e.Graphics)

            If Me.ShowIcon Then

                ' The icon takes a fixed 24×24 box at (3,3), which is why the title starts at x 30
                ' when an icon is shown and at x 5 otherwise.
                e.Graphics.DrawIcon(Me.Icon, New Rectangle(3, 3, 24, 24))
                If _IsDrawTitleStr Then
                    If Me.Text <> "" Then
                        ' TitleFont must be set before a non-empty title is drawn, because
                        ' DrawString does not accept a null font.
                        e.Graphics.DrawString(Me.Text, _TitleFont, Brushes.Black, 30, 8)
                    End If
                End If
            Else
                If _IsDrawTitleStr Then
                    If Me.Text <> "" Then
                        e.Graphics.DrawString(Me.Text, _TitleFont, Brushes.Black, 5, 8)
                    End If
                End If
            End If
        End With

    End Sub



    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' The background is rebuilt at the new size before the repaint is requested. Invalidate is
        ' only called once the window has been created.
        Call Me.InitBackImg()
        If Me.Created Then
            Me.Invalidate()
        End If
    End Sub

    Public Sub InitBackImg()
        Dim oldImg As Bitmap = Me._BackImage
        ' The form's Width and Height must be positive here, since Bitmap rejects a zero size. The
        ' old bitmap is disposed only after the new one exists, so _BackImage never refers to a
        ' disposed image.
        Me._BackImage = New Bitmap(Me.Width, Me.Height)
        If oldImg IsNot Nothing Then oldImg.Dispose()
        Using g As Graphics = Graphics.FromImage(Me._BackImage)
            Using img As Bitmap = My.Resources.bg1, bsh As New TextureBrush(img)
                ' The bg1 resource is tiled across the whole form by the TextureBrush, rather than
                ' stretched.
                g.FillRectangle(bsh, New Rectangle(0, 0, Me.Width, Me.Height))
            End Using

            Using pb As New Pen(Color.FromArgb(129, 129, 129))
                ' Width - 1 and Height - 1 are used because DrawRectangle covers its right and
                ' bottom edges, which keeps the grey 1 px border inside the bitmap.
                g.DrawRectangle(pb, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            End Using
            Using ph As New Pen(Color.FromArgb(191, 191, 191))
                ' Draws a lighter line along y = 1, just inside the top border, from x 1 to Width
                ' - 2.
                g.DrawLine(ph, 1, 1, Me.Width - 2, 1)
            End Using
        End Using
    End Sub
End Class
