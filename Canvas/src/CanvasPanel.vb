' A temperature-over-time chart control: loaders turn CSV text or DataFile byte buffers into Lines
' of PointF, with X as the sample index and Y in degrees. They set RealRect to the data extent and
' derive the pixel scales Xbei and Ybei from DrawRect. Refresh draws axes, curves and the enabled
' overlays into the DisplayImg bitmap, and the CVS Paint handler only copies that bitmap. The CVS
' mouse handlers work as a press, move and release cycle keyed on MouseOperate and MouseDownP.
' Moves draw previews on clones of DisplayImg, and a left release commits the result and goes back
' to Zoom.
#Region "Imports"

Imports System.Text
Imports Model

#End Region

Partial Public Class CanvasPanel : Inherits CanvasBase
    ''' <summary>
    ''' Holds the newest preview copy of DisplayImg; each preview routine replaces it with a fresh
    ''' clone, so rubber-band drawing never marks the base image that Refresh rebuilds.
    ''' </summary>
    Dim lblimg As Bitmap ''时时显示
    Public BiaoZhuC As Color
    Public tmpBiaozhuStr As String
    ''' <summary>
    ''' Pixel position of the current press; Point.Empty means no press is in progress, which
    ''' MouseMove and MouseUp both test. ReviseLine and DrawResizeWuQuLine move it to the latest
    ''' mouse position, so their drags apply only the change since the previous move.
    ''' </summary>
    Public MouseDownP As Point
    ''' <summary>
    ''' True from a left press until its release; SelectRevisePoint only hit-tests while this is
    ''' False, so a point being dragged is not re-picked under the cursor.
    ''' </summary>
    Public MouseClicked As Boolean
    ''' <summary>
    ''' X is the index into Lines and Y the point index inside that line for the point grabbed in 钳子
    ''' mode; Point.Empty means nothing is grabbed.
    ''' </summary>
    Public TZ_LineIndex As Point ''调整点
    ''' <summary>
    ''' Current mouse tool; PictureBox1_MouseUp sets it back to Zoom after a left release unless a
    ''' 钳子 branch returns first.
    ''' </summary>
    Public MouseOperate As Model.pub.MO
    Public p As Point
    Public p1 As Point
    ''' <summary>
    ''' Scratch extents built by Cale and CaleScale: Top takes the highest Y, Bottom the lowest Y
    ''' and Right the sample count.
    ''' </summary>
    Dim LineRect As New RectF
    ''' <summary>
    ''' CRect.Location captured at each press; MoveImg pans relative to this anchor rather than step
    ''' by step, so rounding does not build up during a long drag.
    ''' </summary>
    Dim tmppf As PointF
    ''' <summary>
    ''' Selection in data units (sample index, degrees) from a 钳子 drag; DrawSelectPoint empties it
    ''' when no visible point falls inside.
    ''' </summary>
    Public SelectRect As RectangleF
    ''' <summary>
    ''' Last mouse position inside DrawRect while VecLine is on; picInfo_Paint reads it to choose
    ''' the sample column it lists.
    ''' </summary>
    Public LocInfo As Point ''每点的信息
    ''' <summary>
    ''' DisplayImg is the off-screen bitmap that every Refresh draws into and that Paint copies to
    ''' CVS; ReSizeCanvas recreates it at the canvas size.
    ''' </summary>
    Public DisplayImg, BackImg As Bitmap
    ''' <summary>
    ''' When True, curves are drawn with DrawCurve (spline through the points) instead of straight
    ''' DrawLines segments.
    ''' </summary>
    Public Smooth As Boolean = False
    ''' <summary>
    ''' Full data extent in data units: X in samples, Y in degrees. CRect is reset to it to show
    ''' everything.
    ''' </summary>
    Public RealRect As Rectangle
    Public CurrTech As Tech
    Public CurrOven As Oven
    ''' <summary>
    ''' Labels stored in data units, so they follow zoom and pan; DrawBiaoZhu(gr) maps them back to
    ''' pixels on each Refresh.
    ''' </summary>
    Public LstLabels As New List(Of LabelInfo)
    ''' <summary>
    ''' Sample ranges added in twopoint mode; their edges can be dragged through
    ''' CheckCanSelectObject and CaleSelectObject.
    ''' </summary>
    Public LstTwoPoint As New List(Of TwoPointInfo)
    Public _DisplayFenXiLine As Boolean '--是否显示分析线，用于显示辅助线的时候，不显示分析线
    ''' <summary>
    ''' Backing field for DisplayBiaoZhu; the Refresh overload reads the field directly.
    ''' </summary>
    Public _DisplayBiaoZhu As Boolean

    Public _DisplayWenQuLine As Boolean
    ''' <summary>
    ''' Object being dragged. A left press in Zoom mode sets it when the cursor is within 4 px of an
    ''' assist line, range edge or data marker.
    ''' </summary>
    Public SelectObj As SelectedObject = Nothing
    ''' <summary>
    ''' DataFile whose Data.Temp byte buffer DelFromRight and DelFromLeft trim in step with Lines.
    ''' </summary>
    Public CurrDataFile As DataFile
    ''' <summary>
    ''' The canvas area outside DrawRect; the single-argument DrawKeDu fills it white before drawing
    ''' scales.
    ''' </summary>
    Dim MyRegion As Region
    Public OM As OpareteModule = OpareteModule.正常
    ''' <summary>
    ''' Font for the text of stored labels, ranges and assist lines.
    ''' </summary>
    Dim _bzFont As Font = SystemFonts.DefaultFont
    ''' <summary>
    ''' Preview copy used by DrawTwoPoint, DrawVecLine and DrawHorizontalLine, kept apart from
    ''' lblimg.
    ''' </summary>
    Dim TmpImg As Bitmap

    ''' <summary>
    ''' Horizontal and vertical guide lines placed with the HorizontalLine and VerticalLine tools,
    ''' stored in data units.
    ''' </summary>
    Public LstAssistLine As New List(Of AssistLine)

#Region "构造函数"
    Dim _displaydataline As Boolean
    Dim _VecLine As Boolean
#Region "Event"
    ''请求计算两点信息
    Public Event CaleTwoPoint(ByVal sender As Object, ByRef two As TwoPointInfo)
    ''提示当前情况
    Public Event CurrInfo(ByVal sender As Object, ByVal value As String)
    ''已经修改过数据
    Public Event LineChanged(ByVal sender As Object, ByVal p2 As Object)
    ''鼠标左键单击信息
    Public Event CanvalMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    ''' <summary>
    ''' Raised after a channel's tick box changes, carrying the line index from the item's Tag.
    ''' </summary>
    Public Event ChannelCheckedChange(ByVal sender As Object, ByVal index As Integer, ByVal value As Boolean)
    Public Event ChannelColorClick(ByVal sender As Object, ByVal e As Channel)
#End Region
    ''' <summary>
    ''' Reads an optional AppDomain data slot; when present it becomes MaxLowTemp, the level below
    ''' which decoded DataFile samples are set to 0. A missing slot or a failed conversion leaves
    ''' the existing value.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            Dim a = AppDomain.CurrentDomain.GetData("Invalid")
            If a IsNot Nothing Then
                MaxLowTemp = a
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs the default constructor first so the designer controls exist before ReSizeCanvas builds
    ''' the bitmap and DrawRect.
    ''' </summary>
    Public Sub New(ByVal sz As Size)
        Me.New
        ReSizeCanvas(sz)
    End Sub

#End Region
    ''' <summary>
    ''' Raised while the data marker is dragged, with the updated DataPostion.
    ''' </summary>
    Public Event DataPostionChanged(ByVal sender As Object, ByVal al As Model.DataPostion)
    ''' <summary>
    ''' Passed ByRef so a handler can fill in the text of a wenben label; PictureBox1_MouseUp stores
    ''' what comes back as the label's Info.
    ''' </summary>
    Public Event InputTextLable(ByVal sender As Object, ByRef info As String)
    ''' <summary>
    ''' Carries the press and release points of a 时间温度 drag, both in data units.
    ''' </summary>
    Public Event TimeWenUp(ByVal sender As Object, ByVal P1 As PointF, ByVal P2 As PointF)
    ''' <summary>
    ''' Carries the press and release points of a 温度 drag, both in data units.
    ''' </summary>
    Public Event TempZoneUp(ByVal sender As Object, ByVal P1 As PointF, ByVal P11 As PointF)
    Public Event ChannelVisibleChange(ByVal sender As Object, ByVal index As Integer, ByVal value As Boolean)
    Public Event ChannelDoubelClick(ByVal sender As Object, ByVal p2 As Object)

#Region "Public Property"

    ''' <summary>
    ''' The setter stores the flag and redraws only when a file is loaded, so toggling before any
    ''' load just records the choice.
    ''' </summary>
    Public Property DisplayBiaoZhu() As Boolean
        Get
            Return _DisplayBiaoZhu
        End Get
        Set(ByVal value As Boolean)
            _DisplayBiaoZhu = value
            If CurrFileInfo.FileName IsNot Nothing Then
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as DisplayBiaoZhu: the flag is stored, and the view redraws only when
    ''' CurrFileInfo.FileName is set.
    ''' </summary>
    Public Property DisplayFenXiLine() As Boolean
        Get
            Return _DisplayFenXiLine
        End Get
        Set(ByVal value As Boolean)
            _DisplayFenXiLine = value
            If CurrFileInfo.FileName IsNot Nothing Then
                Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Turns the oven zone profile drawn by DrawWenQuLine on or off; redraws only when a file is
    ''' loaded.
    ''' </summary>
    Public Property DisplayWenQuLine() As Boolean
        Get
            Return _DisplayWenQuLine
        End Get
        Set(ByVal value As Boolean)
            _DisplayWenQuLine = value
            If CurrFileInfo.FileName IsNot Nothing Then
                Refresh()
            End If
        End Set
    End Property
    ''显示网格
    Public Property DisplayGridLine As Boolean = True
    ''网格颜色
    Public Property GridLineColor As Color = Color.Silver
    ''刻度颜色
    Public Property KeDuColor As Color = Color.Black
    ''预测线
    Public Property DisplayYuce As Boolean
    ''' <summary>
    ''' Colour for label arrows and text, range lines, guide previews and the data marker.
    ''' </summary>
    Private Property BiaoZhuColor As Color = Color.Blue
    ''' <summary>
    ''' These four flags filter stored labels by type inside DrawBiaoZhu(gr); each defaults to True.
    ''' </summary>
    Private Property DisplayTextLabel As Boolean = True
    Private Property DisplaySlopeLabel() As Boolean = True
    Private Property DisplayTempLabel() As Boolean = True
    Private Property DisplayTimeLabel() As Boolean = True
    ''' <summary>
    ''' Unlike the other display setters, this one does not redraw; the marker appears or disappears
    ''' on the next Refresh.
    ''' </summary>
    Public Property DisplayDataLine() As Boolean
        Get
            Return _displaydataline
        End Get
        Set(ByVal value As Boolean)
            _displaydataline = value
        End Set
    End Property

    ''' <summary>
    ''' Position of the data marker; CurrDataRow is a sample index, drawn by DrawDataLine and
    ''' dragged through CaleSelectObject.
    ''' </summary>
    Public Property CurrDataP As New DataPostion
    ''' <summary>
    ''' These flags gate both drawing and hit-testing: a hidden guide line or range cannot be picked
    ''' in CheckCanSelectObject.
    ''' </summary>
    Public Property DisplayVerticalLine() As Boolean = True
    Public Property DisplayHorizontalLine() As Boolean = True
    Public Property DisplayTwoPoint() As Boolean = True
#End Region
    ''设置鼠标指针
    Public Overloads Property Cursor() As Cursor
        Get
            ' The getter falls back to the base cursor while CVS does not exist yet; the setter
            ' writes to CVS directly.
            If Me.CVS IsNot Nothing Then
                Return Me.CVS.Cursor
            End If
            Return MyBase.Cursor
        End Get
        Set(ByVal value As Cursor)
            Me.CVS.Cursor = value
        End Set
    End Property
    ''' <summary>
    ''' Turning it on pins picInfo 10 px inside the top-right corner of CVS and brings it to the
    ''' front; MouseMove then keeps its readout current.
    ''' </summary>
    Public Property VecLine() As Boolean
        Get
            Return _VecLine
        End Get
        Set(ByVal value As Boolean)
            _VecLine = value
            If value Then
                Me.picInfo.Location = New Point(Me.CVS.Right - Me.picInfo.Width - 10, 0)
                Me.picInfo.Visible = True
                Me.picInfo.BringToFront()
            Else
                Me.picInfo.Visible = False
            End If
        End Set
    End Property

#Region "公共函数"

    ''' <summary>
    ''' 获得指定点的实际温度时间
    ''' </summary>
    Public Function GetPointShiJiValue(ByVal p As Point) As PointF
        ' Converts a canvas pixel to data units. With DrawRect at (50,20) and 400 high, Xbei 2,
        ' Ybei 4 and CRect at (0,0), pixel (150,220) gives X = 100/2 = 50 samples and Y =
        ' (400-200)/4 = 50 degrees; Y is flipped because pixels grow downward.
        Dim pt As New PointF(p.X - DrawRect.Location.X, p.Y - DrawRect.Y)
        pt.X = pt.X / Xbei + CRect.X
        pt.Y = (DrawRect.Height - pt.Y) / Ybei + CRect.Y
        Return pt
    End Function

    ''' <summary>
    ''' Rebuilds the channel list with one item per valid line. Invalid lines are skipped by
    ''' Continue For, so an item's Tag holds the line index, which can differ from its position in
    ''' Channel1.Items.
    ''' </summary>
    Public Sub AddCheckBox(ByVal num As Integer, Optional ByVal dbname() As String = Nothing)
        Channel1.Items.Clear()
        ''放置checkbox
        For i As Integer = 0 To num - 1
            Dim c As New Channel
            c.BackColor = Me.BackColor
            c.Name = "cbx" & i + 1
            c.Text = ""
            ' Titles come from CurrChannel only when OM is 正常; any failure leaves the title empty.
            Try
                If OM = OpareteModule.正常 Then
                    c.Text = CurrChannel(i).Title
                End If
            Catch ex As Exception

            End Try

            ' Lines and CurrChannel are indexed for every i below num, so both must have at least
            ' num entries.
            If Lines(i).Invalid = False Then
                c.BackColor = CurrChannel(i).color
                c.ForeColor = CanvasModule.GetFanColor(c.BackColor)
                c.Checked = True
            Else
                Continue For
            End If
            c.Tag = i
            If Lines(i).Invalid Then
                c.BackColor = Channel1.BackColor
            End If
            Channel1.Items.Add(c)
        Next
        ' The list grows to fit its items but stops 20 px short of the panel; 5 items at a
        ' RowHeight of 20 give 100 px.
        Channel1.Height = Math.Min(Me.Height - 20, Channel1.Items.Count * Channel1.RowHeight)
        Channel1.Invalidate()
    End Sub

    ''' <summary>
    ''' Toggles a label between raised and flat and the line named by its Tag between widths 2.5 and
    ''' 1.
    ''' </summary>
    Private Sub lbl_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lbl As Label = sender
        If lbl.BorderStyle = BorderStyle.Fixed3D Then
            lbl.BorderStyle = BorderStyle.FixedSingle
            Lines(lbl.Tag).PenWidth = 1
        Else
            lbl.BorderStyle = BorderStyle.Fixed3D
            Lines(lbl.Tag).PenWidth = 2.5
        End If
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Shows or hides the line in the item's Tag, then CaleScale refits the axes to the lines still
    ''' visible before the redraw and the notice to listeners.
    ''' </summary>
    Private Sub cbx_CheckedChanged(sender As Object, e As Channel) Handles Channel1.ItemCheckedChanged
        Lines(e.Tag).Display = e.Checked
        ''重新计算比例
        CaleScale()
        Me.Refresh()
        RaiseEvent ChannelCheckedChange(Me, e.Tag, e.Checked)
    End Sub

    ''' <summary>
    ''' Called during a left drag in 钳子 mode. With a point grabbed it moves that point up or down;
    ''' otherwise it previews a dashed selection rectangle from the press point to e2.
    ''' </summary>
    Public Sub ReviseLine(ByVal e As Point, ByVal e2 As Point)
        If Me.TZ_LineIndex <> Point.Empty Then '' 调整线时
            Try
                Me.CVS.Cursor = Cursors.SizeNS
                Dim pt As New PointF(e.X - Me.MouseDownP.X, e.Y - Me.MouseDownP.Y)

                ' The drag becomes degrees rounded to 0.1. Dragging 12 px down at Ybei 4 gives
                ' 3.0, and subtracting it lowers the point by 3 degrees. A change under 0.05
                ' rounds to 0 and returns before MouseDownP moves, so slow drags still add up.
                pt.Y = Math.Round(pt.Y / Ybei, 1)
                If pt.Y = 0 Then Exit Sub
                Lines(TZ_LineIndex.X).Line(TZ_LineIndex.Y).Y -= pt.Y
                Me.CurrFileInfo.LineChanged = True
                MouseDownP = e

                ' Refresh rebuilds DisplayImg, and painting it through CreateGraphics shows the
                ' change at once instead of waiting for the invalidated Paint.
                Refresh()
                Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
            Catch ex As Exception

            End Try

        Else
            lblimg = DisplayImg.Clone
            Dim gg As Graphics = Graphics.FromImage(lblimg)
            Dim pen1 As New Pen(Color.Black)
            pen1.DashStyle = Drawing2D.DashStyle.Dash
            gg.DrawRectangle(pen1, New Rectangle(Math.Min(MouseDownP.X, e2.X), Math.Min(MouseDownP.Y, e2.Y), Math.Abs(MouseDownP.X - e2.X), Math.Abs(MouseDownP.Y - e2.Y)))
            Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
            gg.Dispose()
        End If
    End Sub
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CVS.MouseDown

        ' MouseDownP is stored before the bounds test, so a press above, below or right of
        ' DrawRect still leaves it set for MouseMove and MouseUp. A press left of the plot is not
        ' rejected.
        If Me.CurrFileInfo.FileName Is Nothing Then Exit Sub
        MouseDownP = e.Location

        If e.Y < Me.DrawRect.Top Or e.Y > DrawRect.Bottom Or e.X > DrawRect.Right Then Exit Sub
        ' In Zoom mode a left press near a draggable line selects it, and the handler then
        ' returns, so tmppf and MouseClicked are not updated for that drag.
        If Me.MouseOperate = pub.MO.Zoom Then  ''放大缩小时
            If e.Button = MouseButtons.Left Then

                Dim obj1 As SelectedObject = Nothing
                obj1 = CheckCanSelectObject(e.Location)
                If obj1 IsNot Nothing Then
                    Me.SelectObj = obj1
                End If

            End If
            If Me.SelectObj IsNot Nothing Then ''选择线数据时
                Me.CVS.Cursor = SelectObj.cur
                Exit Sub
            End If

        End If
        ' Pan anchor for MoveImg during a middle-button drag.
        tmppf = CRect.Location
        If e.Button = MouseButtons.Left Then
            Select Case MouseOperate
                Case pub.MO.wenqu, pub.MO.TimeNoTempUp, pub.MO.slope, pub.MO.wenben, pub.MO.VerticalLine
                    ' Label and guide tools pull the start point right to the plot's left edge,
                    ' since the press may land in the left margin.
                    MouseDownP.X = Math.Max(MouseDownP.X, DrawRect.X)
                    ''上下不用限制，但前有要判断是否超边界
                Case pub.MO.HorizontalLine
                    MouseDownP.Y = Math.Max(MouseDownP.Y, DrawRect.Y)
                Case pub.MO.调整区间
                    Me.CVS.Cursor = Cursors.VSplit
                ' Draws the starting dashed vertical of a 时间温度 pick into DisplayImg itself, so it
                ' stays until the next Refresh.
                Case pub.MO.时间温度
                    Dim pen1 As New Pen(Color.Black)
                    pen1.DashStyle = Drawing2D.DashStyle.Dash
                    Dim gg As Graphics = Graphics.FromImage(DisplayImg)
                    gg.DrawLine(pen1, e.X, Me.DrawRect.Top, e.X, Me.DrawRect.Bottom)
                    Me.CVS.Image = DisplayImg
                    gg.Dispose()
                ' Same as 时间温度 but horizontal, marking the starting temperature of a 温度 pick.
                Case pub.MO.温度
                    Dim pen1 As New Pen(Color.Black)
                    pen1.DashStyle = Drawing2D.DashStyle.Dash
                    Dim gg As Graphics = Graphics.FromImage(DisplayImg)
                    gg.DrawLine(pen1, Me.DrawRect.X, e.Y, Me.DrawRect.Right, e.Y)
                    Me.CVS.Image = DisplayImg
                    gg.Dispose()
                Case pub.MO.钳子
                Case pub.MO.Hand
            End Select
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MouseClicked = True
        End If
        RaiseEvent CanvalMouseDown(Me, e)
    End Sub
    ''' <summary>
    ''' Clamps a point into rect, edges included; with rect (50,20,500,400), the point (600,10)
    ''' becomes (550,20).
    ''' </summary>
    Public Function XianZhiMousePoint(ByVal e As Point, ByVal rect As Rectangle) As Point
        XianZhiMousePoint.X = Math.Min(e.X, rect.Right)
        XianZhiMousePoint.X = Math.Max(XianZhiMousePoint.X, rect.Left)
        XianZhiMousePoint.Y = Math.Min(e.Y, rect.Bottom)
        XianZhiMousePoint.Y = Math.Max(XianZhiMousePoint.Y, rect.Top)
    End Function
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CVS.MouseMove
        ' Reports the temperature and clock time under the cursor while it is inside the plot,
        ' then routes by button: middle pans, left drags the selected object or previews the
        ' current tool, and no button gives hover feedback.
        If Me.CurrFileInfo.FileName Is Nothing Then Exit Sub
        If Me.DrawRect.Contains(e.X, e.Y) Then
            RaiseEvent CurrInfo(Me, GetCurrentInfo(New Point(e.X, e.Y)))
        End If
        Dim newEP As Point = XianZhiMousePoint(New Point(e.X, e.Y), DrawRect)
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            MoveImg(e.Location)
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.SelectObj IsNot Nothing Then
                DrawDropSelectLine(e.Location, Me.MouseDownP, Me.CVS)
            Else
                ' An empty MouseDownP means the press was ignored or already released, so there is
                ' nothing to preview.
                If Me.MouseDownP <> Point.Empty Then ''表示鼠标已经按下
                    Select Case Me.MouseOperate
                        Case pub.MO.wenqu, pub.MO.TimeNoTempUp, pub.MO.slope, pub.MO.wenben
                            DrawBiaoZhu(newEP)
                        Case pub.MO.Zoom
                            DrawZoomRect(newEP)
                        Case pub.MO.调整区间
                            DrawResizeWuQuLine(e.Location)
                        Case pub.MO.时间温度
                            DrawWenTimeUpLine(newEP)
                        Case pub.MO.温度
                            DrawWenUpLine(newEP)
                        Case pub.MO.钳子
                            ReviseLine(e.Location, newEP)
                        Case pub.MO.twopoint
                            DrawTwoPoint(newEP, Me.MouseDownP, Me.CVS)
                    End Select
                End If
            End If

        ElseIf e.Button = Windows.Forms.MouseButtons.None Then
            ' Hovering in 钳子 mode highlights the data point under the cursor, ready to be grabbed.
            If Me.MouseOperate = pub.MO.钳子 Then
                SelectRevisePoint(e.Location)
            Else

                If Me.MouseOperate = pub.MO.VerticalLine Then
                    DrawVecLine(newEP, Me.CVS)
                    Exit Sub
                ElseIf Me.MouseOperate = pub.MO.HorizontalLine Then
                    DrawHorizontalLine(newEP, Me.CVS)
                    Exit Sub
                ElseIf Me.MouseOperate = pub.MO.wenqu Then
                ElseIf Me.MouseOperate = pub.MO.wenben Then
                ElseIf Me.MouseOperate = pub.MO.slope Then
                ElseIf Me.MouseOperate = pub.MO.TimeNoTempUp Then
                Else
                    ' In the remaining modes the cursor changes to the selected object's cursor
                    ' when the pointer is over something draggable.
                    SelectObj = Nothing
                    If Me.SelectObj Is Nothing Then
                        Dim obj As SelectedObject = CheckCanSelectObject(e.Location)
                        If obj IsNot Nothing Then
                            Me.CVS.Cursor = obj.cur
                        Else
                            Me.CVS.Cursor = Cursors.Default
                        End If
                    End If
                End If
            End If
        End If
        ' Refreshes the value readout for the hovered column and draws the guide line without its
        ' time text.
        If VecLine AndAlso DrawRect.Contains(e.Location) AndAlso e.Button = Windows.Forms.MouseButtons.None Then
            LocInfo = e.Location
            Me.picInfo.Invalidate()
            DrawVecLine(newEP, Me.CVS, False)
        End If
    End Sub


    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CVS.MouseUp
        Me.CVS.Cursor = Cursors.Default
        Me.CVS.Cursor = Cursors.Default
        ' Without a loaded file the release only resets the cursor.
        If Me.CurrFileInfo.FileName Is Nothing Then Exit Sub

        Dim newEP As Point = XianZhiMousePoint(New Point(e.X, e.Y), DrawRect)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim rect As Rectangle
            MouseClicked = False
            If Not SelectObj Is Nothing Then ''选择线数据时
                Me.CVS.Cursor = Cursors.Default
                CaleSelectObject(SelectObj, e.Location, Me.MouseDownP)
                SelectObj = Nothing

            Else
                If Me.MouseDownP <> New Point(0, 0) Then
                    Select Case Me.MouseOperate
                        Case pub.MO.Zoom
                            ' Zooms only when the drag went right and down; any other drag, a
                            ' plain click included, returns to the full extent in RealRect.
                            If e.X > Me.MouseDownP.X And e.Y > Me.MouseDownP.Y Then
                                rect = FormatRect(Me, Me.MouseDownP, New Point(newEP.X, newEP.Y), False) ''格皙化矩形
                                FormatRectData(rect)
                                Me.Refresh()

                            Else
                                ' The scales are rebuilt from RealRect so the whole data set fills
                                ' DrawRect again.
                                CRect.Location = Point.Empty
                                Xbei = Me.DrawRect.Width / Me.RealRect.Width
                                Ybei = Me.DrawRect.Height / Me.RealRect.Height
                                CRect = RealRect
                                Me.Refresh()
                            End If
                            Me.CVS.Image = DisplayImg
                            Me.MouseDownP = Point.Empty
                        ' Commits a label. The text is rebuilt from the clamped end point in the
                        ' same way as the DrawBiaoZhu preview, so the stored label matches what
                        ' was shown.
                        Case pub.MO.TimeNoTempUp, pub.MO.slope, pub.MO.wenben, pub.MO.wenqu
                            Dim labelstr As String = String.Empty
                            Dim gs As Graphics = Graphics.FromImage(DisplayImg)
                            Dim f As New Font("宋体", 9)
                            tmpBiaozhuStr = MakeBiaoZhuStr(Me, newEP, MouseDownP, MouseOperate)

                            Dim sz As SizeF = gs.MeasureString(tmpBiaozhuStr, f)
                            Dim p1 As Point = New Point
                            ' Keeps the text end inside the plot with room for the text. With
                            ' DrawRect from 50 to 550 and text 60 px wide, X stays between 110 and
                            ' 490; Y gets half the text height of margin.
                            p1.X = Math.Min(newEP.X, Me.DrawRect.Right - sz.Width)
                            p1.X = Math.Max(p1.X, Me.DrawRect.Left + sz.Width)

                            p1.Y = Math.Min(newEP.Y, DrawRect.Bottom - sz.Height \ 2)
                            p1.Y = Math.Max(p1.Y, Me.DrawRect.Top + sz.Height \ 2)
                            ' TimeNoTempUp labels are level, so the end takes the start's Y.
                            If MouseOperate = pub.MO.TimeNoTempUp Then
                                p1.Y = MouseDownP.Y
                            End If
                            tmpBiaozhuStr = MakeBiaoZhuStr(Me, p1, MouseDownP, MouseOperate)

                            If Me.MouseOperate = pub.MO.wenben Then ''文本时显示输入
                                ' The handler's reply fills labelstr, which is kept below as the
                                ' label's Info.
                                RaiseEvent InputTextLable(Me, labelstr)
                                sz = gs.MeasureString(tmpBiaozhuStr, f)
                                gs.DrawString(tmpBiaozhuStr, f, New SolidBrush(Color.Blue), p1.X, p1.Y - sz.Height / 2)
                            End If

                            Dim xxz As New LabelInfo
                            With xxz
                                .Tp = MouseOperate
                                ' Both ends are stored in data units, so the label follows later
                                ' zoom and pan.
                                .P1 = GetPointRealValue(MouseDownP)
                                .p2 = GetPointRealValue(p1)
                                .StringValue = tmpBiaozhuStr
                                .Info = labelstr
                            End With
                            gs.Dispose()

                            ' A label with neither text nor Info is dropped.
                            If xxz.StringValue <> "" Or xxz.Info <> "" Then
                                LstLabels.Add(xxz)
                            End If
                            Me.Refresh()
                            Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(Me.DisplayImg, Point.Empty) : End Using
                            MouseDownP = New Point(0, 0)

                        Case pub.MO.时间温度
                            Dim pen1 As New Pen(Color.Black)
                            pen1.DashStyle = Drawing2D.DashStyle.Dash
                            ' Both picks go to listeners in data units; the dashed end line is
                            ' drawn into DisplayImg.
                            Dim tmpP1 As PointF = GetPointShiJiValue(MouseDownP)
                            Dim tmpP2 As PointF = GetPointShiJiValue(newEP)
                            Dim gg As Graphics = Graphics.FromImage(DisplayImg)
                            gg.DrawLine(pen1, newEP.X, Me.DrawRect.Top, newEP.X, Me.DrawRect.Bottom)
                            Me.CVS.Image = DisplayImg
                            RaiseEvent TimeWenUp(Me, tmpP1, tmpP2)

                        Case pub.MO.温度
                            Dim pen1 As New Pen(Color.Black)
                            pen1.DashStyle = Drawing2D.DashStyle.Dash
                            Dim tmpP1 As PointF = GetPointShiJiValue(MouseDownP)
                            Dim tmpP2 As PointF = GetPointShiJiValue(newEP)
                            Dim gg As Graphics = Graphics.FromImage(DisplayImg)
                            gg.DrawLine(pen1, Me.DrawRect.X, newEP.Y, Me.DrawRect.Right, newEP.Y)
                            Me.CVS.Image = DisplayImg
                            gg.Dispose()
                            RaiseEvent TempZoneUp(Me, tmpP1, tmpP2)
                        ' Releasing after moving a grabbed point ends that adjustment. Releasing
                        ' without one treats the drag as a selection box and marks the points
                        ' inside. Both branches return early, so 钳子 stays the active tool.
                        Case pub.MO.钳子
                            ''调整数据点时
                            If TZ_LineIndex <> Point.Empty Then
                                SelectRect = RectangleF.Empty
                                TZ_LineIndex = Point.Empty
                                Me.Refresh()
                                Me.CVS.Image = DisplayImg
                                Exit Sub
                            Else
                                Me.Refresh()
                                Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
                                Dim v1 As PointF = GetPointShiJiValue(MouseDownP)
                                Dim v2 As PointF = GetPointShiJiValue(New Point(e.X, e.Y))
                                ' Normalises the box whatever the drag direction: corners (10,80)
                                ' and (30,60) give X 10, Y 60, width 20, height 20.
                                SelectRect = New RectangleF(Math.Min(v1.X, v2.X), Math.Min(v1.Y, v2.Y), Math.Abs(v2.X - v1.X), Math.Abs(v1.Y - v2.Y))
                                DrawSelectPoint(SelectRect)
                                Exit Sub
                            End If
                        ' Stores the range as whole sample indices with StartX below EndX, then
                        ' lets the CaleTwoPoint handler fill in the rest through its ByRef
                        ' argument.
                        Case pub.MO.twopoint ''两点
                            Dim g As New TwoPointInfo
                            Dim p1 As PointF = GetPointRealValue(MouseDownP)
                            Dim p2 As PointF = GetPointRealValue(newEP)
                            If p2.X > p1.X Then
                                g.StartX = CInt(p1.X)
                                g.EndX = CInt(p2.X)
                            Else
                                g.StartX = CInt(p2.X)
                                g.EndX = CInt(p1.X)
                            End If
                            LstTwoPoint.Add(g)
                            RaiseEvent CaleTwoPoint(Me, g)
                            Me.Refresh()
                        ' A guide line keeps only PT(0), with Y rounded to whole degrees; the tool
                        ' decides whether X or Y is used.
                        Case pub.MO.HorizontalLine, pub.MO.VerticalLine
                            Dim labelstr As String = String.Empty
                            Dim g As New AssistLine
                            With g
                                .Tp = MouseOperate
                                .PT(0) = GetPointRealValue(MouseDownP, True)
                                .Info = labelstr
                            End With
                            LstAssistLine.Add(g)
                            Me.Refresh()
                            MouseDownP = New Point(0, 0)

                        ' Runs DelFromRight, which keeps only the samples left of the press point;
                        ' Cale rescales before the redraw and the notice to listeners.
                        Case pub.MO.ClearFromLeft
                            DelFromRight()
                            Cale()
                            Me.Refresh()
                            RaiseEvent LineChanged(Me, Nothing)

                        ' Runs DelFromLeft, which drops the samples left of the press point and
                        ' renumbers the rest from 0.
                        Case pub.MO.ClearFromRight ''删除右边的
                            DelFromLeft()
                            Cale()
                            Me.Refresh()
                            RaiseEvent LineChanged(Me, Nothing)

                    End Select
                End If
            End If
            ' Each tool is used once: after a left release the mode returns to Zoom.
            MouseOperate = pub.MO.Zoom
        End If
        MouseDownP = Point.Empty
    End Sub

    Private Sub picInfo_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picInfo.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Moves picInfo by the pointer's change relative to where it was grabbed, so the panel
            ' follows a left drag.
            Dim location As New Point(e.X + sender.Location.X - p1.X, e.Y + sender.Location.Y - p1.Y)
            sender.Location = location
        End If
    End Sub

    Private Sub picInfo_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picInfo.MouseDown
        p1 = e.Location
    End Sub

    Public Function GetCurrentInfo(ByVal e As Point) As String
        ' Builds "temperature℃ HH:mm:ss". Each half sits in its own Try, so a failed conversion
        ' leaves that half empty.
        Dim tmp As String = ""
        Dim t As String = ""
        Try
            ' Degrees come from the height above DrawRect.Bottom, the same mapping as
            ' GetPointShiJiValue.
            Dim dd As Decimal = ((DrawRect.Bottom - e.Y) / Ybei + CRect.Location.Y)
            tmp = Math.Round(dd, 1) & "℃ "
        Catch ex As Exception
        End Try
        Try
            t = CanvasModule.Secend2Time(CInt((e.X - Me.DrawRect.Left) / Xbei + CRect.X) * Val(Me.CurrFileInfo.Interval)) & "s"
            Dim tt As Date = CurrFileInfo.StartTm
            ' Clock time is StartTm plus sample index times Interval. At x 250 with DrawRect.Left
            ' 50, Xbei 2, CRect.X 0 and Interval 0.5, that is sample 100, or 50 seconds in.
            Dim s As Integer = CInt((e.X - Me.DrawRect.Left) / Xbei + CRect.X) * Val(Me.CurrFileInfo.Interval)
            tt = tt.AddSeconds(s)
            t = tt.ToString("HH:mm:ss")
        Catch ex As Exception

        End Try


        Return tmp & t
    End Function

    Public Function DrawSelectPoint(ByVal rect As RectangleF) As Boolean
        ' Marks every visible point inside rect, given in data units, with a small filled square
        ' in DisplayImg. If none is inside, SelectRect is cleared; the return value is always
        ' True.
        Dim AllSelectP As Boolean ''是否全选
        If Me.Lines IsNot Nothing Then
            Dim gg As Graphics = Graphics.FromImage(DisplayImg)
            For i As Integer = 0 To Me.Lines.Count - 1
                If Not Me.Lines(i).Display Then Continue For
                Dim pen1 As Pen = New Pen(Color.DarkGreen, 1)
                pen1.DashStyle = Drawing2D.DashStyle.Dash
                For j As Integer = 0 To Me.Lines(i).Line.Length - 1
                    Dim P1 As PointF = Me.Lines(i).Line(j)
                    If rect.Contains(P1) Then

                        AllSelectP = True
                        ' Data to pixel: subtract CRect, scale, offset by DrawRect, then flip Y.
                        ' Point (60,50) with Xbei 2, Ybei 4 and DrawRect (50,20,500,400) lands at
                        ' X 170 and Y 420-220+20 = 220, which GetPointShiJiValue maps back to 50
                        ' degrees.
                        P1.X = P1.X - Me.CRect.X
                        P1.Y = P1.Y - Me.CRect.Y
                        P1.X = P1.X * Xbei
                        P1.Y = P1.Y * Ybei
                        P1 = New PointF(P1.X + Me.DrawRect.X, P1.Y + Me.DrawRect.Y)
                        P1.Y = DrawRect.Bottom - P1.Y + DrawRect.Y
                        gg.DrawRectangle(pen1, New Rectangle(P1.X - 3, P1.Y - 3, 7, 7))
                        gg.FillRectangle(New SolidBrush(pen1.Color), New Rectangle(P1.X - 2, P1.Y - 2, 5, 5))
                    End If
                Next
            Next
            Try
                Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
                Me.CVS.Image = DisplayImg
                gg.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Not AllSelectP Then
            SelectRect = RectangleF.Empty
        End If
        Return True
    End Function
    ''' <summary>
    ''' Handler for plain CheckBox channel toggles. It refits with CaleRealRect instead of CaleScale
    ''' and passes the Tag as text, which VB converts for the Integer parameter.
    ''' </summary>
    Private Sub cbx_CheckedChanged(sender As Object, e As EventArgs)

        Dim c As CheckBox = sender
        Lines(c.Tag).Display = c.Checked
        ''重新计算比例
        CaleRealRect()
        Me.Refresh()
        RaiseEvent ChannelVisibleChange(Me, c.Tag.ToString, c.Checked)
    End Sub

    Private Sub picInfo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picInfo.Paint
        ' Lists one coloured value per visible line at the LocInfo column, plus the spread. Each
        ' row is 20 px, with 10 px extra; the width is the widest text plus 20.
        Dim lst As List(Of GetInfo) = GetInfos(LocInfo)
        If lst.Count = 0 Then Exit Sub
        Dim szlst(lst.Count - 1) As SizeF
        Dim maxWidth As Integer = 0
        Dim maxHeight As Integer = lst.Count * 20 + 10
        For i As Integer = 0 To lst.Count - 1
            szlst(i) = e.Graphics.MeasureString(lst(i).str, Control.DefaultFont)
            If szlst(i).Width > maxWidth Then
                maxWidth = szlst(i).Width
            End If
        Next
        maxWidth = maxWidth + 20
        For i As Integer = 0 To lst.Count - 1
            ' The panel only ever grows. With 4 entries and a widest text of 70 px it becomes 90
            ' wide and 90 high, and moves back inside CVS if it would overhang.
            If Me.picInfo.Width < maxWidth OrElse Me.picInfo.Height < maxHeight Then
                Me.picInfo.Size = New Size(maxWidth, Math.Min(Me.CVS.Height, maxHeight))
                If Me.picInfo.Right > CVS.Right OrElse Me.picInfo.Bottom > CVS.Bottom Then Me.picInfo.Location = New Point(CVS.Width - 10 - maxWidth, 0)
            End If
            Using b As New SolidBrush(lst(i).color)
                ' Centres each entry in its 20 px row and starts it 10 px from the left.
                e.Graphics.DrawString(lst(i).str, Control.DefaultFont, b, 10, i * 20 + (20 - szlst(i).Height) \ 2 + 1)
            End Using


        Next
    End Sub
    Public Sub DrawWenUpLine(ByVal e2 As Point)

        ' Previews a horizontal dashed line across the plot at the cursor's Y for a 温度 pick.
        lblimg = DisplayImg.Clone
        Using pen1 As New Pen(Color.Black)
            pen1.DashStyle = Drawing2D.DashStyle.Dash
            Using gg As Graphics = Graphics.FromImage(lblimg)
                gg.DrawLine(pen1, Me.DrawRect.X, e2.Y, Me.DrawRect.Right, e2.Y)
                Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using

            End Using
        End Using
    End Sub
    Public Sub DrawWenTimeUpLine(ByVal e2 As Point)
        ' Previews a vertical dashed line through the plot at the cursor's X for a 时间温度 pick.
        lblimg = DisplayImg.Clone
        Using pen1 As New Pen(Color.Black)
            pen1.DashStyle = Drawing2D.DashStyle.Dash
            Using gg As Graphics = Graphics.FromImage(lblimg)
                gg.DrawLine(pen1, e2.X, Me.DrawRect.Top, e2.X, Me.DrawRect.Bottom)
                Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using

            End Using
        End Using
    End Sub
    Public Sub DrawBiaoZhu(ByVal e2 As Point)
        ' Label preview: an arrow from the press point to the clamped end, with text from
        ' CanvasModule.MakeBiaoZhuStr. The text is built once to measure it and again from the
        ' clamped point, so the shown value matches where the arrow ends.
        lblimg = DisplayImg.Clone
        Dim drawSz As Point
        Dim gs As Graphics = Graphics.FromImage(lblimg)
        Dim f As New Font("宋体", 9)
        Dim p As New Pen(Color.Black)
        p.EndCap = Drawing2D.LineCap.ArrowAnchor
        p.StartCap = Drawing2D.LineCap.SquareAnchor
        tmpBiaozhuStr = CanvasModule.MakeBiaoZhuStr(Me, e2, MouseDownP, MouseOperate)

        Dim sz As SizeF = gs.MeasureString(tmpBiaozhuStr, f)

        drawSz.X = Math.Min(e2.X, Me.DrawRect.Right - sz.Width)
        drawSz.X = Math.Max(drawSz.X, Me.DrawRect.Left + sz.Width)

        drawSz.Y = Math.Min(e2.Y, DrawRect.Bottom - sz.Height \ 2)
        drawSz.Y = Math.Max(drawSz.Y, Me.DrawRect.Top + sz.Height \ 2)

        ' For TimeNoTempUp the arrow stays level at the press height.
        If MouseOperate = pub.MO.TimeNoTempUp Then
            drawSz.Y = MouseDownP.Y
        End If

        If Me.MouseOperate = pub.MO.TimeNoTempUp Then

            gs.DrawLine(p, MouseDownP.X, MouseDownP.Y, drawSz.X, MouseDownP.Y)
        Else

            gs.DrawLine(p, MouseDownP.X, MouseDownP.Y, drawSz.X, drawSz.Y)
        End If
        tmpBiaozhuStr = CanvasModule.MakeBiaoZhuStr(Me, drawSz, MouseDownP, MouseOperate)
        ' When dragging left, the text moves left by its own width so it ends at the arrow tip
        ' instead of covering the arrow.
        If drawSz.X < MouseDownP.X Then
            drawSz.X = drawSz.X - sz.Width
        End If

        ' wenben text is not known until release, so only its arrow is previewed.
        If Me.MouseOperate <> pub.MO.wenben Then
            gs.DrawString(tmpBiaozhuStr, f, New SolidBrush(Color.Blue), drawSz.X, drawSz.Y - sz.Height / 2)
        End If
        Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
        gs.Dispose()
    End Sub

    Public Sub DrawZoomRect(ByVal e2 As Point)
        ''画选择框
        lblimg = DisplayImg.Clone
        Dim gg As Graphics = Graphics.FromImage(lblimg)
        Dim pen1 As New Pen(Color.Black)
        pen1.DashStyle = Drawing2D.DashStyle.Dash
        gg.DrawRectangle(pen1, New Rectangle(Math.Min(MouseDownP.X, e2.X), Math.Min(MouseDownP.Y, e2.Y), Math.Abs(MouseDownP.X - e2.X), Math.Abs(MouseDownP.Y - e2.Y)))
        Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
        gg.Dispose()
    End Sub
    Public Sub DrawResizeWuQuLine(ByVal e As Point)
        ''调整时间
        Dim pt As New Point(e.X - MouseDownP.X, e.Y - MouseDownP.Y)
        pt.X = pt.X / Me.Xbei
        pt.Y = pt.Y / Me.Ybei
        Me.CurrOven.InTime += pt.X
        Dim n As Integer = My.Computer.Clock.TickCount

        Me.Refresh()
        Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
        ' The anchor moves on every call, so each move adds only its own change to InTime.
        MouseDownP = e
    End Sub

    Public Sub SelectRevisePoint(ByVal e As Point)
        ' Hover hit-test in 钳子 mode. The cursor becomes data units, with X rounded to a whole
        ' sample and Y to 0.1. The first visible point within a combined distance of 1 unit is
        ' highlighted and recorded in TZ_LineIndex.
        If Not MouseClicked Then
            Dim r As Boolean = False ''是否刷新
            Dim tmppen As New Pen(Color.Black, 3)
            Dim pt As New PointF(e.X - DrawRect.Location.X, e.Y - DrawRect.Y)
            pt.X = pt.X / Xbei

            pt.Y = (DrawRect.Height - pt.Y) / Ybei
            pt.X = pt.X + Me.CRect.X
            pt.Y = pt.Y + Me.CRect.Y

            pt.X = Math.Round(pt.X, 0)
            pt.Y = Math.Round(pt.Y, 1)

            Dim ppp As PointF
            Dim gp As New Drawing2D.GraphicsPath
            For i As Integer = 0 To Me.Lines.Count - 1
                If Not Lines(i).Display Then Continue For

                For j As Integer = 0 To Me.Lines(i).Line.Length - 1
                    ppp = Lines(i).Line(j)
                    ' Sums the X and Y gaps: cursor (40, 80.0) against point (40, 80.3) gives 0.3,
                    ' a hit. Each miss clears TZ_LineIndex, so it stays set only when a point was
                    ' found.
                    If Math.Abs(pt.X - ppp.X) + Math.Abs(pt.Y - ppp.Y) < 1 Then
                        Me.TZ_LineIndex = New Point(i, j)
                        ppp.X = ppp.X - Me.CRect.X
                        ppp.Y = ppp.Y - Me.CRect.Y
                        ppp.X = ppp.X * Xbei
                        ppp.Y = ppp.Y * Ybei
                        ppp = New PointF(ppp.X + Me.DrawRect.X, ppp.Y + Me.DrawRect.Y)
                        ppp.Y = DrawRect.Bottom - ppp.Y + DrawRect.Y
                        lblimg = DisplayImg.Clone
                        Dim gs As Graphics = Graphics.FromImage(lblimg)
                        gs.DrawRectangle(Pens.Firebrick, New Rectangle(ppp.X - 3, ppp.Y - 3, 7, 7))
                        gs.FillRectangle(Brushes.Blue, New Rectangle(ppp.X - 4, ppp.Y - 4, 9, 9))
                        Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
                        r = True
                        Exit Sub
                    Else
                        Me.TZ_LineIndex = Point.Empty
                    End If
                Next
            Next
            If r Then
                Refresh()
            End If
            ' Painting the clean DisplayImg wipes a highlight left by an earlier hover.
            Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
        End If
    End Sub
    Public Function GetInfos(ByVal e As Point) As List(Of GetInfo)
        ' Builds the picInfo entries for the sample column under e.X. A line is listed only if it
        ' is valid, visible and long enough for that column. The last entry gives the spread
        ' between the highest and lowest listed values.
        Dim tmp As New List(Of GetInfo)
        Dim v As Decimal
        Dim b As Integer = Math.Min(CInt((e.X - Me.DrawRect.Left) / Xbei + Me.CRect.X), Me.RealRect.Width)
        ' Start at the most negative and most positive Decimal so the first value sets both; lines
        ' at 150.2 and 148.0 give ▲ 2.2℃.
        Dim Max As Decimal = New Decimal(-1, -1, -1, True, 0)
        Dim Min As Decimal = New Decimal(-1, -1, -1, False, 0)
        For i As Integer = 0 To Lines.Count - 1
            If (Lines(i) IsNot Nothing) And Not Lines(i).Invalid AndAlso Lines(i).Display AndAlso Lines(i).Line.Length > b And b > -1 Then
                v = CDec(Lines(i).Line(b).Y)
                If v > Max Then
                    Max = v
                End If
                If v < Min Then
                    Min = v
                End If
                Dim tt As New GetInfo
                tt.color = Lines(i).Color
                tt.index = i
                tt.value = v
                tt.str = "■ " & v.ToString & "℃"
                tmp.Add(tt)
            End If
        Next
        ' The spread row is added only when at least one line had a value, so an empty list makes
        ' picInfo_Paint return early.
        If tmp.Count > 0 Then
            Dim tt As New GetInfo
            tt.color = Color.Black
            tt.index = 0
            tt.value = Max - Min
            tt.str = "▲ " & tt.value & "℃"
            tmp.Add(tt)
        End If
        Return tmp
    End Function
    Public Sub MoveImg(ByVal e As Point)
        ' Pans the view during a middle-button drag. CRect moves against the drag in X, so
        ' dragging 20 px right at Xbei 2 shows samples 10 earlier; Y adds the drag because pixel Y
        ' is inverted, rounded to 0.1 degrees.
        Dim d As Integer = My.Computer.Clock.TickCount
        Try
            Me.Cursor = Cursors.SizeAll
            Dim pt As New PointF(e.X - MouseDownP.X, e.Y - MouseDownP.Y)

            pt.X = pt.X / Xbei
            pt.Y = pt.Y / Ybei
            ' A zero offset skips the costly redraw.
            If pt.X <> 0 Or pt.Y <> 0 Then
                CRect.X = tmppf.X - pt.X
                CRect.Y = tmppf.Y + Math.Round(pt.Y, 1)
                Refresh()
                Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using

            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub PictureBox1_SizeChanged(sender As Object, e As System.EventArgs) Handles CVS.SizeChanged
        ' Rebuilds the bitmap and scales for the new size, then keeps any Label or CheckBox
        ' children at fixed distances from the right edge.
        If (Me.CVS.Width > 0 And Me.CVS.Height > 0) Then

            ReSizeCanvas(New Drawing.Size(Me.CVS.Width, Me.CVS.Height))
            For Each ctrl As Object In CVS.Controls
                If TypeOf ctrl Is Label Then
                    CType(ctrl, Label).Left = CVS.Width - 76
                ElseIf TypeOf ctrl Is CheckBox Then
                    CType(ctrl, CheckBox).Left = CVS.Width - 90
                End If
            Next
            Refresh()
        End If
    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CVS.Paint
        ' Paint only copies the prepared bitmap; all drawing happens in Refresh.
        If Me.DisplayImg Is Nothing Then Exit Sub
        e.Graphics.DrawImage(DisplayImg, Point.Empty)
    End Sub
    Public Function GetValidChannelNum() As Integer
        ' Counts lines that are both shown and valid.
        Dim tmp As Integer = 0
        For Each i As LineInfo In Lines
            If i.Display And Not i.Invalid Then
                tmp += 1
            End If
        Next
        Return tmp
    End Function
    Public Function SaveToCSV(ByVal FN As String) As Boolean
        ' Writes PointNum rows of "date,time," followed by each valid line's value rounded to 0.1.
        ' Time advances by Interval per row, and the file is overwritten. The leading date and
        ' time columns match what LoadCSVFile reads back, with values starting at column 2.
        Dim StartTime As Date = CurrFileInfo.StartTm
        Dim sb As New StringBuilder()
        For i As Integer = 0 To CurrFileInfo.PointNum - 1

            sb.Append(StartTime.ToString("yyyy-MM-dd,HH:mm:ss,"))
            For j As Integer = 0 To Lines.Count - 1
                ' An invalid line writes nothing, but its separating comma is still written, so
                ' every row has the same number of columns.
                If Not Lines(j).Invalid Then

                    If Lines(j).Line.Length > i Then
                        sb.Append(Math.Round(Lines(j).Line(i).Y, 1))
                    Else
                        sb.Append("")
                    End If
                End If
                If j < Lines.Count - 1 Then
                    sb.Append(",")
                End If
            Next
            sb.Append(vbCrLf)
            StartTime = StartTime.AddSeconds(Convert.ToDouble(CurrFileInfo.Interval))
        Next
        My.Computer.FileSystem.WriteAllText(FN, sb.ToString, False)
        Return True
    End Function
    Public Sub ReSizeCanvas(ByVal sz As Size)

        ' Plot margins are fixed at 50 px left, 20 top, 10 right and 50 bottom; an 800×600 canvas
        ' gives DrawRect (50,20,740,530).
        If sz = Size.Empty Then Exit Sub
        Try
            DisplayImg = New Bitmap(sz.Width, sz.Height)
            DrawRect = New Rectangle(50, 20, sz.Width - 60, sz.Height - 70)
            MyRegion = New Region(New Rectangle(0, 0, sz.Width, sz.Height))
            MyRegion.Exclude(DrawRect)
            ' With a file loaded the zoom resets to the full RealRect; without one, the scales are
            ' 1:1 and Interval is 1 so the empty axes can still be drawn.
            If CurrFileInfo.FileName IsNot Nothing Then
                CRect.Location = Point.Empty
                Xbei = DrawRect.Width / Me.RealRect.Width
                Ybei = DrawRect.Height / Me.RealRect.Height
                CRect = New Rectangle(0, 0, RealRect.Width, RealRect.Height)

                Refresh()
            Else
                CRect.Location = Point.Empty
                Xbei = 1
                Ybei = 1
                CRect = New Rectangle(0, 0, DrawRect.Width, DrawRect.Height)
                Me.CurrFileInfo.Interval = 1
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Same sizing as ReSizeCanvas, but renders into the given Graphics with background bc, no
    ''' smoothing and IsPrint set, so long curves are drawn in chunks.
    ''' </summary>
    Public Sub ReSizeCanvas(ByVal sz As Size, ByRef gr As Graphics, ByVal bc As Color)

        If sz = Size.Empty Then Exit Sub
        Try
            DisplayImg = New Bitmap(sz.Width, sz.Height)
            DrawRect = New Rectangle(50, 20, sz.Width - 60, sz.Height - 70)
            MyRegion = New Region(New Rectangle(0, 0, sz.Width, sz.Height))
            MyRegion.Exclude(DrawRect)
            If CurrFileInfo.FileName IsNot Nothing Then
                CRect.Location = Point.Empty
                Xbei = DrawRect.Width / Me.RealRect.Width
                Ybei = DrawRect.Height / Me.RealRect.Height
                CRect = New Rectangle(0, 0, RealRect.Width, RealRect.Height)

                Refresh(gr, False, bc, True)
            Else
                CRect.Location = Point.Empty
                Xbei = 1
                Ybei = 1
                CRect = New Rectangle(0, 0, DrawRect.Width, DrawRect.Height)
                Me.CurrFileInfo.Interval = 1
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''按照放大矩形，重新设置比例值
    Public Sub FormatRectData(ByVal trect As RectangleF)
        ' Zooms to a dragged rectangle. rb is the new pixels-per-sample; zooming stops at 50. With
        ' Xbei 2, a 500 px wide DrawRect and a 100 px box, the box spans 50 samples and rb is 10,
        ' so the zoom goes ahead.
        Try
            Dim rb As Single = DrawRect.Width / (trect.Width / Xbei)
            Dim d As Decimal = DrawRect.Width / (trect.Width / Xbei)
            Dim dy As Decimal = DrawRect.Height / (trect.Height / Ybei)
            If rb < 50 Then
                ' The box becomes data units. Its Y is flipped so it counts up from the bottom of
                ' the visible window, then it is added to CRect.
                trect.Size = New SizeF(trect.Size.Width / Me.Xbei, trect.Size.Height / Me.Ybei)
                trect.Location = New PointF(trect.Location.X / Me.Xbei, trect.Location.Y / Me.Ybei)
                trect.Y = (DrawRect.Height / Me.Ybei) - trect.Bottom
                CRect.X += trect.X
                CRect.Y += trect.Y
                CRect.Y = Math.Round(CRect.Y, 1)
                CRect.X = CInt(CRect.X)
                CRect.Size = trect.Size
                Me.Ybei = rb / Xbei * Ybei
                Xbei = rb
                ' The final scales are DrawRect's size over the box size in data units, so the box
                ' fills the plot in both directions.
                Me.Xbei = d
                Me.Ybei = dy
            End If

        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Sub Refresh()
        ' Draws into DisplayImg with smoothing and BackColor, then invalidates CVS so Paint shows
        ' it. Does nothing before the first ReSizeCanvas.
        If Not Me.DisplayImg Is Nothing Then
            Using gg As Graphics = Graphics.FromImage(DisplayImg)
                Refresh(gg, True, Me.BackColor)
            End Using
            CVS.Invalidate()
        End If

    End Sub


    Public Overloads Sub Refresh(ByVal gr As Graphics, ByVal needsmooth As Boolean, ByVal bc As Color, Optional ByVal IsPrint As Boolean = False)
        ' Order matters. DrawKeDu fills the background and draws the scales. DrawNewLine then
        ' clips to DrawRect and leaves the origin at DrawRect's bottom-left with Y pointing up,
        ' and every later overlay draws in those plot coordinates. An exception skips the rest
        ' silently.
        Try
            If needsmooth Then
                gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            End If
            DrawKeDu(gr, bc)
            ''画曲线
            DrawNewLine(gr, IsPrint)

            If _DisplayFenXiLine Then
                DrawFenXiLine(gr)
            End If

            If _DisplayBiaoZhu Then
                DrawBiaoZhu(gr)
            End If

            If _DisplayWenQuLine Then
                DrawWenQuLine(gr)
            End If
            If DisplayTwoPoint Then
                DrawTwoPoint(gr)
            End If
            DrawAssistLine(gr)
            If DisplayDataLine Then
                DrawDataLine(gr)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DrawDataLine(gr As Graphics)
        ' Draws the data marker as a vertical line at CurrDataRow, a square halfway up and an icon
        ' at the top edge of the plot area; ResetClip lets the icon reach past DrawRect.
        Dim m As New Drawing2D.Matrix
        m.Scale(Xbei, Ybei)
        gr.ResetClip()
        Dim pen1 As New Pen(BiaoZhuColor)
        Using pen1
            Try
                ''画图标注
                Dim pts() As PointF = {New PointF(Me.CurrDataP.CurrDataRow - Me.CRect.X, 0), New PointF(CurrDataP.CurrDataRow - Me.CRect.X, CRect.Height)}
                m.TransformPoints(pts)
                gr.DrawLine(pen1, pts(0), pts(1))
                gr.DrawRectangle(pen1, New Rectangle(pts(0).X - 5, (pts(1).Y - pts(0).Y - 10) / 2, 10, 10))
                gr.DrawImage(My.Resources.blue, pts(1).X - 4, pts(1).Y)
            Catch ex As Exception

            End Try
        End Using


    End Sub

    Private Sub DrawBiaoZhu(ByVal gr As Graphics)
        ' Draws every stored label whose type flag is on. Its ends are shifted by CRect and scaled
        ' by the matrix into plot coordinates.
        Dim m As New Drawing2D.Matrix
        m.Scale(Xbei, Ybei)

        Dim p As New Pen(BiaoZhuColor)
        p.EndCap = Drawing2D.LineCap.ArrowAnchor
        p.StartCap = Drawing2D.LineCap.SquareAnchor
        Try
            For i As Integer = 0 To LstLabels.Count - 1
                Dim g As LabelInfo = LstLabels(i).Clone
                Select Case g.Tp
                    Case pub.MO.TimeNoTempUp
                        If Not DisplayTimeLabel Then
                            Continue For
                        End If
                    Case pub.MO.wenqu
                        If Not DisplayTempLabel Then
                            Continue For
                        End If
                    Case pub.MO.slope
                        If Not DisplaySlopeLabel Then
                            Continue For
                        End If
                    Case pub.MO.wenben
                        If Not DisplayTextLabel Then
                            Continue For
                        End If
                End Select

                g.PT(0).X = g.PT(0).X - Me.CRect.X
                g.PT(0).Y = g.PT(0).Y - Me.CRect.Y

                g.PT(1).X = g.PT(1).X - Me.CRect.X
                g.PT(1).Y = g.PT(1).Y - Me.CRect.Y

                Dim pts() As PointF = {g.P1, g.p2}
                m.TransformPoints(pts)

                Dim p1 As PointF = pts(0)
                Dim p2 As PointF = pts(1)
                ''画图标注

                gr.DrawLine(p, p1, p2)
                Dim tmpstr As String = g.StringValue & g.Info

                Dim sz As SizeF = gr.MeasureString(tmpstr, _bzFont)
                ' TimeNoTempUp labels get two full-height verticals at their ends, with the text
                ' centred between them. Flipping Y around DrawString keeps the text upright under
                ' the Y-up transform.
                If g.Tp = pub.MO.TimeNoTempUp Then
                    gr.DrawLine(p, p1.X, 0, p1.X, DrawRect.Bottom)
                    gr.DrawLine(p, p2.X, 0, p2.X, DrawRect.Bottom)
                    gr.ScaleTransform(1, -1)
                    gr.DrawString(tmpstr, _bzFont, New SolidBrush(BiaoZhuColor), Math.Min(p1.X, p2.X) + (Math.Abs(p2.X - p1.X) - sz.Width) \ 2, -(p2.Y + sz.Height))
                    gr.ScaleTransform(1, -1)
                Else
                    ' Same left-drag rule as the preview: the text ends at the arrow tip.
                    If p2.X < p1.X Then
                        p2.X = p2.X - sz.Width
                    End If
                    gr.ScaleTransform(1, -1)
                    gr.DrawString(tmpstr, _bzFont, New SolidBrush(BiaoZhuColor), p2.X, -(p2.Y + sz.Height / 2))
                    gr.ScaleTransform(1, -1)
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
    Private Sub DrawWenQuLine(ByVal gr As Graphics)
        ' Draws the oven zone profile. A dashed vertical marks each zone boundary, and a red
        ' dashed level runs at each zone's temperature, with the temperature written beside it.
        Dim i As Integer
        Dim unt As New Drawing2D.Matrix(1, 0, 0, -1, 0, 0)
        Dim m As New Drawing2D.Matrix
        m.Scale(Xbei, Ybei)

        Dim pts() As Point
        Dim p1, p2, p3 As Point
        Dim ft As New Font(Control.DefaultFont.Name, 10, FontStyle.Bold)

        Dim p As New Pen(Color.Black)
        p.DashStyle = Drawing2D.DashStyle.Dash

        Dim p5 As New Pen(Color.Red, 2)
        p5.DashStyle = Drawing2D.DashStyle.Dash
        Dim tmpindex2 As Integer
        Dim mintime As Integer = 10000
        ' With no InTime set, the start is the earliest sample, in any line, whose value first
        ' reaches 42, and it is saved into CurrOven.InTime. If no line reaches 42, mintime keeps
        ' its starting value of 10000 and InTime stays 0.
        If CurrOven.InTime = 0 Then
            For i = 0 To Lines.Count - 1
                For tmpindex2 = 0 To Lines(i).Line.Length - 1
                    If Lines(i).Line(tmpindex2).Y >= 42 Then
                        If Lines(i).Line(tmpindex2).X < mintime Then
                            mintime = Lines(i).Line(tmpindex2).X
                            CurrOven.InTime = mintime

                        End If
                        Exit For
                    End If
                Next
            Next
        Else
            mintime = CurrOven.InTime
        End If


        ' One more point than there are zones; the extra point repeats the last zone's temperature
        ' so that zone gets a closing boundary.
        ReDim pts(CurrOven.Zone.Count)
        Try
            For i = 0 To pts.Length - 1

                If i <= CurrOven.Zone.Count - 1 Then
                    pts(i) = New Point(mintime, CurrOven.Zone(i).Temp)
                    ' Each zone lasts Len × 60 / Speed seconds, rounded to whole seconds, then
                    ' converted to whole samples, so Len 40, Speed 80 and Interval 2 give 15
                    ' samples, and Interval 0.5 gives 60.
                    mintime += Int(CLng(CurrOven.Zone(i).Len * 60 / CurrOven.Speed) / CurrFileInfo.Interval)
                Else
                    pts(i) = New Point(mintime, CurrOven.Zone(i - 1).Temp)
                End If
                pts(i).X -= Me.CRect.X
                pts(i).Y -= Me.CRect.Y
            Next
        Catch ex As Exception
        End Try
        m.TransformPoints(pts)
        For i = 0 To pts.Length - 1

            Try

                p1 = pts(i)
                p2 = New Point(p1.X, 0)
                ' Each boundary line runs the full plot height in the Y-up coordinates.
                p1.Y = DrawRect.Bottom - DrawRect.Top
                gr.DrawLine(p, p1, p2)

                p1 = pts(i)
                If i < pts.Length - 1 Then
                    p3 = pts(i + 1)
                    ' The level for zone i runs from its own boundary to the next one.
                    gr.DrawLine(p5, p1.X, p1.Y, p3.X, p1.Y)
                End If

            Catch ex As Exception

            End Try
        Next
        gr.ScaleTransform(1, -1)
        For i = 0 To pts.Length - 2
            Try

                p1 = pts(i)
                gr.DrawString(CurrOven.Zone(i).Temp, ft, New SolidBrush(Color.Blue), p1.X + 2, -p1.Y - DrawRect.Top + 5)


            Catch ex As Exception

            End Try
        Next
        gr.ScaleTransform(1, -1)
    End Sub

    Public Sub DrawTwoPoint(ByVal e2 As Point, ByVal MouseDownP As Point, ByVal pic As PictureBox)
        ' Range preview: two vertical lines through the plot at the press and current X, drawn on
        ' a copy and shown on pic.
        TmpImg = DisplayImg.Clone
        Using gs As Graphics = Graphics.FromImage(TmpImg)
            ''计算位置
            Dim f As Font = Control.DefaultFont
            Dim p As New Pen(Brushes.Blue)
            Dim t As New TwoPointInfo
            Dim pts() As PointF
            If e2.X > MouseDownP.X Then
                t.StartX = CInt((MouseDownP.X - DrawRect.X) / Xbei + CRect.X)
                t.EndX = CInt((e2.X - DrawRect.X) / Xbei + CRect.X)

                pts = New PointF() {New PointF(MouseDownP.X, DrawRect.Top), New PointF(MouseDownP.X, DrawRect.Bottom), New PointF(e2.X, DrawRect.Top), New PointF(e2.X, DrawRect.Bottom)}
            Else
                t.EndX = CInt((MouseDownP.X - DrawRect.X) / Xbei + CRect.X)
                t.StartX = CInt((e2.X - DrawRect.X) / Xbei + CRect.X)
                pts = {New PointF(e2.X, DrawRect.Top), New PointF(e2.X, DrawRect.Bottom), _
                       New PointF(MouseDownP.X, DrawRect.Top), New PointF(MouseDownP.X, DrawRect.Bottom)}
            End If


            For i As Integer = 0 To pts.Length - 2 Step 2
                gs.DrawLine(p, pts(i), pts(i + 1))
            Next

        End Using
        Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(TmpImg, Point.Empty) : End Using
    End Sub
    Private Sub DrawTwoPoint(ByVal gr As Graphics)
        ' Draws each stored range. Verticals go at StartX and EndX, and arrows point outward from
        ' the centred text 10 px below the top. Edges at 100 and 300 px with 60 px of text give
        ' tmp 70, so the arrows run 170→100 and 230→300.
        Dim m As New Drawing2D.Matrix
        m.Scale(Xbei, Ybei)
        Dim p As New Pen(BiaoZhuColor)
        For i As Integer = 0 To LstTwoPoint.Count - 1
            Dim twop As TwoPointInfo = LstTwoPoint(i).Clone
            Try
                twop.StartX = CSng(twop.StartX) - Me.CRect.X
                twop.EndX = CSng(twop.EndX) - Me.CRect.X
                Dim pts() As PointF = {New PointF(twop.StartX, 0), New PointF(twop.StartX, Me.CRect.Height), _
                                       New PointF(twop.EndX, 0), New PointF(twop.EndX, Me.CRect.Height)}
                m.TransformPoints(pts)
                For b As Integer = 0 To pts.Length - 2 Step 2
                    gr.DrawLine(p, pts(b), pts(b + 1))
                Next
                Dim sz As SizeF = gr.MeasureString(twop.StringValue, _bzFont)
                p.EndCap = Drawing2D.LineCap.ArrowAnchor
                Dim tmp As Decimal = (pts(2).X - pts(0).X - sz.Width) / 2
                gr.DrawLine(p, pts(0).X, pts(1).Y - 10, pts(0).X + tmp, pts(1).Y - 10)
                gr.DrawLine(p, pts(2).X, pts(1).Y - 10, pts(2).X - tmp, pts(1).Y - 10)
                gr.ScaleTransform(1, -1)
                gr.DrawString(twop.StringValue, _bzFont, New SolidBrush(BiaoZhuColor), pts(0).X + (pts(2).X - pts(0).X - sz.Width) \ 2, -(pts(1).Y - 2))
                gr.ScaleTransform(1, -1)
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub MyDrawLines(ByRef gr As Graphics, ByVal p() As PointF, ByVal c As Color)
        ' Draws each segment on its own with round caps for the dashrect type, always 1 px wide
        ' whatever the line's PenWidth.
        Dim b1, b2 As PointF
        Dim mypen As New Pen(c, 1)
        mypen.StartCap = Drawing2D.LineCap.RoundAnchor
        mypen.EndCap = Drawing2D.LineCap.RoundAnchor
        For j As Integer = 0 To p.Length - 2
            b1 = p(j)
            b2 = p(j + 1)
            gr.DrawLine(mypen, b1, b2)
        Next
    End Sub
    Private Sub DrawNewLine(ByRef gr As Graphics, Optional ByVal isPrint As Boolean = False)
        ' Sets up the plot transform: clip to DrawRect, origin at its bottom-left, Y pointing up.
        ' The transform is not undone, and the overlays drawn after this depend on it.
        If Me.Lines Is Nothing Then Exit Sub
        Dim i As Integer
        Dim ps() As PointF
        gr.ResetClip()
        gr.Clip = New Region(DrawRect)
        gr.TranslateTransform(DrawRect.X, DrawRect.Bottom)
        gr.ScaleTransform(1, -1)

        ''画曲线 
        Using m As New Drawing2D.Matrix
            m.Scale(Xbei, Ybei)
            ' Forecast curves are drawn first, with a 1-on, 3-off dot pattern, and only when OM is
            ' 正常 and DisplayYuce is on.
            If Me.OM = OpareteModule.正常 Then
                If DisplayYuce Then
                    For i = 0 To Lines.Count - 1
                        If Lines(i).Invalid Then Continue For
                        If Not Lines(i).Display Then Continue For

                        Try

                            ps = Lines(i).ForeCastLine
                            If ps IsNot Nothing Then
                                Dim tmpP() As PointF = GetNewPs(ps, Me.CRect)
                                If tmpP.Length > 0 Then
                                    Using pen1 As New Pen(Lines(i).Color, Lines(i).PenWidth)
                                        pen1.DashStyle = Drawing2D.DashStyle.Custom
                                        pen1.DashPattern = New Single() {1, 3}

                                        For j As Integer = 0 To tmpP.Length - 1
                                            ' GetNewPs has already shifted the points by CRect;
                                            ' scaling turns data units into plot pixels.
                                            tmpP(j) = New PointF(tmpP(j).X * Xbei, tmpP(j).Y * Ybei)
                                        Next
                                        Select Case Lines(i).Drawtype
                                            Case pub.DrawType.dashline

                                                If Not isPrint Then
                                                    If Smooth Then
                                                        gr.DrawCurve(pen1, tmpP)
                                                    Else
                                                        gr.DrawLines(pen1, tmpP)
                                                    End If
                                                Else
                                                    ' For printing, SplitPoint breaks the curve into
                                                    ' 2000-point chunks, each drawn with its own call.
                                                    For Each s As PointF() In SplitPoint(tmpP)
                                                        If Smooth Then
                                                            gr.DrawCurve(pen1, s)
                                                        Else
                                                            gr.DrawLines(pen1, s)
                                                        End If
                                                    Next
                                                End If

                                            Case pub.DrawType.dashrect
                                                MyDrawLines(gr, tmpP, Lines(i).Color)
                                            Case pub.DrawType.SucessiveLine
                                                ' SucessiveLine draws a 5 px wide path, ignoring
                                                ' PenWidth.
                                                pen1.Width = 5
                                                Dim gp1 As New Drawing2D.GraphicsPath
                                                gp1.AddLines(tmpP)
                                                gr.DrawPath(pen1, gp1)
                                        End Select
                                    End Using
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    Next

                End If
            End If

            ' Main curves are drawn over the forecasts, using the same steps.
            For i = 0 To Lines.Count - 1
                If Lines(i).Invalid Then Continue For
                If Not Lines(i).Display Then Continue For

                Try

                    ps = Lines(i).Line
                    If ps IsNot Nothing Then
                        Dim tmpP() As PointF = GetNewPs(ps, Me.CRect)
                        If tmpP.Length > 0 Then
                            Using pen1 As New Pen(Lines(i).Color, Lines(i).PenWidth)

                                For j As Integer = 0 To tmpP.Length - 1
                                    tmpP(j).X = tmpP(j).X * Xbei
                                    tmpP(j).Y = tmpP(j).Y * Ybei
                                Next
                                Select Case Lines(i).Drawtype
                                    Case pub.DrawType.dashline
                                        If Not isPrint Then
                                            If Smooth Then
                                                gr.DrawCurve(pen1, tmpP)
                                            Else
                                                gr.DrawLines(pen1, tmpP)
                                            End If
                                        Else
                                            For Each s As PointF() In SplitPoint(tmpP)
                                                If Smooth Then
                                                    gr.DrawCurve(pen1, s)
                                                Else
                                                    gr.DrawLines(pen1, s)
                                                End If
                                            Next
                                        End If
                                    Case pub.DrawType.dashrect
                                        MyDrawLines(gr, tmpP, Lines(i).Color)
                                    Case pub.DrawType.SucessiveLine
                                        pen1.Width = 5
                                        Dim gp1 As New Drawing2D.GraphicsPath
                                        gp1.AddLines(tmpP)
                                        gr.DrawPath(pen1, gp1)
                                End Select
                            End Using
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        End Using
    End Sub
    Private Function SplitPoint(ByVal tmp() As PointF) As ArrayList
        ' Fewer than 2000 points go back as one array. Longer input is cut into consecutive
        ' 2000-point arrays, the last one shorter: 4500 points give 2000, 2000 and 500.
        Dim sp As New ArrayList
        If tmp.Length < 2000 Then
            sp.Add(tmp)
            Return sp
        End If
        Dim beginindex As Integer = 0
        Dim n As Integer
        Dim p() As PointF
        For i As Integer = 0 To tmp.Length - 1 Step 2000
            n = Math.Min(tmp.Length - beginindex, 2000)
            ReDim p(n - 1)
            Array.Copy(tmp, beginindex, p, 0, p.Length)
            sp.Add(p)
            beginindex += n

        Next
        Return sp
    End Function
    Private Sub DrawKeDu(ByVal gr As Graphics)
        ' Minute-based scales. t is the visible seconds per pixel, at least 1. Labels fall every t
        ' minutes and minor ticks every 10t seconds: 600 samples at Interval 2 over 500 px give t
        ' 2, so labels every 120 s and ticks every 20 s.
        gr.FillRegion(Brushes.White, MyRegion)
        Dim v, j, l, t As Decimal
        Dim f As New Font("宋体", 9, FontStyle.Bold)
        t = ((Me.CRect.Width * Val(Me.CurrFileInfo.Interval)) \ DrawRect.Width)
        If t = 0 Then t = 1

        Dim tmp As Decimal = Me.DrawRect.Width / Me.Xbei

        Dim ii As Decimal = 0
        Do While ii <= tmp
            v = (ii + Me.CRect.X) * Me.CurrFileInfo.Interval
            v = (ii + Me.CRect.X) * Me.CurrFileInfo.Interval
            If v Mod (t * 60) = 0 Then
                Dim xxx As Integer
                xxx = v \ 60

                If xxx >= 60 Then
                    ' Values of 60 minutes or more are written as hours:minutes; the small X
                    ' offsets roughly centre 1- and 2-digit labels.
                    gr.DrawString(xxx \ 60 & ":" & xxx Mod 60, f, Brushes.Black, ii * Xbei + DrawRect.X - 11, DrawRect.Bottom + 15)
                ElseIf xxx > 9 Then
                    gr.DrawString(xxx, f, Brushes.Black, ii * Xbei + DrawRect.X - 7, DrawRect.Bottom + 15)
                Else
                    gr.DrawString(xxx, f, Brushes.Black, ii * Xbei + DrawRect.X - 5, DrawRect.Bottom + 15)
                End If
                gr.DrawLine(Pens.Black, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom + 8)
            ElseIf v Mod (t * 10) = 0 Then
                gr.DrawLine(Pens.Black, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom + 5)
            End If

            ii += 1
        Loop

        gr.DrawString("Time:Min", f, Brushes.Blue, DrawRect.Right - 50, DrawRect.Bottom + 28)
        Try
            Dim i As Double = 0
            ' The temperature step is the visible degrees per 10 px, snapped by GetMinKeDu; the
            ' larger ticks and labels fall on multiples of five steps.
            t = Math.Round(((Me.CRect.Height / DrawRect.Height) * 10), 2)
            t = GetMinKeDu(t)
            For i = 0 To Math.Round(CRect.Height, 2) Step 0.1
                j = Math.Round(i, 1)
                v = j + Me.CRect.Y
                l = Math.Round(v Mod Math.Round(t * 5, 1), 1)
                If l = 0 Then
                    gr.DrawString(Math.Round(v, 0), f, Brushes.Black, 12, DrawRect.Bottom - CInt(j * Ybei) - 5)
                    gr.DrawLine(Pens.Black, 50, DrawRect.Bottom - CInt(j * Ybei), 42, DrawRect.Bottom - CInt(j * Ybei))
                ElseIf Math.Round(v Mod Math.Round(t, 1), 1) = 0 Then
                    gr.DrawLine(Pens.Black, 50, DrawRect.Bottom - CInt(j * Ybei), 45, DrawRect.Bottom - CInt(j * Ybei))
                End If
            Next
        Catch ex As Exception

        End Try
        gr.DrawString("Temperature:℃", f, Brushes.Blue, 12, DrawRect.Top - 15)

        With DrawRect
            gr.DrawLine(Pens.Black, .Left, .Bottom, DrawRect.Right, .Bottom)
            gr.DrawLine(Pens.Black, .Left, .Bottom, .Left, .Top)
            gr.DrawLine(Pens.Black, .Left, .Top, DrawRect.Right, .Top)
            gr.DrawLine(Pens.Silver, .Right, .Bottom, .Right, .Top)
        End With
    End Sub
    Private Sub DrawKeDu(ByVal gr As Graphics, ByVal bc As Color)
        ' Fills the whole bitmap with bc, then draws the time scale, temperature scale, optional
        ' grid and the plot frame. The time steps depend on the visible span, ti = CRect.Width ×
        ' Interval, in seconds.
        Dim v, j, l, t As Decimal
        Dim kedu As String = "Time(Second)"
        gr.FillRectangle(New SolidBrush(bc), New Rectangle(Point.Empty, DisplayImg.Size))
        Dim f As New Font(Control.DefaultFont, FontStyle.Bold)
        Dim ti As Decimal = CRect.Width * Me.CurrFileInfo.Interval
        Dim Steep, FirstStep, SecondStep As Decimal


        ' Cases are tested from the top, so each applies to spans between its bound and the one
        ' above it. 500 samples at 2 s make 1000 s, which falls in the >900 case: labels every 300
        ' s, ticks every 60 s.
        Select Case ti
            Case Is > 60 * 60 * 2
                ti = (ti \ 60 + 1) * 60
                FirstStep = 60 * 60

                SecondStep = FirstStep \ 6
                kedu = "Time(Hour:Min)"
            Case Is > 60 * 60
                ti = (ti \ 60 + 1) * 60
                FirstStep = 60 * 60 \ 2
                SecondStep = FirstStep \ 6
                kedu = "Time(Hour:Min)"
            Case Is > 60 * 30
                ti = (ti \ 60 + 1) * 60
                FirstStep = 60 * 60 \ 12
                SecondStep = FirstStep \ 5
                kedu = "Time(Min:Second)"
            Case Is > 60 * 15
                ti = (ti \ 60 + 1) * 60
                FirstStep = 60 * 60 \ 12
                SecondStep = FirstStep \ 5
                kedu = "Time(Min:Second)"
            Case Is > 60 * 7.5
                ti = (ti \ 60 + 1) * 60
                FirstStep = 60 * 60 \ 12
                SecondStep = FirstStep \ 5
                kedu = "Time(Min:Second)"
            Case Is > 60 * 4
                ti = (ti \ 60 + 1) * 60
                FirstStep = 60 * 60 \ 60
                SecondStep = FirstStep \ 6
                kedu = "Time(Min:Second)"
            ' \ binds looser than *, so this bound is 2400 \ 60 = 40 seconds; the bounds below
            ' work out the same way to 30, 20, 10, 5 and 1.
            Case Is > 60 * 40 \ 60
                ti = 60
                FirstStep = 60 * 60 \ 60 \ 2
                SecondStep = FirstStep \ 6
                kedu = "Time(Min:Second)"
            Case Is > 60 * 30 \ 60
                ti = 40
                FirstStep = 10
                SecondStep = 1
                kedu = "Time(Min:Second)"
            Case Is > 60 * 20 \ 60
                ti = 30
                FirstStep = 10
                SecondStep = 1
                kedu = "Time(Second)"
            Case Is > 60 * 10 \ 60
                ti = 20
                FirstStep = 10
                SecondStep = 1
                kedu = "Time(Second)"

            Case Is > 60 * 5 \ 60
                ti = 10
                FirstStep = 5
                SecondStep = 1
                kedu = "Time(Second)"
            Case Is > 60 * 1 \ 60
                ti = 5
                FirstStep = 1
                SecondStep = 0.1D
                kedu = "Time(Second)"
            Case Is > 0.1
                ti = 1
                FirstStep = 0.1D
                SecondStep = 0.01D
                kedu = "Time(Second)"
            Case Is > 0.01
                ti = 0.1D
                FirstStep = 0.01D
                SecondStep = 0.001D
                kedu = "Time(Second)"
            Case Is > 0.001
                ti = 0.01D
                FirstStep = 0.01D
                SecondStep = 0.001D
                kedu = "Time(Second)"
            Case Else
                ti = 0.001D
                FirstStep = 0.01D
                SecondStep = 0.001D
                kedu = "Time(Second)"
        End Select

        Using pen1 As New Pen(GridLineColor, 1)
            pen1.DashPattern = New Single() {4, 3}
            pen1.DashStyle = Drawing2D.DashStyle.Custom
            Using penx As New Pen(KeDuColor)

                Using sb As New SolidBrush(KeDuColor)

                    Dim k As SizeF
                    Dim tmp As Decimal = Me.DrawRect.Width / Me.Xbei
                    Dim ii As Decimal = 0
                    Do While ii <= tmp
                        v = (ii + Me.CRect.X) * Me.CurrFileInfo.Interval
                        ' Ticks need an exact Decimal multiple, so they appear only on samples
                        ' whose time divides evenly by the step; with Interval 7 and a 300 s step,
                        ' that happens every 2100 s.
                        If v Mod FirstStep = 0 Then

                            Const xxx As Integer = 0
                            Dim title As String
                            ' Times of a minute or more are formatted by CaleKedu; shorter ones
                            ' are shown as plain seconds, with decimals kept for fractional
                            ' values.
                            If v >= 60 Then
                                title = (v \ FirstStep).ToString.PadLeft(2, "0") & ":" & ((v Mod FirstStep)).ToString.PadLeft(2, "0")

                                title = CaleKedu(FirstStep, v)
                            Else
                                If Decimal.Floor(v) = v Then
                                    title = CInt(v).ToString
                                Else
                                    title = v.ToString.PadLeft(2, "0")
                                End If

                            End If
                            k = gr.MeasureString(title, f, k)
                            ' Centred under its tick, 15 px below the plot.
                            gr.DrawString(title, f, sb, ii * Xbei + DrawRect.X - k.Width \ 2, DrawRect.Bottom + 15)
                            ''重新计算宽度

                            gr.DrawLine(penx, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom + 8)
                            ''画网格
                            If DisplayGridLine Then
                                ' The grid line goes up to y 20, the plot's top margin.
                                gr.DrawLine(pen1, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom, CInt(ii * Xbei + DrawRect.X), 20)
                            End If
                        ElseIf v Mod SecondStep = 0 Then
                            gr.DrawLine(penx, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom + 5)
                        End If

                        ii += 1
                    Loop

                    k = gr.MeasureString(kedu, f)
                    gr.DrawString(kedu, f, sb, DrawRect.Right - k.Width, DrawRect.Bottom + 28)

                    ''画温度
                    Try

                        Dim i As Decimal = 0
                        ' A visible height of 300 degrees over 400 px gives t 7.5, which
                        ' GetMinKeDu turns into 10: small ticks every 10 degrees and labelled ones
                        ' every 50.
                        t = CDec(Math.Round((Me.CRect.Height / DrawRect.Height) * 10, 2))

                        t = GetMinKeDu(t)
                        Dim str As String
                        ' Steps through the visible height in 0.1-degree steps; the extra 0.1 lets
                        ' the top edge get its line.
                        For i = 0 To Math.Round(CRect.Height, 2) + 0.1 Step 0.1
                            j = Math.Round(i, 1)
                            v = j + CDec(Math.Round(Me.CRect.Y, 1))
                            l = Math.Round(v Mod Math.Round(t * 5, 1), 1)
                            If l = 0 Then
                                ' Labels use whole degrees unless the step is under 0.2, when one
                                ' decimal is kept.
                                If CDbl(t) >= 0.2 Then
                                    str = Math.Round(v, 0)
                                Else
                                    str = Math.Round(v, 1)
                                End If
                                k = gr.MeasureString(str, f)
                                gr.DrawString(str, f, sb, 42 - k.Width, DrawRect.Bottom - CInt(j * Ybei) - 5)
                                gr.DrawLine(penx, 50, DrawRect.Bottom - CInt(j * Ybei), 42, DrawRect.Bottom - CInt(j * Ybei))
                                ''画网格
                                If DisplayGridLine Then
                                    gr.DrawLine(pen1, 50, DrawRect.Bottom - CInt(j * Ybei), DrawRect.Right, DrawRect.Bottom - CInt(j * Ybei))
                                End If
                            ElseIf Math.Round(v Mod Math.Round(t, 1), 1) = 0 Then
                                gr.DrawLine(penx, 50, DrawRect.Bottom - CInt(j * Ybei), 45, DrawRect.Bottom - CInt(j * Ybei))
                            End If
                        Next
                        Console.WriteLine()
                    Catch ex As Exception

                    End Try

                    gr.DrawString("Temp(℃)", f, sb, 5, DrawRect.Top - 15)
                End Using
                gr.DrawRectangle(penx, DrawRect)
            End Using
        End Using
    End Sub
    Private Function CaleKedu(ByVal large As Decimal, ByVal a As Decimal) As String
        ' Formats whole seconds: with days "d.hh:mm", with hours "hh:mm", with minutes "mm:ss",
        ' otherwise bare seconds. 5400 gives "01:30", 150 gives "02:30" and 45 gives "45".
        Dim t As TimeSpan = New TimeSpan(0, 0, a)
        Dim tmp As New StringBuilder
        If t.Days > 0 Then
            tmp.Append(t.Days)
            tmp.Append(".")
            tmp.Append(t.Hours.ToString.PadLeft(2, "0"))
            tmp.Append(":")
            tmp.Append(t.Minutes.ToString.PadLeft(2, "0"))
        ElseIf t.Hours > 0 Then
            tmp.Append(t.Hours.ToString.PadLeft(2, "0"))
            tmp.Append(":")
            tmp.Append(t.Minutes.ToString.PadLeft(2, "0"))
        ElseIf t.Minutes > 0 Then
            tmp.Append(t.Minutes.ToString.PadLeft(2, "0"))
            tmp.Append(":")
            tmp.Append(t.Seconds.ToString.PadLeft(2, "0"))
        Else
            tmp.Append(t.Seconds)
        End If
        Return tmp.ToString
    End Function
    Public Sub DrawVecLine(ByVal e2 As Point, ByVal pic As PictureBox, Optional ByVal withText As Boolean = True)
        ' Hover guide: a vertical line at the cursor, with the elapsed time (sample index ×
        ' Interval in seconds) written at its top unless withText is False.
        TmpImg = DisplayImg.Clone
        Using gs As Graphics = Graphics.FromImage(TmpImg)
            ''计算位置
            Dim f As Font = Control.DefaultFont
            Dim p As New Pen(BiaoZhuColor)
            Dim p2 As PointF = GetPointRealValue(e2)
            Dim t As String = CanvasModule.Secend2Time(CInt(p2.X * CSng(CurrFileInfo.Interval)))
            Dim sz As SizeF = gs.MeasureString(t, Control.DefaultFont)
            Dim pts() As PointF = {New PointF(e2.X, DrawRect.Top), New PointF(e2.X, DrawRect.Bottom)}
            If withText Then
                gs.DrawString(t, Control.DefaultFont, New SolidBrush(p.Color), pts(0).X, pts(0).Y)
            End If
            gs.DrawLine(p, pts(0), pts(1))

        End Using
        Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(TmpImg, Point.Empty) : End Using
        TmpImg.Dispose()
    End Sub


    Public Sub DrawHorizontalLine(ByVal e2 As Point, ByVal pic As PictureBox)
        ' Hover guide: a horizontal line at the cursor, with its temperature, rounded to whole
        ' degrees, written just above the left end.
        TmpImg = DisplayImg.Clone
        Using gs As Graphics = Graphics.FromImage(TmpImg)
            ''计算位置
            Dim f As Font = Control.DefaultFont
            Dim p As New Pen(BiaoZhuColor)

            Dim pts() As PointF = {New PointF(DrawRect.Left, e2.Y), New PointF(DrawRect.Right, e2.Y)}
            Dim p2 As PointF = GetPointRealValue(e2, True)
            Dim t As String = Math.Round(p2.Y, 1)
            Dim sz As SizeF = gs.MeasureString(t, Control.DefaultFont)
            gs.DrawString(t, Control.DefaultFont, New SolidBrush(p.Color), pts(0).X, pts(0).Y - sz.Height)
            gs.DrawLine(p, pts(0), pts(1))

        End Using
        Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(TmpImg, Point.Empty) : End Using
    End Sub
    Private Sub DrawNewGrid(ByVal gr As Graphics)
        ' Grid only: verticals every t minutes, using the same t as the single-argument DrawKeDu,
        ' and horizontals at every fifth temperature step.
        Dim v, j, l, t As Decimal
        Dim pen1 As New Pen(Color.Gray, 1)
        pen1.DashStyle = Drawing2D.DashStyle.Dash
        t = ((Me.CRect.Width * Val(Me.CurrFileInfo.Interval)) \ DrawRect.Width)
        If t = 0 Then t = 1

        Dim m As Decimal = Me.CRect.Width
        Dim ii As Decimal = 0
        Do While ii <= m
            v = (ii + Me.CRect.X) * Val(CurrFileInfo.Interval)
            ' Real and integer division agree only when v is an exact multiple of t × 60 seconds.
            If v / (t * 60) = v \ (t * 60) Then
                gr.DrawLine(pen1, CInt(ii * Xbei) + DrawRect.X, DrawRect.Bottom, CInt(ii * Xbei + DrawRect.X), 20)
            End If

            ii += 1
        Loop
        Try
            Dim i As Double = 0
            t = Math.Round((Me.CRect.Height / DrawRect.Height) * 10, 2)
            t = GetMinKeDu(t)
            For i = 0 To Math.Round(CRect.Height, 1) Step 0.1
                j = Math.Round(i, 1)
                v = j + Me.CRect.Y
                l = Math.Round(v Mod Math.Round(t * 5, 1), 1)
                If l = 0 Then
                    gr.DrawLine(pen1, 50, DrawRect.Bottom - CInt(j * Ybei), DrawRect.Right, DrawRect.Bottom - CInt(j * Ybei))
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub DrawDropSelectLine(ByVal e As Point, ByVal MouseDownP As Point, ByVal pic As PictureBox)

        Try
            If SelectObj IsNot Nothing Then

                pic.Cursor = SelectObj.cur
                CaleSelectObject(SelectObj, e, MouseDownP)
                Refresh()
                Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''检查鼠标所选位置是否可以拖动
    Public Function CheckCanSelectObject(ByVal e As Point) As SelectedObject
        ' Hit-test order: guide lines first, then range edges, then the data marker. The first one
        ' within 4 px wins, and hidden kinds are skipped.
        For Each a As AssistLine In LstAssistLine
            If a.Tp = pub.MO.HorizontalLine Then ''横线
                If DisplayHorizontalLine Then ''显示标线
                    ' Both sides are measured upward from DrawRect.Bottom. A line at 80 degrees
                    ' with CRect.Top 0 and Ybei 4 sits 320 px up, so a cursor 322 px above the
                    ' bottom is 2 px away and counts as a hit.
                    If Math.Abs((a.PT(0).Y - Me.CRect.Top) * Me.Ybei + Me.DrawRect.Top - (Me.DrawRect.Bottom - e.Y + Me.DrawRect.Top)) < 4 Then
                        ''检查鼠标和所选框是否在4个象素之内
                        Dim s As New SelectedObject(a, 0, Cursors.HSplit)
                        Return s
                    End If
                End If
            Else
                If DisplayVerticalLine Then

                    If Math.Abs((a.PT(0).X - Me.CRect.Left) * Me.Xbei - (e.X - DrawRect.Left)) < 4 Then
                        ''检查鼠标和所选框是否在4个象素之内
                        Dim s As New SelectedObject(a, 0, Cursors.VSplit)
                        Return s
                    End If
                End If

            End If
        Next
        If DisplayTwoPoint Then ''显示区间
            If SelectObj Is Nothing Then
                For Each twop As TwoPointInfo In LstTwoPoint
                    ' Index 0 means the StartX edge was hit and 1 the EndX edge; CaleSelectObject
                    ' uses it to know which end moves.
                    If Math.Abs((CSng(twop.StartX) - Me.CRect.Left) * Me.Xbei + Me.DrawRect.Left - e.X) < 4 Then
                        Dim s As New SelectedObject(twop, 0, Cursors.VSplit)
                        Return s
                    ElseIf Math.Abs((CSng(twop.EndX) - Me.CRect.Left) * Me.Xbei + Me.DrawRect.Left - e.X) < 4 Then
                        Dim s As New SelectedObject(twop, 1, Cursors.VSplit)
                        Return s
                    End If
                Next
            End If
        End If
        If DisplayDataLine Then ''显示数据标注
            If Math.Abs((CurrDataP.CurrDataRow - Me.CRect.Left) * Me.Xbei + Me.DrawRect.Left - e.X) < 4 Then
                Dim s As New SelectedObject(CurrDataP, 0, Cursors.VSplit)
                Return s
            End If

        End If
        Return Nothing
    End Function
    Public Sub CaleSelectObject(ByVal SO As SelectedObject, ByVal e As Point, ByVal MouseDownP As Point)
        ' New position = the SelectedObject's LastP plus the drag offset in data units. The cursor
        ' is clamped to the plot first, and vertical drags are inverted because pixel Y grows
        ' downward. Dragging 30 px right at Xbei 3 moves a vertical item 10 samples.
        Dim v As Integer
        If TypeOf SO.Obj Is AssistLine Then
            Dim asl As AssistLine = SO.Obj
            If asl.Tp = pub.MO.VerticalLine Then
                v = Math.Min(e.X, DrawRect.Right)
                v = Math.Max(v, DrawRect.Left)
                Dim c As Decimal = v - MouseDownP.X
                c = c / Xbei
                If c <> 0 Then
                    asl.PT(SO.Index).X = CInt(SO.LastP.X + CSng(c))
                End If
            Else
                v = Math.Min(e.Y, DrawRect.Bottom)
                v = Math.Max(v, DrawRect.Top)
                Dim c As Decimal = MouseDownP.Y - v
                c = c / Ybei
                If c <> 0 Then
                    asl.PT(SO.Index).Y = CInt(SO.LastP.Y + CSng(c))
                End If
            End If
        ElseIf TypeOf SO.Obj Is TwoPointInfo Then
            ''区间判断

            Dim twopo As TwoPointInfo = SO.Obj
            v = Math.Min(e.X, DrawRect.Right)
            v = Math.Max(v, DrawRect.Left)
            Dim c As Decimal = v - MouseDownP.X
            c = c / Xbei

            If c <> 0 Then
                If SO.Index = 0 Then
                    ' Range edges stay at least 10 samples apart; the left edge cannot pass the
                    ' right minus 10, nor the right pass the left plus 10.
                    twopo.PT(SO.Index).X = Math.Min(twopo.PT(1).X - 10, CInt(SO.LastP.X + CSng(c)))
                Else
                    twopo.PT(SO.Index).X = Math.Max(twopo.PT(0).X + 10, CInt(SO.LastP.X + CSng(c)))
                End If
                ' Listeners get the range again so they can recompute its values.
                RaiseEvent CaleTwoPoint(Me, twopo)
            End If
        ElseIf TypeOf SO.Obj Is DataPostion Then
            ''区间判断

            Dim twopo As DataPostion = SO.Obj
            v = Math.Min(e.X, DrawRect.Right)
            v = Math.Max(v, DrawRect.Left)
            Dim c As Decimal = v - MouseDownP.X
            c = c / Xbei
            If c <> 0 Then
                ' Moving the data marker reports the new row to listeners through
                ' DataPostionChanged.
                twopo.CurrDataRow = (SO.LastP.X + CSng(c))
                RaiseEvent DataPostionChanged(Me, twopo)
            End If
        End If


    End Sub

    Private Function GetMinKeDu(ByVal t As Single) As Single
        ' Snaps a raw step to 0.2, 2, 20 and so on, or to 1, 10, 100 and so on. Up to 0.3 gives
        ' 0.2, up to 1 gives 1, up to 3 gives 2, up to 10 gives 10, up to 30 gives 20, and so on
        ' upward. Zero and negative input give 0.2.
        Dim unit As Single = 0.5
        Do
            If t <= unit * 0.6 Then
                Return unit * 0.4
            End If
            If t <= unit * 2 Then
                Return unit * 2
            End If
            unit *= 10
        Loop
    End Function

    Private Function GetNewPs(ByVal ps() As PointF, ByVal rect As Rectangle) As PointF()
        ' Keeps points whose X lies in the rectangle's column range and shifts them by its
        ' Location; Y is not filtered, so the clip hides out-of-range values.
        Dim lst As New ArrayList
        For Each pt As PointF In ps
            If pt.X >= rect.X AndAlso pt.X <= rect.Right Then
                lst.Add(pt - CType(rect.Location, Size))
            End If
        Next
        Dim result(lst.Count - 1) As PointF
        lst.CopyTo(result)
        Return result
    End Function

    Private Function GetNewPs(ByVal ps() As PointF, ByVal rect As RectangleF) As PointF()
        ' Keeps points inside rect plus each neighbour just outside, so segments that cross the
        ' border are still drawn up to the clip.
        Dim lst As New List(Of PointF)
        Dim pt As PointF
        For i As Integer = 0 To ps.Length - 1
            If rect.Contains(ps(i)) Then
                pt.X = ps(i).X - rect.X
                pt.Y = ps(i).Y - rect.Y
                lst.Add(pt)
            Else
                If (i > 0 AndAlso rect.Contains(ps(i - 1))) OrElse (i < ps.Length - 1 AndAlso rect.Contains(ps(i + 1))) Then
                    pt.X = ps(i).X - rect.X
                    pt.Y = ps(i).Y - rect.Y
                    lst.Add(pt)
                End If
            End If
        Next
        Return lst.ToArray
    End Function
#Region "两点"


    Public Function LoadCSVFile(ByVal fn As String) As Boolean
        ' Reads rows of "date,time,value,value,…". It sets StartTm and Interval from the first and
        ' last rows, then builds one line per value column. On failure it shows a message, leaves
        ' the canvas without a file name and returns False.
        CurrFileInfo = New CSVFileInfo
        LstLabels.Clear()
        LstAssistLine.Clear()
        LstTwoPoint.Clear()
        Dim tmpstr As String = ""
        Try
            tmpstr = My.Computer.FileSystem.ReadAllText(fn)
            CurrFileInfo.FileName = My.Computer.FileSystem.GetName(fn)
            CurrFileInfo.FullFileName = fn
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        Dim strs() As String = tmpstr.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim tmp() As String
        Dim i As Integer
        ' At least three non-empty rows are needed before the header is parsed.
        If strs.Length > 2 Then
            Try
                tmp = Split(strs(0), ",")
                CurrFileInfo.StartTm = tmp(0).Trim
                Dim BeginTime As DateTime = CDate(tmp(0).Trim & " " & tmp(1).Trim)
                CurrFileInfo.StartTm = CDate(CDate(tmp(0).Trim & " " & tmp(1)).ToString("HH:mm:ss"))

                ' Finds the last row that is not blank after trimming.
                For i = strs.Length - 1 To 0 Step -1
                    If Not String.IsNullOrEmpty(strs(i).Trim) Then
                        Exit For
                    End If
                Next
                tmp = Split(strs(i), ",")
                Dim endtime As Date = CDate(tmp(0).Trim & " " & tmp(1).Trim)
                Dim tim1 As New TimeSpan(BeginTime.Ticks)
                Dim tim2 As New TimeSpan(endtime.Ticks)
                Dim c As TimeSpan = tim1.Subtract(tim2).Duration
                ' Interval is the total span divided by the last row's index: a 20-minute file
                ' whose last row has index 600 gives 1,200,000 ms / 600 / 1000 = 2.0 s. A result
                ' that rounds to 0 counts as a bad file.
                CurrFileInfo.Interval = CDec(Math.Round(c.TotalMilliseconds / i / 1000, 1))
                If CurrFileInfo.Interval = 0 Then
                    Throw New Exception("文件格式不正确")
                End If
            Catch ex As Exception
                MsgBox("文件格式不正确", MsgBoxStyle.Exclamation, "出错信息")
                CurrFileInfo = New CSVFileInfo
                Return False
            End Try
        Else
            MsgBox("文件内容不正确", MsgBoxStyle.Exclamation, My.Application.Info.Title)
            CurrFileInfo.FileName = Nothing
            CurrFileInfo.FullFileName = Nothing
            Return False
        End If

        CurrFileInfo.CurrentDate = Now.ToString("yyyy-MM-dd")
        Dim tmpIndex As Integer

        Dim tmpArray As New ArrayList
        For i = tmpIndex To strs.Length - 1
            strs(i) = strs(i).Trim
            If strs(i) <> "" Then
                tmp = Split(strs(i), ",")
                tmpArray.Add(tmp)
            End If
        Next
        CurrFileInfo.PointNum = tmpArray.Count
        Dim tmpRowCount As Integer = strs.Length - tmpIndex
        ' The first row's column count sets the number of lines: LineNum plus one lines, so 6
        ' columns give 4 lines, one for each value after date and time.
        Dim LineNum As Integer = tmpArray(0).GetLength(0) - 3

        Lines = New List(Of LineInfo)
        For i = 0 To LineNum
            Lines.Add(New LineInfo)
        Next
        Dim vPointF(tmpArray.Count - 1) As PointF

        ' maxt keeps the lowest value seen across all lines, and mint the highest, ignoring any
        ' value more than 1500 above the current highest.
        Dim maxt As Integer = Integer.MaxValue
        Dim mint As Integer
        For indexofLine As Integer = 0 To LineNum
            Dim sumv As Long = 0L
            Dim max As New Decimal
            Dim min As New Decimal(1000)

            For i = 0 To tmpArray.Count - 1

                Try
                    strs = tmpArray(i)
                    Dim v As Single
                    ' A row missing this column contributes 0 to the line.
                    If 2 + indexofLine < strs.Length Then
                        v = Val(strs(2 + indexofLine))
                        If v > mint AndAlso v - mint < 1500 Then
                            mint = v
                        End If

                        If v < maxt Then
                            maxt = v
                        End If
                        If v > max Then
                            max = v
                        End If
                        If v < min Then
                            min = v
                        End If
                    Else
                        v = 0
                    End If
                    ' A line whose values sum to 0 is marked Invalid, which hides it from drawing,
                    ' the channel list and picInfo.
                    sumv += v
                    vPointF(i) = New PointF(i, v)

                Catch ex As Exception
                    Return False
                End Try

            Next

            With Lines(indexofLine)
                ' Clone gives each line its own array, since vPointF is overwritten for the next
                ' column.
                .Line = vPointF.Clone
                .Color = CurrChannel(indexofLine).color
                .Display = True
                .PenWidth = 1
                .GP = New Drawing2D.GraphicsPath
                .GP.AddLines(.Line)
                .Drawtype = pub.DrawType.dashline
                .MaxTemp = max
                .MinTemp = min
                If sumv = 0 Then
                    .Invalid = True
                End If
            End With
        Next

        ' Y starts at 0 when every value is positive, otherwise at the lowest value minus 10% of
        ' the range. Width adds 1% to the row count. With a lowest value of 25, a highest of 250
        ' and 1000 rows this is (0, 0, 1010, 275).
        RealRect = New Rectangle(0, IIf(maxt > 0, 0, maxt - (mint - maxt) * 0.1), CInt(tmpRowCount + tmpRowCount * 0.01), Math.Max(mint + maxt, mint + mint * 0.1 + IIf(maxt > 0, 0, (mint - maxt) * 0.1 - maxt)))
        Xbei = DrawRect.Width / Me.RealRect.Width
        Ybei = DrawRect.Height / Me.RealRect.Height
        CRect = RealRect
        ' Rebuilds the channel list for the new lines.
        AddCheckBox(Lines.Count, Nothing)
        ' CurrDataFile is set only by LoadDataFile. Dropped here, and in LoadDuiBiFile, so that
        ' DelFromRight and DelFromLeft never cut another file's raw buffer.
        CurrDataFile = Nothing
        Return True
    End Function
    ''计算真实坐标的最大值、最小值
    Public Sub CaleRealRect()
        ' Refits RealRect, and the scales and view with it, to the displayed lines with the same
        ' margins as LoadCSVFile. If no line is displayed it returns and leaves everything
        ' unchanged.
        If Lines Is Nothing Then Exit Sub
        Dim maxt As Integer = Integer.MinValue
        Dim mint As Integer = Integer.MaxValue
        Dim rowCount As Integer = Integer.MinValue
        Dim flag As Integer = 0
        Try
            For i As Integer = 0 To Lines.Count - 1
                If Lines(i).Display Then
                    flag = -1

                    For j As Integer = 0 To Lines(i).Line.Length - 1
                        If rowCount < j Then
                            rowCount = j + 1
                        End If
                        If maxt < Lines(i).Line(j).Y Then
                            maxt = Lines(i).Line(j).Y
                        End If
                        If mint > Lines(i).Line(j).Y Then
                            mint = Lines(i).Line(j).Y
                        End If
                    Next
                End If

            Next
        Catch ex As Exception

        End Try
        If flag = 0 Then Exit Sub

        RealRect = New Rectangle(0, IIf(mint > 0, 0, mint - (maxt - mint) * 0.1), CInt(rowCount + rowCount * 0.01), Math.Max(maxt + mint, maxt + maxt * 0.1 + IIf(mint > 0, 0, (maxt - mint) * 0.1 - mint)))
        Xbei = DrawRect.Width / Me.RealRect.Width
        Ybei = DrawRect.Height / Me.RealRect.Height
        CRect = RealRect
    End Sub
    ''多文件对比
    Public Function LoadDuiBiFile(ByVal fn As ArrayList, ByVal td_Index As Integer) As Boolean
        ' Comparison view: one line per entry of fn, each taking channel td_Index from a CSV path
        ' or a DataFile. An entry that cannot be read is skipped and keeps an empty LineInfo.
        ' Interval and StartTm come from the last entry that set them.
        CurrFileInfo = New CSVFileInfo
        LstLabels.Clear()
        Dim tmpstr As String = ""
        Dim i As Integer
        Dim strs() As String = Nothing
        Dim rows() As String
        CurrFileInfo.FileName = "文件对比"
        CurrFileInfo.FullFileName = "文件对比"
        CurrDataFile = Nothing
        If Lines IsNot Nothing Then
            Lines.Clear()
        Else
            Lines = New List(Of LineInfo)
        End If
        Dim mint As Integer
        Dim rowc As Integer
        For indexofLine As Integer = 0 To fn.Count - 1
            Lines.Add(New LineInfo)
        Next
        For tmpOffsetIndex = 0 To fn.Count - 1

            If TypeOf fn(tmpOffsetIndex) Is String Then


                Try
                    tmpstr = My.Computer.FileSystem.ReadAllText(fn(tmpOffsetIndex))
                Catch ex As Exception
                    Continue For
                End Try
                rows = Split(tmpstr, vbCrLf)
                If rows.Length > 0 Then
                    strs = Split(rows(0), ",")
                End If
                ' The header row must have column 2 + td_Index for the file to be used.
                If strs.Length > 2 + td_Index Then
                    Try
                        strs = Split(rows(0), ",")
                        CurrFileInfo.StartTm = CDate(strs(0))
                        Dim BeginTime As DateTime = CDate(strs(1))
                        CurrFileInfo.StartTm = CDate(CDate(strs(0) & " " & strs(1)).ToString("HH:mm:ss"))
                        For i = rows.Length - 1 To 0 Step -1
                            If Not String.IsNullOrEmpty(rows(i).Trim) Then
                                Exit For
                            End If
                        Next
                        strs = Split(rows(i), ",")
                        Dim endtime As Date = CDate(strs(1))
                        Dim tim1 As New TimeSpan(BeginTime.Ticks)
                        Dim tim2 As New TimeSpan(endtime.Ticks)
                        Dim c As TimeSpan = tim1.Subtract(tim2).Duration
                        ' Same interval rule as LoadCSVFile: the span from the first to the last
                        ' row divided by the last row's index.
                        CurrFileInfo.Interval = CDec(Math.Round(c.TotalMilliseconds / i / 1000, 1))

                    Catch ex As Exception

                        Continue For

                    End Try
                Else
                    Continue For
                End If

                CurrFileInfo.CurrentDate = Now.ToString("yyyy-MM-dd")
                Dim tmpArray As New ArrayList
                For i = 0 To rows.Length - 1
                    If rows(i) <> "" Then
                        strs = Split(rows(i), ",")

                        tmpArray.Add(strs)
                    End If
                Next
                ' rowc tracks the longest input, which sets the view's width.
                If rows.Length > rowc Then
                    rowc = rows.Length
                End If

                Dim vPointF(tmpArray.Count - 1) As PointF

                For i = 0 To tmpArray.Count - 1
                    Dim v As Single
                    Try
                        strs = tmpArray(i)

                        If 2 + td_Index < strs.Length Then
                            v = Val(strs(2 + td_Index))
                            If v > mint AndAlso v - mint < 1500 Then
                                mint = v
                            End If
                        Else
                            v = 0
                        End If
                        vPointF(i) = New PointF(i, v)
                    Catch ex As Exception
                        Return False
                    End Try

                Next
                With Lines(tmpOffsetIndex)
                    .Line = vPointF.Clone
                    .Color = CurrChannel(tmpOffsetIndex).color
                    .Display = True
                    .PenWidth = 1


                    .MaxTemp = .Line.Max(Function(t) t.Y)
                    .GP = New Drawing2D.GraphicsPath
                    .GP.AddLines(.Line)
                    .Drawtype = pub.DrawType.dashline
                End With

            ElseIf TypeOf fn(tmpOffsetIndex) Is DataFile Then

                Try
                    Dim tmp As DataFile = fn(tmpOffsetIndex)
                    CurrFileInfo.CurrentDate = Now.ToString("yyyy-MM-dd")
                    CurrFileInfo.StartTm = tmp.Data.StartTm
                    CurrFileInfo.Interval = tmp.Data.Inteval
                    Dim ByteArray As New ByteArray(tmp.Data.Temp)
                    Dim lst As New List(Of List(Of PointF))
                    For i = 0 To tmp.Data.ChannelNum - 1
                        lst.Add(New List(Of PointF))
                    Next
                    For vl = 0 To tmp.Data.ChannelNum - 1
                        For j = 0 To tmp.Data.Length - 1
                            ' Temp holds 16-bit values in tenths of a degree, channel after
                            ' channel, Data.Length samples each. Every channel is read because the
                            ' reader moves forward in order, but only td_Index is kept.
                            Dim v As Single = ByteArray.ReadShort / 10
                            If v < CanvasModule.MaxLowTemp Then
                                v = 0
                            End If
                            If v > mint AndAlso v - mint < 1500 Then
                                mint = v
                            End If
                            lst(vl).Add(New PointF(j, v))
                        Next
                    Next
                    If tmp.Data.Length > rowc Then
                        rowc = tmp.Data.Length
                    End If
                    With Lines(tmpOffsetIndex)

                        .Line = lst(td_Index).ToArray
                        .Color = CurrChannel(tmpOffsetIndex).color
                        .Display = True
                        .PenWidth = 1

                        .MaxTemp = .Line.Max(Function(t) t.Y)
                        .GP = New Drawing2D.GraphicsPath
                        .GP.AddLines(.Line)
                        .Drawtype = pub.DrawType.dashline
                    End With


                Catch ex As Exception

                End Try

            End If


        Next

        ' Width is the longest input plus 30 samples; height runs from 0 to the highest accepted
        ' value plus 20 degrees.
        RealRect = New Rectangle(0, 0, rowc + 30, mint + 20)

        CRect.Location = Point.Empty
        Xbei = DrawRect.Width / Me.RealRect.Width
        Ybei = DrawRect.Height / Me.RealRect.Height
        CRect = New Rectangle(0, 0, RealRect.Width, RealRect.Height)
        Return True
    End Function


    Private Sub DrawAssistLine(ByVal gr As Graphics)

        Dim m As New Drawing2D.Matrix
        m.Scale(Xbei, Ybei)


        Dim pts() As PointF
        Dim p1, p2 As PointF


        Dim p As New Pen(Brushes.Black, 2)
        p.DashStyle = Drawing2D.DashStyle.Dash
        Try
            For i As Integer = 0 To LstAssistLine.Count - 1
                Dim g As AssistLine = LstAssistLine(i)
                Select Case g.Tp
                    Case pub.MO.HorizontalLine
                        If Not DisplayHorizontalLine Then Continue For
                        p1.X = 0
                        p1.Y = (g.PT(0).Y - Me.CRect.Y) * Me.Ybei
                        p2.X = DrawRect.Width
                        p2.Y = p1.Y
                    Case pub.MO.VerticalLine
                        If Not DisplayVerticalLine Then Continue For
                        p1.X = (g.PT(0).X - Me.CRect.X) * Me.Xbei
                        p1.Y = 0
                        p2.X = p1.X
                        p2.Y = DrawRect.Height
                End Select

                pts = {p1, p2}


                gr.DrawLine(p, p1, p2)
                Dim tmpstr As String
                If g.Tp = pub.MO.HorizontalLine Then
                    tmpstr = Math.Round(g.SingleValue, 1) & "℃" & g.Info
                Else
                    tmpstr = Secend2Time(g.SingleValue * Me.CurrFileInfo.Interval) & g.Info
                End If

                Dim sz As SizeF = gr.MeasureString(tmpstr, _bzFont)
                gr.ScaleTransform(1, -1)
                If g.Tp = pub.MO.HorizontalLine Then
                    gr.DrawString(tmpstr, _bzFont, New SolidBrush(Color.Black), p1.X, -p1.Y - sz.Height)
                ElseIf g.Tp = pub.MO.VerticalLine Then
                    gr.DrawString(tmpstr, _bzFont, New SolidBrush(Color.Black), p1.X, 0 - DrawRect.Height)
                End If
                gr.ScaleTransform(1, -1)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DrawFenXiLine(ByVal gr As Graphics)
        ' Draws a dash-dot horizontal across the plot for each temperature in CurrTech. 升温段, 降温段
        ' and 升温斜率 items add their start and end temperatures; 以上时间 items add their single Temp.
        Dim i As Integer
        Dim pts() As PointF
        Try


            Try
                Dim TmpPointlst As New List(Of PointF)
                For Each s As TechItem In CurrTech.Items
                    Select Case s.Style
                        Case TechStyle.升温段, TechStyle.降温段, TechStyle.升温斜率
                            TmpPointlst.Add(New PointF(0, s.TempFrom))
                            TmpPointlst.Add(New PointF(0, s.TempTo))
                        Case TechStyle.以上时间

                            TmpPointlst.Add(New PointF(0, s.Temp))
                    End Select
                Next
                Dim p As New Pen(Color.DarkSlateGray, 2)
                p.DashStyle = Drawing2D.DashStyle.DashDot

                pts = TmpPointlst.ToArray

                Dim f As Font = Control.DefaultFont
                For i = 0 To TmpPointlst.Count - 1
                    Dim p1, p2 As New PointF
                    p1.X = 0
                    p1.Y = (TmpPointlst(i).Y - Me.CRect.Y) * Me.Ybei
                    p2.X = DrawRect.Width
                    p2.Y = p1.Y
                    gr.DrawLine(p, p1, p2)
                    gr.ScaleTransform(1, -1)
                    ' The text sits just below the line; the temporary Y flip keeps it upright.
                    gr.DrawString(TmpPointlst(i).Y & "℃", f, Brushes.Blue, p1.X, -p1.Y + 3)
                    gr.ScaleTransform(1, -1)
                Next
            Catch ex As Exception

            End Try
        Finally
        End Try
    End Sub
    Public Function GetPointRealValue(ByVal p As Point, Optional ByVal Round As Boolean = False) As PointF
        ' Same pixel-to-data mapping as GetPointShiJiValue; with Round set, Y is rounded to whole
        ' degrees, as guide lines use.
        Dim pt As New PointF(p.X - DrawRect.Location.X, p.Y - DrawRect.Y)
        pt.X = pt.X / Xbei + CRect.X
        If Round Then
            pt.Y = Math.Round((DrawRect.Height - pt.Y) / Ybei + CRect.Y, 0)
        Else
            pt.Y = (DrawRect.Height - pt.Y) / Ybei + CRect.Y
        End If
        Return pt
    End Function
    Public Function LoadDataFile(ByVal di As DataFile, ByVal fn As String) As Boolean
        ' Decodes the DataFile into per-channel lists before touching the canvas, so a decode
        ' failure returns False after resetting only CurrFileInfo. On success it replaces the
        ' lines, labels, ranges and guide lines and remembers di for later trims.
        Dim tmp As New List(Of List(Of PointF))
        Dim LstLen As New List(Of Single)
        Dim LstMax As New List(Of Single)
        Dim LstMin As New List(Of Single)
        Dim c As New Integer
        Dim v As Single
        Dim mint As Integer
        Dim maxt As Integer

        Try

            For i = 0 To di.Data.ChannelNum - 1
                tmp.Add(New List(Of PointF))
                LstLen.Add(0)
                LstMax.Add(0)
                LstMin.Add(1000)
            Next
            Dim ByteArray As New ByteArray(di.Data.Temp)

            For vl = 0 To di.Data.ChannelNum - 1
                For j = 0 To di.Data.Length - 1
                    ' Values are in tenths of a degree, so 1234 becomes 123.4. Anything below
                    ' MaxLowTemp becomes 0 before the extents and sums are updated.
                    v = ByteArray.ReadShort / 10
                    If v < CanvasModule.MaxLowTemp Then
                        v = 0
                    End If
                    If v > mint AndAlso v - mint < 1500 Then
                        mint = v
                    End If
                    If v < maxt Then
                        maxt = v
                    End If
                    LstLen(vl) += v
                    If v > LstMax(vl) Then LstMax(vl) = v
                    If v < LstMin(vl) Then LstMin(vl) = v

                    tmp(vl).Add(New PointF(j, v))
                Next
            Next

            CurrFileInfo = New CSVFileInfo
            LstLabels.Clear()
            LstAssistLine.Clear()
            LstTwoPoint.Clear()
            CurrFileInfo.FileName = My.Computer.FileSystem.GetName(fn)
            CurrFileInfo.FullFileName = fn
            CurrFileInfo.StartTm = di.Data.StartTm
            CurrFileInfo.Interval = di.Data.Inteval
            CurrFileInfo.CurrentDate = Now.ToString("yyyy-MM-dd")
            CurrFileInfo.PointNum = di.Data.Length
        Catch ex As Exception
            MsgBox("文件格式不正确", MsgBoxStyle.Exclamation, "出错信息")
            CurrFileInfo = New CSVFileInfo
            Return False
        End Try

        Lines = New List(Of LineInfo)
        For vl As Integer = 0 To di.Data.ChannelNum - 1
            Dim xx As New LineInfo

            With xx
                .Line = tmp(vl).ToArray
                .Color = CurrChannel(vl).color
                .Display = True
                .PenWidth = 1
                .GP = New Drawing2D.GraphicsPath
                .GP.AddLines(.Line)
                .Drawtype = pub.DrawType.dashline
                ' A channel that sums to 0 is marked Invalid and left out of the channel list.
                If LstLen(vl) = 0 Then
                    .Invalid = True
                End If
                .MaxTemp = LstMax(vl)
                .MinTemp = LstMin(vl)
            End With
            Lines.Add(xx)
        Next

        ' maxt starts at 0 and only falls, so the Y origin gets a margin below it. With all values
        ' positive and a highest of 250, Y is -25 and Height max(50, 250+25+25) = 300.
        RealRect = New Rectangle(0, IIf(maxt > 0, 0, maxt - (mint - maxt) * 0.1), CInt(di.Data.Length + di.Data.Length * 0.01), Math.Max(50, mint + mint * 0.1 + IIf(maxt > 0, 0, (mint - maxt) * 0.1 - maxt)))
        Xbei = DrawRect.Width / Me.RealRect.Width
        Ybei = DrawRect.Height / Me.RealRect.Height
        CRect = RealRect
        AddCheckBox(Lines.Count, Nothing)
        CurrDataFile = di
        Return True
    End Function

    Public Sub Cale()
        ' Gathers extents over all lines, then CaleScale rebuilds LineRect from the valid,
        ' displayed lines and sets the scales.
        LineRect = New RectF
        If Lines.Count > 0 Then

            Dim max As Long
            Dim d As Decimal
            For i As Integer = 0 To Lines.Count - 1
                max = 0
                For j = 0 To Lines(i).Line.Length - 1
                    Try
                        d = Lines(i).Line(j).Y
                        If d > LineRect.Top AndAlso d - LineRect.Top < 1500 Then LineRect.Top = d
                        If d < LineRect.Bottom Then LineRect.Bottom = d
                        If j > LineRect.Right Then LineRect.Right = j
                        max += d
                    Catch ex As Exception

                    End Try

                Next
            Next
            CaleScale()
        End If
    End Sub
#End Region
    Public Sub CaleScale()
        ' Fits the view to valid, displayed lines. Width is 1% past the longest line, and height
        ' is snapped by GetMaxInt to at least 50. When the lowest value is above 0 the range
        ' starts at 0: a top of 250 gives 275, snapped to 300.
        LineRect = New RectF
        Dim t As Single
        Dim flag As Integer = 0
        For i As Integer = 0 To Lines.Count - 1
            If Not Lines(i).Invalid Then
                If Lines(i).Line IsNot Nothing AndAlso Lines(i).Display Then
                    flag = -1
                    If Lines(i).Line.Length > LineRect.Right Then
                        LineRect.Right = Lines(i).Line.Length
                    End If
                    For j = 0 To Lines(i).Line.Length - 1
                        t = Lines(i).Line(j).Y
                        If t > LineRect.Top AndAlso t - LineRect.Top < 1500 Then LineRect.Top = t
                        If t < LineRect.Bottom Then LineRect.Bottom = t
                    Next
                End If
            End If
        Next
        ' With nothing to show, the current scales stay.
        If flag = 0 Then Exit Sub

        Dim tmp As RectF = LineRect.Clone
        RealRect = New Rectangle(0, 0, CInt(tmp.Width * 1.01), 0)
        If tmp.Bottom > 0 Then

            RealRect.Y = 0
            RealRect.Height = Math.Max(50, GetMaxInt(tmp.Top * 1.1))

        Else
            ' With values at or below 0, the range gets 10% of the spread below the minimum and
            ' 1.2 times the spread in height.
            RealRect.Y = tmp.Bottom - (tmp.Top - tmp.Bottom) * 0.1
            RealRect.Height = Math.Max(50, GetMaxInt((tmp.Top - tmp.Bottom) * 1.2))
        End If

        Xbei = DrawRect.Width / Me.RealRect.Width
        Ybei = DrawRect.Height / Me.RealRect.Height
        CRect = RealRect

    End Sub
    Private Function GetMaxInt(ByVal i As Integer) As Integer
        ' Rounds up to a tidy axis height: below 50 gives 50, below 100 gives 100, otherwise the
        ' next multiple of 100, so 275 gives 300 and 300 stays 300.
        If i < 100 Then
            If i < 50 Then
                Return 50
            End If
            Return 100
        End If
        Return Math.Ceiling(i / 100) * 100
    End Function
#End Region

    Private Sub pnChannel_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent ChannelDoubelClick(Me, Nothing)
    End Sub
    Private Sub DelFromRight()
        ' c is the sample index under the press point, rounded to nearest. Press X 386,
        ' DrawRect.Left 50, Xbei 2 and CRect.X 0 give 168, so samples 0 to 167 are kept. A press
        ' left of the plot keeps none, and one past the longest line keeps all; a shorter line
        ' keeps what it has.
        Dim c As Integer = Math.Max(0, Math.Min((MouseDownP.X - DrawRect.Left) / Xbei + CRect.X, Lines.Max(Function(l) l.Line.Length)))
        For i As Integer = 0 To Lines.Count - 1
            Dim p1(Math.Min(c, Lines(i).Line.Length) - 1) As PointF
            Array.Copy(Lines(i).Line, 0, p1, 0, p1.Length)
            Lines(i).Line = p1
        Next
        CurrFileInfo.PointNum = c
        CurrFileInfo.LineChanged = True

        ''如果有数据
        If CurrDataFile IsNot Nothing Then
            Dim aa As Integer = CurrDataFile.Data.Length
            c = Math.Min(c, aa)
            Dim bc As New ByteArray
            Dim [of] As Integer = 0
            For i As Integer = 0 To CurrDataFile.Data.ChannelNum - 1
                bc.Write(CurrDataFile.Data.Temp, [of], c * 2)
                [of] += aa * 2
            Next
            CurrDataFile.Data.Temp = bc.ToArray
            CurrDataFile.Data.Length = c
        End If



    End Sub

    Private Sub DelFromLeft()
        ' Everything before sample c is dropped, leaving Length - c points per line, with c kept
        ' between 0 and the longest line as in DelFromRight.
        Dim c As Integer = Math.Max(0, Math.Min((MouseDownP.X - DrawRect.Left) / Xbei + Me.CRect.X, Lines.Max(Function(l) l.Line.Length)))
        For i As Integer = 0 To Lines.Count - 1
            ' Keeps the tail of each line; a line shorter than c ends up empty.
            Dim p1(Lines(i).Line.Length - Math.Min(c, Lines(i).Line.Length) - 1) As PointF
            Array.Copy(Lines(i).Line, Lines(i).Line.Length - p1.Length, p1, 0, p1.Length)
            ' Renumbers X from 0 so each point's X still equals its index, which drawing and
            ' hit-testing depend on.
            For j As Integer = 0 To p1.Length - 1
                p1(j).X = j
            Next
            Lines(i).Line = p1
        Next
        ' PointNum drops by c whatever each line's own length.
        CurrFileInfo.PointNum -= c
        CurrFileInfo.LineChanged = True

        ''如果有数据
        If CurrDataFile IsNot Nothing Then
            Dim aa As Integer = CurrDataFile.Data.Length
            c = Math.Min(c, aa)
            Dim bc As New ByteArray
            Dim _of As Integer = Math.Max(0, aa - c)
            Dim _p As Integer = 0
            For i As Integer = 0 To CurrDataFile.Data.ChannelNum - 1
                bc.Write(CurrDataFile.Data.Temp, _p + c * 2, _of * 2)
                _p += aa * 2
            Next
            CurrDataFile.Data.Temp = bc.ToArray
            CurrDataFile.Data.Length = _of
        End If

    End Sub

    Public Function SetChannelPanel(ByVal i As Integer, ByVal color As Color, ByVal title As String) As Integer
        ' i is a position in Channel1.Items, which can differ from the line index when AddCheckBox
        ' skipped invalid lines; out-of-range values are ignored.
        If Channel1.Items.Count > i And i > -1 Then
            Channel1.Items(i).BackColor = color
            Channel1.Items(i).Text = title
        End If
    End Function

    Private Sub Channel1_ItemClick(sender As Object, e As Channel) Handles Channel1.ItemClick
        ' A selected channel's line is drawn 3 px wide and an unselected one 1 px; the item's Tag
        ' gives the line index.
        If Not e.Selected Then
            Lines(e.Tag).PenWidth = 1
        Else
            Lines(e.Tag).PenWidth = 3
        End If
        Refresh()
    End Sub
End Class
