Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Text
Imports Canvas.CanvasModule
Imports Model
Imports Model.pub

Partial Public Class MyCanvas

#Region "变量/事件"
    ''' <summary>
    ''' Largest whole-degree temperature seen while loading. A sample raises it only when it is less
    ''' than 1500 above the current maximum, so a single wild spike cannot stretch the vertical
    ''' range. CalcRealRect uses it for the top of the full view.
    ''' </summary>
    Private maxWD As Int32
    ''' <summary>
    ''' Smallest whole-degree temperature seen while loading. When it is zero or below, CalcRealRect
    ''' starts the view a tenth of the range below it instead of at zero.
    ''' </summary>
    Private minWD As Int32
    ''' <summary>
    ''' Number of samples along X that CalcRealRect turns into the full view width, adding a 1
    ''' percent margin. For example, 1000 samples give a width of 1010.
    ''' </summary>
    Private maxTime As Int32
    ''' <summary>
    ''' Scratch copy of DisplayImg used for rubber-band previews. Drawing goes onto the copy and the
    ''' copy is blitted to the screen, so DisplayImg stays unmarked and each mouse move starts again
    ''' from the clean plot.
    ''' </summary>
    Private lblimg As Bitmap

    Public BiaoZhuC As Color
    Public tmpBiaozhuStr As String
    ''' <summary>
    ''' Screen point of the current press; Point.Empty means no press is active, which the move and
    ''' up handlers test before acting. ReviseLine and DrawResizeWuQuLine move it along during a
    ''' drag, so their deltas are per step and not totals from the press.
    ''' </summary>
    Public MouseDownP As Point
    ''' <summary>
    ''' True between a left press and its release. SelectRevisePoint skips its hit test while it is
    ''' set, so the sample being dragged in revise mode is not picked again.
    ''' </summary>
    Public MouseClicked As Boolean
    ''' <summary>
    ''' Holds the line index in X and the sample index in Y of the point picked in revise mode;
    ''' Point.Empty means nothing is picked.
    ''' </summary>
    Public TZ_LineIndex As Point
    ''' <summary>
    ''' Current mouse mode. A left release resets it to MO.DragRect, except on the two revise exits
    ''' in MouseUp, which leave revise mode active.
    ''' </summary>
    Public MouseOperate As MO
    Public p As Point
    Public p1 As Point
    ''' <summary>
    ''' Extent of the displayed data gathered by CaleScale: Right takes the longest line length, Top
    ''' the largest value and Bottom the smallest.
    ''' </summary>
    Private LineRect As New RectF
    ''' <summary>
    ''' View origin (CRect.Location) captured on every press that reaches the mode handling. MoveImg
    ''' pans relative to it, so a middle-button drag measures its whole offset from the press and
    ''' not from the previous move.
    ''' </summary>
    Private tmppf As PointF
    ''' <summary>
    ''' Rectangle in data units (samples and degrees) dragged out in revise mode. DrawSelectPoint
    ''' resets it to empty when no sample falls inside.
    ''' </summary>
    Public SelectRect As RectangleF
    ''' <summary>
    ''' Last hover point inside the plot while VecLine is on. picInfo_Paint reads the line values
    ''' under it.
    ''' </summary>
    Public LocInfo As Point
    ''' <summary>
    ''' Off-screen bitmap that holds the finished plot. Refresh redraws it in full and the picture
    ''' box's Paint handler only blits it, so any mark drawn into it outside Refresh lasts only
    ''' until the next Refresh.
    ''' </summary>
    Public DisplayImg As Bitmap
    Public BackImg As Bitmap
    Public Smooth As Boolean = False
    ''' <summary>
    ''' Full-data view in data units, with X in samples and Y in degrees. CalcRealRect, CaleRealRect
    ''' or CaleScale set it, and zooming out or resizing resets CRect to it.
    ''' </summary>
    Public RealRect As Rectangle
    Public CurrTech As Tech

    ''' <summary>
    ''' Saved annotations in data coordinates. DrawBiaoZhu(gr) redraws them on every Refresh, so
    ''' they follow pans and zooms; each file load clears them.
    ''' </summary>
    Public LstLabels As New List(Of LabelInfo)
    ''' <summary>
    ''' Saved two-border ranges whose StartX and EndX are sample indices. DrawTwoPoint(gr) draws
    ''' them, and CheckCanSelectObject lets either border be dragged.
    ''' </summary>
    Public LstTwoPoint As New List(Of TwoPointInfo)
    Public _DisplayFenXiLine As Boolean
    Public _DisplayBiaoZhu As Boolean
    Public _DisplayWenQuLine As Boolean
    ''' <summary>
    ''' Object grabbed in drag mode. While it is set, a left drag moves it instead of running the
    ''' current mode; the release commits its position and clears it.
    ''' </summary>
    Public SelectObj As SelectedObject = Nothing
    ''' <summary>
    ''' Set only by LoadDataFile. The cut tools also rewrite its raw buffer, and its SplitIndex
    ''' takes precedence over CurrFileInfo's for the split line.
    ''' </summary>
    Public CurrDataFile As DataFile
    ''' <summary>
    ''' Whole canvas minus the plot rectangle. It is rebuilt on every resize and filled white by the
    ''' single-argument DrawKeDu.
    ''' </summary>
    Private MyRegion As Region
    ''' <summary>
    ''' Only in mode 正常 are forecast lines drawn and channel titles always taken from CurrChannel
    ''' instead of the names passed to AddCheckBox.
    ''' </summary>
    Public OM As OpareteModule = OpareteModule.正常
    Private _bzFont As Font = System.Drawing.SystemFonts.DefaultFont

    Private TmpImg As Bitmap

    ''' <summary>
    ''' Horizontal and vertical guide lines placed by the user. Each keeps its position in PT(0) in
    ''' data units, so it stays on the same value across zooms.
    ''' </summary>
    Public LstAssistLine As New List(Of AssistLine)
    Private _displaydataline As Boolean
    Private _VecLine As Boolean
    Private _curroven As Oven

    Public Property DisplayGridLine As Boolean = True
    Public Property GridLineColor As Color = Color.Silver
    Public Property KeDuColor As Color = Color.Black
    Public Property DisplayYuce As Boolean
    Private Property BiaoZhuColor As Color = Color.Blue
    Private Property DisplayTextLabel As Boolean = True
    Private Property DisplaySlopeLabel As Boolean = True
    Private Property DisplayTempLabel As Boolean = True
    Private Property DisplayTimeLabel As Boolean = True
    Public Property CurrDataP As DataPostion = New DataPostion()
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DisplayVerticalLine As Boolean = False
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DisplayHorizontalLine As Boolean = False
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DisplayTwoPoint As Boolean = False
    Public Property DisplaySplitLine As Boolean
    ''' <summary>
    ''' Temperature that marks the oven entry while CurrOven.InTime is zero. DrawWenQuLine takes the
    ''' earliest sample at or above it across all lines.
    ''' </summary>
    Public Property ZoneDefaultStartTemp As Single = 42

#Region "事件定义"
    Public Event TimeWenUp(sender As Object, P1 As PointF, P2 As PointF)
    Public Event TempZoneUp(sender As Object, P1 As PointF, P11 As PointF)
    Public Event ChannelVisibleChange(sender As Object, index As Integer, value As Boolean)
    Public Event ChannelDoubelClick(sender As Object, p2 As Object)
    Public Event AssistLineChanged(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised with the range passed ByRef, so the handler can fill in or replace it. It fires when
    ''' a range is created and on every drag step of one of its borders.
    ''' </summary>
    Public Event CaleTwoPoint(ByVal sender As Object, ByRef two As TwoPointInfo)
    Public Event CurrInfo(ByVal sender As Object, ByVal value As String)
    Public Event LineChanged(sender As Object, p2 As Object)
    Public Event CanvalMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Public Event TempZoneChanged(sender As Object, p2 As Object)
    Public Event DataPostionChanged(sender As Object, al As DataPostion)
    ''' <summary>
    ''' Raised ByRef when a text label is placed. Whatever the handler writes into info is stored as
    ''' the label's Info and drawn after its StringValue.
    ''' </summary>
    Public Event InputTextLable(ByVal sender As Object, ByRef info As String)
#End Region
#End Region

    ''' <summary>
    ''' Reads an optional "Invalid" entry from the AppDomain data into MaxLowTemp. Samples read from
    ''' a DataFile that fall below that threshold become zero. A missing or unconvertible value
    ''' leaves the default untouched.
    ''' </summary>
    Public Sub New()
        '调用设计器所必需的
        InitializeComponent()
        Try
            Dim mx As Object = AppDomain.CurrentDomain.GetData("Invalid")
            If Not mx Is Nothing Then MaxLowTemp = mx
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the bitmap and plot rectangle for the given size right away, so Refresh has a
    ''' DisplayImg to draw into before the first SizeChanged arrives.
    ''' </summary>
    Public Sub New(ByVal sz As Size)
        Me.New()
        ReSizeCanvas(sz)
    End Sub

    ''' <summary>
    ''' Setting an oven recomputes the full view only when a DataFile is loaded. CalcRealRect widens
    ''' the Y range to the oven's hottest zone while zone lines are shown.
    ''' </summary>
    Public Property CurrOven() As Oven
        Get
            Return _curroven
        End Get
        Set(ByVal value As Oven)
            _curroven = value
            If CurrDataFile IsNot Nothing Then CalcRealRect()
        End Set
    End Property

    ''' <summary>
    ''' These display toggles redraw only after a file is loaded; before that CurrFileInfo.FileName
    ''' is Nothing and there is nothing to plot.
    ''' </summary>
    Public Property DisplayBiaoZhu() As Boolean
        Get
            Return _DisplayBiaoZhu
        End Get
        Set(ByVal value As Boolean)
            _DisplayBiaoZhu = value
            If CurrFileInfo.FileName IsNot Nothing Then Refresh()
        End Set
    End Property
    Public Property DisplayFenXiLine() As Boolean
        Get
            Return _DisplayFenXiLine
        End Get
        Set(ByVal value As Boolean)
            _DisplayFenXiLine = value
            If CurrFileInfo.FileName IsNot Nothing Then Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Besides redrawing, this recomputes the full view, because CalcRealRect counts the hottest
    ''' oven zone only while zone lines are on. Any current zoom is reset as a result.
    ''' </summary>
    Public Property DisplayWenQuLine() As Boolean
        Get
            Return _DisplayWenQuLine
        End Get
        Set(ByVal value As Boolean)
            _DisplayWenQuLine = value
            If CurrFileInfo.FileName IsNot Nothing Then
                CalcRealRect()
                Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' No redraw happens here, so the caller must refresh. The flag also decides whether the
    ''' data-row marker can be grabbed in CheckCanSelectObject.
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
    ''' Shadows the control's cursor and forwards it to the picture box, so reads return what the
    ''' mouse handlers set on CVS. The getter falls back to the base cursor while CVS is Nothing;
    ''' the setter needs CVS to exist.
    ''' </summary>
    Public Overloads Property Cursor() As System.Windows.Forms.Cursor
        Get
            If CVS IsNot Nothing Then
                Return CVS.Cursor
            Else
                Return MyBase.Cursor
            End If
        End Get
        Set(ByVal value As System.Windows.Forms.Cursor)
            CVS.Cursor = value
        End Set
    End Property
    ''' <summary>
    ''' Turning it on pins the floating value panel picInfo 10 pixels in from the picture box's
    ''' top-right corner, in front of the plot. MouseMove then tracks the cursor and repaints the
    ''' panel.
    ''' </summary>
    Public Property VecLine() As Boolean
        Get
            Return _VecLine
        End Get
        Set(ByVal value As Boolean)
            _VecLine = value
            If value Then
                picInfo.Location = New System.Drawing.Point(CVS.Right - picInfo.Width - 10, 0)
                picInfo.Visible = True
                picInfo.BringToFront()
            Else
                picInfo.Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the channel panel with one check box and one label per channel, right-aligned in
    ''' rows 19 pixels apart from y 40. The names "cbx"/"lbl" plus the 1-based index let
    ''' SetChannelPanel find a label later. Tag holds the 0-based index into Lines and CurrChannel
    ''' for the click handlers. Lines must already be filled, since each row reads Lines(i).Invalid.
    ''' </summary>
    Public Sub AddCheckBox(ByVal num As Integer, Optional ByVal dbname() As String = Nothing)
        Dim cbl(num) As CheckBox
        Dim l(num) As Label
        pnChannel.Controls.Clear()

        For i As Integer = 0 To num - 1
            cbl(i) = New CheckBox
            l(i) = New Label
            cbl(i).Name = "cbx" & i + 1
            l(i).Name = "lbl" & i + 1
            cbl(i).Text = ""
            pnChannel.Controls.Add(cbl(i))
            pnChannel.Controls.Add(l(i))
            cbl(i).Location = New System.Drawing.Point(pnChannel.Width - 93, 40 + i * 19)
            l(i).Location = New System.Drawing.Point(pnChannel.Width - 73, 40 + i * 19)
            cbl(i).Size = New Size(16, 17)
            l(i).Size = New Size(64, 17)
            l(i).TextAlign = ContentAlignment.MiddleCenter
            ' A title lookup fails when CurrChannel has fewer entries than num. The label then
            ' stays blank and the row is still built.
            Try
                If OM = CanvasModule.OpareteModule.正常 Then
                    l(i).Text = CurrChannel(i).Title
                Else
                    If dbname IsNot Nothing AndAlso dbname.Length > i Then
                        l(i).Text = dbname(i)
                    Else
                        l(i).Text = CurrChannel(i).Title
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Valid channels show their line colour, a contrasting text colour from GetFanColor
            ' and a checked box. Invalid channels, whose samples summed to zero on load, get a
            ' disabled white label and an unchecked, disabled box, so they cannot be shown.
            If Lines(i).Invalid = False Then
                l(i).BackColor = CurrChannel(i).color
                l(i).ForeColor = CanvasModule.GetFanColor(l(i).BackColor)
                cbl(i).Checked = True
            Else
                l(i).BackColor = Color.White
                l(i).ForeColor = Color.Black
                l(i).Enabled = False
                cbl(i).Enabled = False
                cbl(i).Checked = False
            End If
            l(i).Tag = i
            l(i).BorderStyle = BorderStyle.FixedSingle
            l(i).Font = New Font("宋体", 9, FontStyle.Bold)
            l(i).AutoEllipsis = True
            cbl(i).Tag = i

            cbl(i).Anchor = AnchorStyles.Top Or AnchorStyles.Right
            l(i).Anchor = AnchorStyles.Top Or AnchorStyles.Right

            If Lines(i).Invalid Then
                l(i).BackColor = Color.White
            End If
            ' Handlers are attached per row. The shared Tag is how cbx_CheckedChanged and
            ' lbl_Click know which line to change.
            AddHandler cbl(i).CheckedChanged, AddressOf cbx_CheckedChanged
            AddHandler l(i).Click, AddressOf lbl_Click
        Next
    End Sub
    ''' <summary>
    ''' Finds the label by the name AddCheckBox gave it, so index here is 0-based. A missing label
    ''' is ignored.
    ''' </summary>
    Public Sub SetChannelPanel(ByVal index As Integer, ByVal c As Color, ByVal t As String)
        Dim l As Label = pnChannel.Controls.Item("lbl" & (index + 1))
        If l IsNot Nothing Then
            l.BackColor = c
            l.ForeColor = CanvasModule.GetFanColor(c)
            l.Text = t
        End If
    End Sub
    ''' <summary>
    ''' Clicking a channel label toggles emphasis. The Fixed3D border marks the emphasised state,
    ''' and the line's pen goes from 1 to 2.5 pixels, which DrawNewLine picks up on the refresh.
    ''' </summary>
    Private Sub lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l As Label = DirectCast(sender, Label)

        If l.BorderStyle = BorderStyle.Fixed3D Then
            l.BorderStyle = BorderStyle.FixedSingle
            Lines(CType(l.Tag, Int32)).PenWidth = 1
        Else
            l.BorderStyle = BorderStyle.Fixed3D
            Lines(CType(l.Tag, Int32)).PenWidth = 2.5
        End If
        Me.Refresh()

    End Sub

#Region "鼠标操作处理"
    ''' <summary>
    ''' With a picked sample, a vertical drag is converted to degrees: the pixel delta divided by
    ''' Ybei and rounded to 0.1. It is subtracted because screen Y grows downward. For example, Ybei
    ''' 2 and a 5-pixel drag down give 2.5, so the sample drops 2.5 degrees. Without a picked
    ''' sample, the method draws the rubber-band rectangle for selecting samples.
    ''' </summary>
    Public Sub ReviseLine(ByVal e As Point, ByVal e2 As Point)
        If TZ_LineIndex <> Point.Empty Then
            Try
                Me.CVS.Cursor = Cursors.SizeNS
                Dim mpf As PointF = New PointF(e.X - MouseDownP.X, e.Y - MouseDownP.Y)
                mpf.Y = Math.Round(mpf.Y / Me.Ybei, 1)
                ' A delta that rounds to zero leaves MouseDownP where it is, so a slow drag
                ' accumulates until it reaches 0.1 degree. Once applied, MouseDownP moves to the
                ' cursor and the loaded data is flagged as edited.
                If Not mpf.Y = 0 Then
                    Lines(TZ_LineIndex.X).Line(TZ_LineIndex.Y).Y -= mpf.Y
                    CurrFileInfo.LineChanged = True
                    MouseDownP = e
                    Me.Refresh()
                    Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
                End If
            Catch ex As Exception

            End Try
        Else
            lblimg = DisplayImg.Clone
            Dim gr As Graphics = Graphics.FromImage(lblimg)
            Dim p As New Pen(Color.Black)
            p.DashStyle = DashStyle.Dash

            gr.DrawRectangle(p, New Rectangle(Math.Min(MouseDownP.X, e2.X), Math.Min(MouseDownP.Y, e2.Y), Math.Abs(MouseDownP.X - e2.X), Math.Abs(MouseDownP.Y - e2.Y)))
            Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
            gr.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Records the press and ignores presses above, below or right of the plot. In drag mode, a
    ''' left press on a grabbable object selects it and leaves early, so no mode action runs.
    ''' Otherwise the handler saves the view origin for panning and clamps the start point for modes
    ''' that need it inside the plot. For the two line-measure modes it draws a start marker into
    ''' DisplayImg, which lasts until the next Refresh.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles CVS.MouseDown
        If CurrFileInfo.FileName Is Nothing Then Exit Sub

        MouseDownP = e.Location

        ' 过滤向图形外点击
        If e.Y < Me.DrawRect.Top Or e.Y > DrawRect.Bottom Or e.X > Me.DrawRect.Right Then Exit Sub
        ' end 过滤向图形外点击
        If e.Y > Me.DrawRect.Top And e.Y < Me.DrawRect.Bottom And e.X < Me.DrawRect.Right And e.X > Me.DrawRect.Left Then
            If MouseOperate = MO.DragRect Then
                If e.Button = MouseButtons.Left Then
                    Dim s As SelectedObject = Nothing
                    ' A hit replaces SelectObj; a miss keeps any object that is still set, and the
                    ' early exit below then applies to that object.
                    s = CheckCanSelectObject(e.Location)
                    If s IsNot Nothing Then
                        SelectObj = s
                    End If
                End If
                If SelectObj IsNot Nothing Then
                    CVS.Cursor = SelectObj.cur
                    Exit Sub
                End If
            End If
        End If

        ' Saved for MoveImg, which pans relative to the view as it was at press time.
        tmppf = CRect.Location
        If e.Button = Windows.Forms.MouseButtons.Left Then
            With Me
                Select Case MouseOperate
                    ' The start point is pushed to the plot's left edge, so label arrows and
                    ' vertical guides never begin in the axis margin; horizontal guides get the
                    ' same treatment at the top edge.
                    Case MO.CaleMaxTemp, MO.TimeNoTempUp, MO.CaleSlopeTemp, MO.TextLabel, MO.VertiacalLine
                        MouseDownP.X = Math.Max(MouseDownP.X, Me.DrawRect.X)
                    Case MO.HorizontalLine
                        MouseDownP.Y = Math.Max(MouseDownP.Y, Me.DrawRect.Y)
                    Case MO.ResizeTemp
                        CVS.Cursor = Cursors.VSplit
                    Case MO.WenTimeUpLine
                        Dim p As New Pen(System.Drawing.Color.Black)
                        p.DashStyle = Drawing2D.DashStyle.Dash
                        Dim gr As Graphics = Graphics.FromImage(DisplayImg)
                        gr.DrawLine(p, e.X, DrawRect.Top, e.X, DrawRect.Bottom)
                        CVS.Image = DisplayImg
                        gr.Dispose()
                    Case MO.WenUpLine
                        Dim p As New Pen(System.Drawing.Color.Black)
                        p.DashStyle = Drawing2D.DashStyle.Dash
                        Dim gr As Graphics = Graphics.FromImage(DisplayImg)
                        gr.DrawLine(p, DrawRect.X, e.Y, DrawRect.Right, e.Y)
                        CVS.Image = DisplayImg
                        gr.Dispose()
                    Case MO.Revise
                End Select
            End With
        End If
        ' Set after the mode handling. SelectRevisePoint stops hit-testing while it is true.
        If e.Button = Windows.Forms.MouseButtons.Left Then MouseClicked = True
        RaiseEvent CanvalMouseDown(Me, e)
    End Sub
    ''' <summary>
    ''' Clamps a point into rect on both axes. For example, with rect (50,20,740,430), the point
    ''' (10,500) becomes (50,450).
    ''' </summary>
    Public Function XianZhiMousePoint(ByVal e As Point, ByVal rect As Rectangle) As Point
        Dim mp As Point
        mp.X = Math.Min(e.X, rect.Right)
        mp.X = Math.Max(mp.X, rect.Left)
        mp.Y = Math.Min(e.Y, rect.Bottom)
        mp.Y = Math.Max(mp.Y, rect.Top)
        Return mp
    End Function
    ''' <summary>
    ''' Reports the value under the cursor, then dispatches by button. The middle button pans. The
    ''' left button drags the grabbed object or previews the current mode from MouseDownP to the
    ''' clamped point. With no button, it does hover work: highlighting revise samples, previewing
    ''' guide lines and switching the cursor over grabbable objects. Previews draw on copies of
    ''' DisplayImg straight to the screen.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
                                        Handles CVS.MouseMove
        If CurrFileInfo.FileName Is Nothing Then Exit Sub

        If DrawRect.Contains(e.X, e.Y) Then
            RaiseEvent CurrInfo(Me, GetCurrentInfo(New Point(e.X, e.Y)))
        End If

        ' Clamped copy of the cursor, used by previews so rubber bands and markers stay inside the
        ' plot. Panning and object drags use the raw location instead.
        Dim mp As Point = XianZhiMousePoint(New Point(e.X, e.Y), Me.DrawRect)

        If e.Button = MouseButtons.Middle Then
            MoveImg(e.Location)
        ElseIf e.Button = MouseButtons.Left Then
            If SelectObj IsNot Nothing Then
                DrawDropSelectLine(e.Location, Me.MouseDownP, CVS)
            ElseIf Me.MouseDownP <> Point.Empty Then
                Select Case MouseOperate
                    Case MO.CaleMaxTemp, MO.TimeNoTempUp, MO.CaleSlopeTemp, MO.TextLabel
                        DrawBiaoZhu(mp)
                    Case MO.DragRect
                        DrawZoomRect(mp)
                    Case MO.ResizeTemp
                        DrawResizeWuQuLine(e.Location)
                    Case MO.WenTimeUpLine
                        DrawWenTimeUpLine(mp)
                    Case MO.WenUpLine
                        DrawWenUpLine(mp)
                    Case MO.Revise
                        ReviseLine(e.Location, mp)
                    Case MO.CLineSelectTemp
                        DrawTwoPoint(mp, MouseDownP, CVS)
                End Select
            End If
        ElseIf e.Button = MouseButtons.None Then
            If MouseOperate = MO.Revise Then
                SelectRevisePoint(e.Location)
            Else
                ' The guide-line modes leave the handler early, so the VecLine tracking at the end
                ' does not run for them.
                If MouseOperate = MO.VertiacalLine Then DrawVecLine(mp, CVS, True) : CVS.Cursor = Cursors.VSplit : Exit Sub
                If MouseOperate = MO.HorizontalLine Then DrawHorizontalLine(mp, CVS) : CVS.Cursor = Cursors.HSplit : Exit Sub

                If MouseOperate = MO.CaleMaxTemp Then
                    CVS.Cursor = Cursors.Cross
                ElseIf MouseOperate = MO.TextLabel Then
                    CVS.Cursor = Cursors.Cross
                ElseIf MouseOperate = MO.CaleSlopeTemp Then
                    CVS.Cursor = Cursors.Cross
                ElseIf MouseOperate = MO.TimeNoTempUp Then
                    CVS.Cursor = Cursors.Cross
                ElseIf MouseOperate = MO.ResizeTemp Then
                    CVS.Cursor = Cursors.VSplit
                Else
                    ' In the remaining modes, each hover first drops any grabbed object and then
                    ' tests what lies under the cursor. The cursor therefore changes only over
                    ' something MouseDown can grab.
                    SelectObj = Nothing
                    If SelectObj Is Nothing Then
                        Dim s As SelectedObject = CheckCanSelectObject(e.Location)
                        If s IsNot Nothing Then
                            CVS.Cursor = s.cur
                        Else
                            CVS.Cursor = Cursors.Default
                        End If
                    End If
                End If
            End If
        End If
        ' With VecLine on, the hover point drives the floating value panel and a cursor line drawn
        ' without text.
        If (Me.VecLine AndAlso Me.DrawRect.Contains(e.Location)) AndAlso e.Button = MouseButtons.None Then
            Me.LocInfo = e.Location
            Me.picInfo.Invalidate()
            DrawVecLine(mp, CVS, False)
        End If
    End Sub
    ''' <summary>
    ''' Commits what the press and drag built: a grabbed object's final position, a zoom, a stored
    ''' label, guide line or two-border range, a line cut, or a revise selection. Except for the two
    ''' revise exits, a left release then returns the mode to DragRect and clears MouseDownP.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) _
                                    Handles CVS.MouseUp
        CVS.Cursor = Cursors.Default
        CVS.Cursor = Cursors.Default
        If CurrFileInfo.FileName Is Nothing Then Exit Sub
        Dim mp As Point = XianZhiMousePoint(New Point(e.X, e.Y), Me.DrawRect)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MouseClicked = False
            If SelectObj IsNot Nothing Then
                CVS.Cursor = Cursors.Default
                CaleSelectObject(SelectObj, e.Location, MouseDownP, True)
                SelectObj = Nothing
            ElseIf Me.MouseDownP <> New Point(0, 0) Then
                Select Case MouseOperate
                    Case MO.DragRect
                        ' Zooms only when the drag went right and down. Any other direction,
                        ' including a plain click, resets the view to the full data in RealRect.
                        If e.X > MouseDownP.X And e.Y > MouseDownP.Y Then
                            Dim trect As Rectangle = CanvasModule.FormatRect(Me, MouseDownP, New Point(mp.X, mp.Y), False)
                            FormatRectData(trect)
                            Me.Refresh()
                        Else
                            Me.CRect.Location = Point.Empty
                            Me.Xbei = Me.DrawRect.Width / Me.RealRect.Width
                            Me.Ybei = Me.DrawRect.Height / Me.RealRect.Height
                            Me.CRect = Me.RealRect
                            Me.Refresh()
                        End If
                        Me.CVS.Image = Me.DisplayImg
                        MouseDownP = Point.Empty
                    ' The text is built for the clamped point first, then the end point is moved
                    ' so the text fits: X stays at least one text width from both plot edges, and
                    ' Y at least half a text height from the top and bottom. TimeNoTempUp forces
                    ' the end onto the start's row, and the text is rebuilt for the moved end.
                    Case MO.CaleMaxTemp, MO.TimeNoTempUp, MO.CaleSlopeTemp, MO.TextLabel
                        Dim info As String = String.Empty
                        Dim gr As Graphics = Graphics.FromImage(DisplayImg)
                        Dim f As Font = New Font("宋体", 9)
                        tmpBiaozhuStr = CanvasModule.MakeBiaoZhuStr(Me, mp, MouseDownP, MouseOperate)
                        Dim s As SizeF = gr.MeasureString(tmpBiaozhuStr, f)
                        Dim mp2 As Point
                        mp2.X = Math.Min(mp.X, Me.DrawRect.Right - s.Width)
                        mp2.X = Math.Max(mp2.X, Me.DrawRect.Left + s.Width)
                        mp2.Y = Math.Min(mp.Y, Me.DrawRect.Bottom - s.Height \ 2)
                        mp2.Y = Math.Max(mp2.Y, Me.DrawRect.Top + s.Height \ 2)
                        If MouseOperate = MO.TimeNoTempUp Then mp2.Y = MouseDownP.Y

                        tmpBiaozhuStr = CanvasModule.MakeBiaoZhuStr(Me, mp2, MouseDownP, MouseOperate)
                        ' For text labels, the InputTextLable handler supplies the text through
                        ' info, which is stored with the label below.
                        If MouseOperate = MO.TextLabel Then
                            RaiseEvent InputTextLable(Me, info)
                            s = gr.MeasureString(tmpBiaozhuStr, f)
                            gr.DrawString(tmpBiaozhuStr, f, New SolidBrush(Color.Blue), mp2.X, mp2.Y - s.Height / 2)
                        End If
                        ' Both ends are stored in data coordinates from GetPointRealValue, so
                        ' DrawBiaoZhu can redraw the label at any zoom. A label with neither text
                        ' nor info is dropped.
                        Dim li As New LabelInfo()
                        With li
                            .Tp = MouseOperate
                            .P1 = GetPointRealValue(MouseDownP, False)
                            .p2 = GetPointRealValue(mp2, False)
                            .StringValue = tmpBiaozhuStr
                            .Info = info
                        End With
                        gr.Dispose()
                        If li.StringValue <> "" Or li.Info <> "" Then LstLabels.Add(li)

                        Me.Refresh()
                        Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using

                        MouseDownP = New Point(0, 0)
                    ' Both line-measure modes convert the start and end to data values and hand
                    ' them to the event handler. The end marker is drawn into DisplayImg and stays
                    ' until the next Refresh.
                    Case MO.WenTimeUpLine
                        Dim p As New Pen(System.Drawing.Color.Black)
                        p.DashStyle = Drawing2D.DashStyle.Dash
                        Dim secP As PointF = GetPointShiJiValue(MouseDownP)
                        Dim thirftP As PointF = GetPointShiJiValue(mp)
                        Dim gr As Graphics = Graphics.FromImage(DisplayImg)
                        gr.DrawLine(p, mp.X, DrawRect.Top, mp.X, DrawRect.Bottom)
                        CVS.Image = DisplayImg
                        gr.Dispose()
                        RaiseEvent TimeWenUp(Me, secP, thirftP)
                    Case MO.WenUpLine
                        Dim p As New Pen(System.Drawing.Color.Black)
                        p.DashStyle = Drawing2D.DashStyle.Dash
                        Dim secP As PointF = GetPointShiJiValue(MouseDownP)
                        Dim thirftP As PointF = GetPointShiJiValue(mp)
                        Dim gr As Graphics = Graphics.FromImage(DisplayImg)
                        gr.DrawLine(p, DrawRect.X, mp.Y, DrawRect.Right, mp.Y)
                        CVS.Image = DisplayImg
                        gr.Dispose()
                        RaiseEvent TempZoneUp(Me, secP, thirftP)
                    Case MO.Revise
                        ' Releasing after dragging a picked sample ends the edit. These exits skip
                        ' the mode reset at the end of the handler, so revise mode stays active
                        ' for the next sample.
                        If TZ_LineIndex <> Point.Empty Then
                            Me.SelectRect = RectangleF.Empty
                            TZ_LineIndex = Point.Empty
                            Me.Refresh()
                            CVS.Image = DisplayImg
                            Exit Sub
                        Else
                            ' With no sample picked, the drag outlines a selection. It is
                            ' converted to a data-unit rectangle with positive size, and
                            ' DrawSelectPoint marks the samples inside it.
                            Me.Refresh()
                            Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
                            Dim tp1 As PointF = GetPointShiJiValue(MouseDownP)
                            Dim tp2 As PointF = GetPointShiJiValue(New Point(e.X, e.Y))
                            SelectRect = New RectangleF(Math.Min(tp1.X, tp2.X), Math.Min(tp1.Y, tp2.Y), Math.Abs(tp2.X - tp1.X), Math.Abs(tp1.Y - tp2.Y))
                            DrawSelectPoint(SelectRect)
                            Exit Sub
                        End If
                    ' Range borders are stored as whole sample indices, with StartX the smaller of
                    ' the two, whichever way the drag went.
                    Case MO.CLineSelectTemp
                        Dim tp As New TwoPointInfo
                        Dim TmpP1 As PointF = GetPointRealValue(MouseDownP, False)
                        Dim TmpP2 As PointF = GetPointRealValue(mp, False)
                        If TmpP2.X > TmpP1.X Then
                            tp.StartX = CInt(TmpP1.X)
                            tp.EndX = CInt(TmpP2.X)
                        Else
                            tp.StartX = CInt(TmpP2.X)
                            tp.EndX = CInt(TmpP1.X)
                        End If

                        Me.LstTwoPoint.Add(tp)
                        RaiseEvent CaleTwoPoint(Me, tp)
                        Me.Refresh()
                    ' GetPointRealValue with round=True stores the guide at a whole degree in Y; X
                    ' stays fractional.
                    Case MO.HorizontalLine, MO.VertiacalLine
                        Dim s As String = String.Empty

                        Dim ass As New AssistLine
                        With ass
                            .Tp = Me.MouseOperate
                            .PT(0) = GetPointRealValue(MouseDownP, True)
                            .Info = s
                        End With

                        Me.LstAssistLine.Add(ass)

                        Me.Refresh()
                        MouseDownP = New Point(0, 0)
                        RaiseEvent AssistLineChanged(Me, Nothing)

                    ' MO.DelLeft calls DelFromRight, which keeps the samples left of the press
                    ' point; MO.DelRight calls DelFromLeft, which keeps those to its right. Cale
                    ' then rebuilds the full view from the shortened lines.
                    Case MO.DelLeft
                        DelFromRight()
                        Me.Cale()
                        Me.Refresh()
                        RaiseEvent LineChanged(Me, Nothing)

                    Case MO.DelRight
                        Me.DelFromLeft()
                        Me.Cale()
                        Me.Refresh()
                        RaiseEvent LineChanged(Me, Nothing)
                    Case MO.ResizeTemp
                        RaiseEvent TempZoneChanged(Me, Nothing)
                End Select
            End If
            Me.MouseOperate = MO.DragRect
        End If
        Me.MouseDownP = Point.Empty
    End Sub
    ''' <summary>
    ''' Drags the floating panel. p1 is the press offset inside the panel, so setting its location
    ''' to the location plus (e - p1) keeps the same spot of the panel under the mouse.
    ''' </summary>
    Private Sub picInfo_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picInfo.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim p As New Point(e.X + sender.Location.X - p1.X, e.Y + sender.Location.Y - p1.Y)
            sender.Location = p
        End If
    End Sub
    Private Sub picInfo_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picInfo.MouseDown
        p1 = e.Location
    End Sub
    ''' <summary>
    ''' Maps a screen point to a status string. The temperature part is (DrawRect.Bottom - y) / Ybei
    ''' + CRect.Y, rounded to 0.1, followed by ℃. The time part is the clock time of the sample
    ''' under X, CInt((x - Left) / Xbei + CRect.X) times Interval seconds after StartTm. For
    ''' example, Interval 2 and sample 45 give StartTm plus 90 s. A time on a later day than StartTm
    ''' gets the day-of-month prefix. Either part stays empty when its conversion throws.
    ''' </summary>
    Public Function GetCurrentInfo(ByVal e As Point) As String
        Dim r1 As String = ""
        Dim r2 As String = ""
        Try
            Dim tmp As Decimal = CDec((Me.DrawRect.Bottom - e.Y) / Me.Ybei + Me.CRect.Location.Y)
            r1 = Math.Round(tmp, 1) & "℃ "
        Catch ex As Exception

        End Try
        Try

            r2 = CanvasModule.Secend2Time(CInt(CInt((e.X - Me.DrawRect.Left) / Me.Xbei + Me.CRect.X) * Val(Me.CurrFileInfo.Interval))) & "s"
            Dim MinDay As Date = Me.CurrFileInfo.StartTm
            Dim Cursec As Integer = CInt(CInt((e.X - Me.DrawRect.Left) / Me.Xbei + Me.CRect.X) * Val(Me.CurrFileInfo.Interval))
            Dim curDate As Date = MinDay.AddSeconds(Cursec)
            If curDate.Date <> MinDay.Date Then
                r2 = curDate.ToString("dd HH:mm:ss")
            Else
                r2 = curDate.ToString("HH:mm:ss")
            End If

        Catch ex As Exception

        End Try
        Return r1 & r2
    End Function
    ''' <summary>
    ''' Marks every displayed sample inside rect, given in data units, with a small filled square. A
    ''' sample maps to the screen as x = (X - CRect.X) * Xbei + DrawRect.X and y = DrawRect.Bottom -
    ''' (Y - CRect.Y) * Ybei. The marks go straight into DisplayImg, so they last until the next
    ''' Refresh. SelectRect is cleared when nothing matched; the return value is True in every case.
    ''' </summary>
    Public Function DrawSelectPoint(ByVal rect As RectangleF) As Boolean
        Dim b As Boolean
        If Lines IsNot Nothing Then
            Dim gr As Graphics = Graphics.FromImage(Me.DisplayImg)
            For i As Integer = 0 To Lines.Count - 1
                If Lines(i).Display Then
                    Dim p As New Pen(Color.DarkGreen, 1)
                    p.DashStyle = DashStyle.Dash
                    For k As Integer = 0 To Lines(i).Line.Length - 1
                        Dim pf As PointF = Lines(i).Line(k)
                        If rect.Contains(pf) Then
                            b = True
                            pf.X = pf.X - Me.CRect.X
                            pf.Y = pf.Y - Me.CRect.Y
                            pf.X = pf.X * Me.Xbei
                            pf.Y = pf.Y * Me.Ybei
                            pf = New PointF(pf.X + Me.DrawRect.X, pf.Y + Me.DrawRect.Y)
                            pf.Y = Me.DrawRect.Bottom - pf.Y + Me.DrawRect.Y

                            gr.DrawRectangle(p, New Rectangle(pf.X - 3, pf.Y - 3, 7, 7))
                            gr.FillRectangle(New SolidBrush(p.Color), New Rectangle(pf.X - 2, pf.Y - 2, 5, 5))
                        End If
                    Next
                End If
            Next

            Try

                Using onScreen As Graphics = Me.CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
                CVS.Image = Me.DisplayImg
                gr.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Not b Then SelectRect = RectangleF.Empty

        Return True
    End Function
    ''' <summary>
    ''' Repeats its pass until pnChannel has no controls left, unhooking and disposing each check
    ''' box and label it removes.
    ''' </summary>
    Public Sub ClearPboxControl()
        While Me.pnChannel.Controls.Count <> 0
            For Each c As Control In pnChannel.Controls
                If TypeOf (c) Is CheckBox Then
                    Dim mycbx As CheckBox = DirectCast(c, CheckBox)
                    RemoveHandler mycbx.Click, AddressOf cbx_CheckedChanged
                    pnChannel.Controls.Remove(mycbx)
                    mycbx.Dispose()
                End If
                If TypeOf (c) Is Label Then
                    Dim l As Label = DirectCast(c, Label)
                    RemoveHandler l.Click, AddressOf lbl_Click
                    pnChannel.Controls.Remove(l)
                    l.Dispose()
                End If
            Next
        End While
    End Sub
    ''' <summary>
    ''' Showing or hiding a channel recomputes the full view from the displayed lines only
    ''' (CaleRealRect), so the Y range follows what is visible and any zoom is reset.
    ''' </summary>
    Private Sub cbx_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mycbx As CheckBox = DirectCast(sender, CheckBox)
        Lines(CInt(mycbx.Tag)).Display = mycbx.Checked
        CaleRealRect()

        Me.Refresh()
        RaiseEvent ChannelVisibleChange(Me, CInt(mycbx.Tag.ToString), mycbx.Checked)
    End Sub
    ''' <summary>
    ''' Sizes the panel to the widest entry plus 20 pixels across, and 20 pixels per row plus 10
    ''' down, capped at the picture box height. If the panel would then overflow the picture box, it
    ''' moves back to the top right. Each entry is drawn in its line colour, centred vertically in
    ''' its 20-pixel row.
    ''' </summary>
    Private Sub picInfo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picInfo.Paint

        Dim l As List(Of GetInfo) = GetInfos(Me.LocInfo)
        If l.Count = 0 Then Exit Sub
        Dim s(l.Count - 1) As SizeF
        Dim x As Integer = 0
        Dim y As Integer = l.Count * 20 + 10
        For i As Integer = 0 To l.Count - 1
            s(i) = e.Graphics.MeasureString(l(i).str, Control.DefaultFont)
            If s(i).Width > x Then x = s(i).Width
        Next
        x = x + 20
        For i As Integer = 0 To l.Count - 1
            If Me.picInfo.Width < x OrElse Me.picInfo.Height < y Then
                Me.picInfo.Size = New Size(x, Math.Min(CVS.Height, y))
                If Me.picInfo.Right > Me.CVS.Right OrElse Me.picInfo.Bottom > CVS.Bottom Then
                    Me.picInfo.Location = New System.Drawing.Point(Me.CVS.Width - 10 - x, 0)
                End If
            End If
            With e.Graphics
                Using sb As New SolidBrush(l(i).color)
                    .DrawString(l(i).str, Control.DefaultFont, sb, 10, i * 20 + (20 - s(i).Height) \ 2 + 1)
                End Using
            End With
        Next
    End Sub

    ''' <summary>
    ''' Preview guides for the two line-measure modes are drawn on a copy of DisplayImg, so only the
    ''' latest position is ever on screen.
    ''' </summary>
    Public Sub DrawWenUpLine(ByVal e2 As Point)
        lblimg = DisplayImg.Clone
        Using p As New Pen(System.Drawing.Color.Black)
            p.DashStyle = Drawing2D.DashStyle.Dash
            Using gr As Graphics = Graphics.FromImage(lblimg)
                gr.DrawLine(p, DrawRect.X, e2.Y, DrawRect.Right, e2.Y)
                Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
            End Using
        End Using
    End Sub
    Public Sub DrawWenTimeUpLine(ByVal e2 As Point)
        lblimg = DisplayImg.Clone
        Using p As New Pen(System.Drawing.Color.Black)
            p.DashStyle = Drawing2D.DashStyle.Dash
            Using gr As Graphics = Graphics.FromImage(lblimg)
                gr.DrawLine(p, e2.X, DrawRect.Top, e2.X, DrawRect.Bottom)
                Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Live label preview. It builds the text for the current end point and clamps the arrow end
    ''' exactly as MouseUp will, so the preview matches what gets stored. When the end lies left of
    ''' the start, the text shifts one text width left to sit beyond the arrow tip. Text labels show
    ''' only the arrow, because their text comes from the InputTextLable handler on release.
    ''' </summary>
    Public Sub DrawBiaoZhu(ByVal e2 As Point)
        lblimg = DisplayImg.Clone
        Dim mp2 As Point
        Dim gr As Graphics = Graphics.FromImage(lblimg)
        Dim f As Font = New Font("宋体", 9)
        Dim ArrowPen As New Pen(System.Drawing.Color.Black)
        ArrowPen.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor
        ArrowPen.StartCap = System.Drawing.Drawing2D.LineCap.SquareAnchor
        tmpBiaozhuStr = CanvasModule.MakeBiaoZhuStr(Me, e2, MouseDownP, Me.MouseOperate)
        Dim s As SizeF = gr.MeasureString(tmpBiaozhuStr, f)

        mp2.X = Math.Min(e2.X, Me.DrawRect.Right - s.Width)
        mp2.X = Math.Max(mp2.X, Me.DrawRect.Left + s.Width)
        mp2.Y = Math.Min(e2.Y, Me.DrawRect.Bottom - s.Height \ 2)
        mp2.Y = Math.Max(mp2.Y, Me.DrawRect.Top + s.Height \ 2)
        If MouseOperate = MO.TimeNoTempUp Then mp2.Y = MouseDownP.Y

        If MouseOperate = MO.TimeNoTempUp Then
            gr.DrawLine(ArrowPen, MouseDownP.X, MouseDownP.Y, mp2.X, MouseDownP.Y)
        Else
            gr.DrawLine(ArrowPen, MouseDownP.X, MouseDownP.Y, mp2.X, mp2.Y)
        End If

        tmpBiaozhuStr = CanvasModule.MakeBiaoZhuStr(Me, mp2, MouseDownP, Me.MouseOperate)
        If mp2.X < MouseDownP.X Then mp2.X -= s.Width

        If Me.MouseOperate <> MO.TextLabel Then
            gr.DrawString(tmpBiaozhuStr, f, New SolidBrush(System.Drawing.Color.Blue), mp2.X, mp2.Y - s.Height / 2)
        End If

        Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
        gr.Dispose()
    End Sub
    ''' <summary>
    ''' Normalises the rectangle with Min and Abs, so dragging in any direction draws the same
    ''' outline between the press point and e2.
    ''' </summary>
    Public Sub DrawZoomRect(ByVal e2 As Point)
        lblimg = DisplayImg.Clone
        Dim gr As Graphics = Graphics.FromImage(lblimg)
        Dim p As New Pen(Color.Black)
        p.DashStyle = DashStyle.Dash

        gr.DrawRectangle(p, New Rectangle(Math.Min(MouseDownP.X, e2.X), Math.Min(MouseDownP.Y, e2.Y), Math.Abs(MouseDownP.X - e2.X), Math.Abs(MouseDownP.Y - e2.Y)))

        Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' A horizontal drag shifts the oven entry sample CurrOven.InTime by pixels / Xbei. MouseDownP
    ''' then advances, so each move adds only its own delta, and the full Refresh redraws the zone
    ''' lines at the new offset.
    ''' </summary>
    Public Sub DrawResizeWuQuLine(ByVal e As Point)
        Dim mpf As New Point(e.X - MouseDownP.X, e.Y - MouseDownP.Y)

        mpf.X = mpf.X / Me.Xbei
        mpf.Y = mpf.Y / Me.Ybei
        CurrOven.InTime += mpf.X
        Dim tc As Int32 = My.Computer.Clock.TickCount
        Me.Refresh()
        Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
        MouseDownP = e
    End Sub
    ''' <summary>
    ''' Converts the cursor to data coordinates, with X rounded to a whole sample and Y to 0.1
    ''' degree. It picks the first displayed sample whose |dX| + |dY| is below 1. For example, a
    ''' cursor at (120, 85.3) matches the sample (120, 85.0) but not (121, 85.3). The highlight goes
    ''' on a copy of DisplayImg, and TZ_LineIndex records (line, sample) for ReviseLine. With no
    ''' match, TZ_LineIndex ends empty and the clean plot is blitted.
    ''' </summary>
    Public Sub SelectRevisePoint(ByVal e As Point)

        If Not MouseClicked Then
            Dim b As Boolean = False
            Dim p As New Pen(Color.Black, 3)
            Dim pf As New PointF(e.X - DrawRect.Location.X, e.Y - DrawRect.Y)
            pf.X = pf.X / Xbei
            pf.Y = (DrawRect.Height - pf.Y) / Ybei
            pf.X = pf.X + CRect.X
            pf.Y = pf.Y + CRect.Y
            pf.X = Math.Round(pf.X, 0)
            pf.Y = Math.Round(pf.Y, 1)
            Dim gp As New GraphicsPath

            For i As Integer = 0 To Lines.Count - 1
                If Lines(i).Display Then
                    For k As Integer = 0 To Lines(i).Line.Length - 1
                        Dim pf2 As PointF = Lines(i).Line(k)
                        If Math.Abs(pf.X - pf2.X) + Math.Abs(pf.Y - pf2.Y) < 1 Then
                            TZ_LineIndex = New Point(i, k)
                            pf2.X = pf2.X - Me.CRect.X
                            pf2.Y = pf2.Y - Me.CRect.Y
                            pf2.X = pf2.X * Me.Xbei
                            pf2.Y = pf2.Y * Me.Ybei
                            pf2 = New PointF(pf2.X + Me.DrawRect.X, pf2.Y + Me.DrawRect.Y)
                            pf2.Y = Me.DrawRect.Bottom - pf2.Y + Me.DrawRect.Y

                            lblimg = DisplayImg.Clone
                            Dim gr As Graphics = Graphics.FromImage(lblimg)
                            gr.DrawRectangle(Pens.Firebrick, New Rectangle(pf2.X - 3, pf2.Y - 3, 7, 7))
                            gr.FillRectangle(Brushes.Blue, New Rectangle(pf2.X - 4, pf2.Y - 4, 9, 9))

                            Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(lblimg, Point.Empty) : End Using
                            b = True
                            Exit Sub
                        Else
                            TZ_LineIndex = Point.Empty
                        End If
                    Next
                End If
            Next
            If b Then Me.Refresh()
            Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
        End If

    End Sub

    ''' <summary>
    ''' Returns one row for each valid, displayed line that has a sample at the cursor index, plus a
    ''' final black row holding the spread, max minus min. For example, values 200.5 and 198.0 add
    ''' "▲ 2.5℃". The index is capped at RealRect.Width. A negative index gives an empty list, which
    ''' makes picInfo_Paint draw nothing.
    ''' </summary>
    Public Function GetInfos(ByVal e As Point) As List(Of GetInfo)
        Dim r As New List(Of GetInfo)
        Dim v As Decimal
        Dim index As Integer = Math.Min(CInt((e.X - Me.DrawRect.Left) / Me.Xbei + Me.CRect.X), RealRect.Width)
        Dim maxv As Decimal = Decimal.MinValue
        Dim minv As Decimal = Decimal.MaxValue
        If Lines IsNot Nothing AndAlso Lines.Count > 0 Then
            For i As Integer = 0 To Lines.Count - 1
                If (Lines(i) IsNot Nothing And Not Lines(i).Invalid AndAlso Lines(i).Display AndAlso Lines(i).Line.Length > index) And index > -1 Then
                    v = CDec(Lines(i).Line(index).Y)
                    If v > maxv Then maxv = v
                    If v < minv Then minv = v
                    Dim gi As New GetInfo
                    gi.color = Lines(i).Color
                    gi.index = i
                    gi.value = v
                    gi.str = "■ " & v.ToString & "℃"
                    r.Add(gi)
                End If
            Next
        End If
        If r.Count > 0 Then
            Dim total As New GetInfo
            total.color = Color.Black
            total.index = 0
            total.value = maxv - minv
            total.str = "▲ " & total.value & "℃"
            r.Add(total)
        End If
        Return r
    End Function

    ''' <summary>
    ''' Pans relative to the origin saved on press. X becomes tmppf.X - dx / Xbei and Y becomes
    ''' tmppf.Y + dy / Ybei, rounded to 0.1, so the plot follows the mouse. For example, with Xbei
    ''' 2, a 40-pixel drag right sets CRect.X 20 samples before the saved origin.
    ''' </summary>
    Public Sub MoveImg(ByVal e As Point)
        Dim tc As Int32 = My.Computer.Clock.TickCount
        Try
            Me.CVS.Cursor = Cursors.SizeAll
            Dim mpf As New PointF(e.X - MouseDownP.X, e.Y - MouseDownP.Y)
            mpf.X = mpf.X / Me.Xbei
            mpf.Y = mpf.Y / Me.Ybei
            If Not mpf.X = 0 Or Not mpf.Y = 0 Then

                Me.CRect.X = tmppf.X - mpf.X
                Me.CRect.Y = tmppf.Y + Math.Round(mpf.Y, 1)
                Me.Refresh()
                Using onScreen As Graphics = CVS.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Gives the plot a new bitmap matching the picture box and resets the view. Labels and check
    ''' boxes hosted directly in CVS are re-anchored to its right edge.
    ''' </summary>
    Private Sub PictureBox1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CVS.SizeChanged
        If CVS.Width > 0 And CVS.Height > 0 Then

            ReSizeCanvas(New Size(CVS.Width, CVS.Height))
            For Each c1 As Control In CVS.Controls
                If TypeOf (c1) Is Label Then
                    DirectCast(c1, Label).Left = CVS.Width - 76
                ElseIf TypeOf (c1) Is CheckBox Then
                    DirectCast(c1, CheckBox).Left = CVS.Width - 90
                End If
            Next

            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Only blits the last Refresh result. Before the first resize DisplayImg is Nothing and
    ''' nothing is painted.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CVS.Paint
        If Me.DisplayImg Is Nothing Then Exit Sub

        e.Graphics.DrawImage(DisplayImg, Point.Empty)
    End Sub

#Region "公共操作函数"
    ''' <summary>
    ''' Counts lines that are both shown and not marked invalid.
    ''' </summary>
    Public Function GetValidChannelNum() As Integer
        Dim r As Integer = 0
        For Each l As LineInfo In Lines
            If l.Display And Not l.Invalid Then
                r += 1
            End If
        Next

        Return r
    End Function
    ''' <summary>
    ''' Writes PointNum rows in the layout LoadCSVFile reads: date, time, then one column per line.
    ''' Time starts at StartTm and advances by Interval on each row, and values are rounded to len
    ''' decimals. Invalid lines write no value but keep their comma, so column positions still match
    ''' Lines; a line shorter than the row index leaves an empty field. For example, with three
    ''' lines and the second invalid, a row looks like "date,time,180.2,,175.9". The file FN is
    ''' overwritten and the result is True.
    ''' </summary>
    Public Function SaveToCSV(ByVal FN As String, Optional ByVal len As Integer = 1) As Boolean
        Dim dt As Date = CurrFileInfo.StartTm
        Dim s As New StringBuilder
        For i As Integer = 0 To CurrFileInfo.PointNum - 1
            s.Append(dt.ToString("yyyy-MM-dd,HH:mm:ss,"))
            For k As Integer = 0 To Lines.Count - 1
                If Not Lines(k).Invalid Then
                    If Lines(k).Line.Length > i Then
                        s.Append(Math.Round((Lines(k).Line(i).Y), len))
                    Else
                        s.Append("")
                    End If
                End If
                If k < Lines.Count - 1 Then
                    s.Append(",")
                End If
            Next
            s.Append(vbCrLf)
            dt = dt.AddSeconds(CurrFileInfo.Interval)
        Next
        My.Computer.FileSystem.WriteAllText(FN, s.ToString, False)
        Return True
    End Function

    ''' <summary>
    ''' The plot rectangle leaves 50 pixels left and bottom for axis labels, 20 on top and 10 on the
    ''' right, so 800x500 gives (50,20,740,430). With data loaded, the view resets to the full data.
    ''' Without data, the scale is 1:1 and Interval becomes 1, so the axes can still be drawn. An
    ''' empty size is ignored and errors are swallowed.
    ''' </summary>
    Public Sub ReSizeCanvas(ByVal sz As Size)
        If sz = Size.Empty Then Exit Sub
        Try
            DisplayImg = New Bitmap(sz.Width, sz.Height)

            Me.DrawRect = New Rectangle(50, 20, sz.Width - 60, sz.Height - 70)
            MyRegion = New Region(New Rectangle(0, 0, sz.Width, sz.Height))
            MyRegion.Exclude(DrawRect)
            If CurrFileInfo.FileName IsNot Nothing Then
                Me.CRect.Location = Point.Empty
                Me.Xbei = DrawRect.Width / RealRect.Width
                Me.Ybei = DrawRect.Height / RealRect.Height
                Me.CRect = New Rectangle(0, 0, RealRect.Width, RealRect.Height)
                Me.Refresh()
            Else
                Me.CRect.Location = Point.Empty
                Me.Xbei = 1
                Me.Ybei = 1
                Me.CRect = New Rectangle(0, 0, DrawRect.Width, DrawRect.Height)
                Me.CurrFileInfo.Interval = 1
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same layout as the other overload, but it redraws straight into the given Graphics with
    ''' background bc and IsPrint set. That makes long smooth lines draw in 2000-point pieces.
    ''' </summary>
    Public Sub ReSizeCanvas(ByVal sz As Size, ByRef gr As Graphics, ByVal bc As Color)
        If sz = Size.Empty Then Exit Sub
        Try
            DisplayImg = New Bitmap(sz.Width, sz.Height)
            Me.DrawRect = New Rectangle(50, 20, sz.Width - 60, sz.Height - 70)

            MyRegion = New Region(New Rectangle(0, 0, sz.Width, sz.Height))
            MyRegion.Exclude(DrawRect)
            If CurrFileInfo.FileName IsNot Nothing Then
                Me.CRect.Location = Point.Empty
                Me.Xbei = DrawRect.Width / RealRect.Width
                Me.Ybei = DrawRect.Height / RealRect.Height
                Me.CRect = New Rectangle(0, 0, RealRect.Width, RealRect.Height)
                Me.Refresh(gr, False, bc, True)
            Else
                Me.CRect.Location = Point.Empty
                Me.Xbei = 1
                Me.Ybei = 1
                Me.CRect = New Rectangle(0, 0, DrawRect.Width, DrawRect.Height)
                Me.CurrFileInfo.Interval = 1
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Zooms to a dragged rectangle given in pixels, its position measured from the plot's
    ''' top-left. tmpd is the new pixels-per-sample, and the zoom happens only when that is below
    ''' 50. The rectangle is turned into data units, its Y flipped so it counts up from the plot
    ''' bottom, and added to the view origin. Example: Xbei 0.74, Ybei 1.5 and a 148x150 selection
    ''' at (74,130) in a 740x430 plot give a view shifted by (100,100), sized 200x100, with Xbei 3.7
    ''' and Ybei 4.3.
    ''' </summary>
    Public Sub FormatRectData(ByVal trect As RectangleF)
        Try
            Dim tmpd As Single = Me.DrawRect.Width / (trect.Width / Me.Xbei)
            Dim xx As Decimal = CDec(Me.DrawRect.Width / (trect.Width / Me.Xbei))
            Dim yy As Decimal = CDec(Me.DrawRect.Height / (trect.Height / Me.Ybei))

            If tmpd < 50 Then
                trect.Size = New SizeF(trect.Size.Width / Me.Xbei, trect.Size.Height / Me.Ybei)
                trect.Location = New PointF(trect.Location.X / Me.Xbei, trect.Location.Y / Me.Ybei)
                trect.Y = Me.DrawRect.Height / Me.Ybei - trect.Bottom

                Me.CRect.X += trect.X
                Me.CRect.Y += trect.Y
                '五入
                Me.CRect.Y = Math.Round(Me.CRect.Y, 1)
                Me.CRect.X = CInt(Me.CRect.X)
                Me.CRect.Size = trect.Size
                Me.Ybei = tmpd / Me.Xbei * Me.Ybei
                Me.Xbei = tmpd
                Me.Xbei = CSng(xx)
                Me.Ybei = CSng(yy)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Redraws the whole plot into DisplayImg with smoothing and the control's BackColor, then
    ''' invalidates the picture box so its Paint handler blits the new image.
    ''' </summary>
    Public Overrides Sub Refresh()
        If DisplayImg IsNot Nothing Then
            Using gr As Graphics = Graphics.FromImage(DisplayImg)
                Me.Refresh(gr, True, Me.BackColor, False)
            End Using
            CVS.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' The order of layers matters. DrawKeDu paints the background, axes and grid in plain pixel
    ''' coordinates. DrawNewLine then clips to the plot and leaves gr translated to the plot's
    ''' bottom-left with Y flipped. Every overlay after it draws in that space, with X rightward and
    ''' Y upward, scaled by Xbei and Ybei. Any exception stops the remaining layers from drawing.
    ''' </summary>
    Public Overloads Sub Refresh(ByVal gr As Graphics, ByVal needsmooth As Boolean, ByVal bc As Color, Optional ByVal IsPrint As Boolean = False)
        Try
            If needsmooth Then gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            DrawKeDu(gr, bc)
            DrawNewLine(gr, IsPrint)
            If _DisplayFenXiLine Then DrawFenXiLine(gr)
            If _DisplayBiaoZhu Then DrawBiaoZhu(gr)
            If Me.DisplayTwoPoint Then DrawTwoPoint(gr)
            DrawAssistLine(gr)
            If Me.DisplaySplitLine Then DrawSplitLine(gr)
            If DisplayDataLine Then DrawDataLine(gr)
            If _DisplayWenQuLine Then DrawWenQuLine(gr)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The split sample's X is (index - CRect.X) * Xbei in the flipped plot space, and the line
    ''' spans the plot height from the bottom.
    ''' </summary>
    Private Sub DrawSplitLine(ByVal gr As Graphics)
        Dim m As New Drawing2D.Matrix
        m.Scale(Me.Xbei, Me.Ybei)
        Dim tmp() As PointF
        Dim p1, p2 As New PointF
        Dim p As New Pen(Brushes.Blue, 1)
        Try
            p1.X = ((If(Me.CurrDataFile Is Nothing, Me.CurrFileInfo.SplitIndex, Me.CurrDataFile.SplitIndex)) - Me.CRect.X) * Me.Xbei
            p1.Y = 0
            p2.X = p1.X
            p2.Y = Me.DrawRect.Height

            tmp = New PointF() {p1, p2}
            gr.DrawLine(p, p1, p2)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Draws a vertical marker at CurrDataP.CurrDataRow, with a small square at mid-height and a
    ''' resource image at the top end. Resetting the clip lets the marker's image show outside the
    ''' plot area; the reset also holds for any layer drawn after this one.
    ''' </summary>
    Private Sub DrawDataLine(ByVal gr As Graphics)
        If Lines Is Nothing Then Exit Sub
        Dim m As New Drawing2D.Matrix
        m.Scale(Me.Xbei, Me.Ybei)
        gr.ResetClip()
        Dim tmp() As PointF
        Using p As New Pen(BiaoZhuColor)
            Try
                tmp = New PointF() {New PointF((Me.CurrDataP.CurrDataRow) - Me.CRect.X, 0), New PointF((Me.CurrDataP.CurrDataRow) - Me.CRect.X, Me.CRect.Height)}
                m.TransformPoints(tmp)
                gr.DrawLine(p, tmp(0), tmp(1))
                gr.DrawRectangle(p, New Rectangle(tmp(0).X - 5, (tmp(1).Y - tmp(0).Y - 10) / 2, 10, 10))
                gr.DrawImage(My.Resources.blue, tmp(1).X - 4, tmp(1).Y)

            Catch ex As Exception

            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Works on a clone of each stored label, so shifting its points by the view origin never
    ''' alters LstLabels. The ends are then scaled by Xbei and Ybei into the flipped plot space left
    ''' by DrawNewLine. Per-type flags can hide whole kinds of labels. The text, StringValue
    ''' followed by Info, is drawn with Y flipped back: centred above the line for TimeNoTempUp,
    ''' otherwise at the arrow end, moved one width left when the arrow points left.
    ''' </summary>
    Private Sub DrawBiaoZhu(ByVal gr As Graphics)

        Dim m As New Drawing2D.Matrix
        m.Scale(Me.Xbei, Me.Ybei)

        Dim tmp() As PointF
        Dim t1, t2 As PointF
        Dim s As SizeF
        Dim p As New Pen(Me.BiaoZhuColor)
        p.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor
        p.StartCap = System.Drawing.Drawing2D.LineCap.SquareAnchor
        Try
            For i As Integer = 0 To Me.LstLabels.Count - 1
                Dim mylb As LabelInfo = CType(Me.LstLabels(i).Clone, LabelInfo)
                With mylb
                    Select Case .Tp
                        Case MO.TimeNoTempUp
                            If Not Me.DisplayTimeLabel Then Continue For
                        Case MO.CaleMaxTemp
                            If Not Me.DisplayTempLabel Then Continue For
                        Case MO.CaleSlopeTemp
                            If Not Me.DisplaySlopeLabel Then Continue For
                        Case MO.TextLabel
                            If Not Me.DisplayTextLabel Then Continue For
                    End Select
                    .PT(0).X = .PT(0).X - Me.CRect.X
                    .PT(0).Y = .PT(0).Y - Me.CRect.Y
                    .PT(1).X = .PT(1).X - Me.CRect.X
                    .PT(1).Y = .PT(1).Y - Me.CRect.Y

                    tmp = New PointF() {CType(.P1, PointF), CType(.p2, PointF)}
                    m.TransformPoints(tmp)
                    t1 = tmp(0)
                    t2 = tmp(1)
                    gr.DrawLine(p, t1, t2)
                    Dim tmpstr As String = .StringValue & .Info
                    s = gr.MeasureString(tmpstr, _bzFont)

                    If .Tp = MO.TimeNoTempUp Then
                        gr.ScaleTransform(1, -1)
                        gr.DrawString(tmpstr, _bzFont, New SolidBrush(Me.BiaoZhuColor), Math.Min(t1.X, t2.X) + (Math.Abs(t2.X - t1.X) - s.Width) \ 2, -(t2.Y + s.Height))
                        gr.ScaleTransform(1, -1)
                    Else
                        If t2.X < t1.X Then t2.X -= s.Width
                        gr.ScaleTransform(1, -1)
                        gr.DrawString(tmpstr, _bzFont, New SolidBrush(Me.BiaoZhuColor), t2.X, -(t2.Y + s.Height / 2))
                        gr.ScaleTransform(1, -1)
                    End If
                End With
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws the oven zones along the curve: dashed boundaries, a red segment at each zone
    ''' temperature (and at the bottom temperature when HaveBottomZone), arrows with zone numbers
    ''' near the baseline, and temperature labels. Zone widths in samples come from length, speed
    ''' and Interval. The first boundary is CurrOven.InTime, or the first sample reaching
    ''' ZoneDefaultStartTemp when that is zero.
    ''' </summary>
    Private Sub DrawWenQuLine(ByVal gr As Graphics)

        If Lines Is Nothing Then Exit Sub
        Dim m As New Drawing2D.Matrix
        Dim m2 As New Drawing2D.Matrix
        m2.Scale(Me.Xbei, Me.Ybei)
        Dim p1, p2 As Point
        Dim nfont As New System.Drawing.Font(Control.DefaultFont.Name, 10, System.Drawing.FontStyle.Bold)
        Dim r As Pen = New Pen(Color.Black)
        r.DashStyle = Drawing2D.DashStyle.Dash
        Dim rweng As Pen = New System.Drawing.Pen(Color.Red, 2)

        Dim tmp As Int32 = 10000
        Dim i, k As Integer
        ' Zero InTime means the entry is not set yet. The earliest crossing across all lines is
        ' stored back into CurrOven.InTime, so later refreshes and DrawResizeWuQuLine reuse it.
        If CurrOven.InTime = 0 Then
            For i = 0 To Lines.Count - 1
                For k = 0 To Lines(i).Line.Length - 1
                    If Lines(i).Line(k).Y >= ZoneDefaultStartTemp Then
                        If Lines(i).Line(k).X < tmp Then
                            tmp = CInt(Lines(i).Line(k).X)
                            CurrOven.InTime = tmp
                        End If
                        Exit For
                    End If
                Next
            Next
        Else
            tmp = CurrOven.InTime
        End If
        ' No sample reached the threshold, so the zones start at sample 0.
        If tmp = 10000 Then tmp = 0
        ' Zone.Count + 1 boundaries. The extra last one repeats the last zone's temperatures, so
        ' the later loops can always pair boundary i with i + 1.
        Dim tpl(CurrOven.Zone.Count) As Point
        Dim tpl2(CurrOven.Zone.Count) As Point
        Try

            For i = 0 To tpl.Length - 1
                If i <= CurrOven.Zone.Count - 1 Then
                    tpl(i) = New Point(tmp, CurrOven.Zone(i).Temp)
                    tpl2(i) = New Point(tmp, CurrOven.Zone(i).Temp2)
                    ' Zone width in samples is Len * 60 / Speed / Interval. For example, Len 30,
                    ' Speed 60 and Interval 0.5 give 60 samples.
                    tmp += CurrOven.Zone(i).Len * 60 / CurrOven.Speed / CDbl(CurrFileInfo.Interval)
                Else
                    tpl(i) = New Point(tmp, CurrOven.Zone(i - 1).Temp)
                    tpl2(i) = New Point(tmp, CurrOven.Zone(i - 1).Temp2)
                End If
                tpl(i).X -= Me.CRect.X
                tpl(i).Y -= Me.CRect.Y
                tpl2(i).X -= Me.CRect.X
                tpl2(i).Y -= Me.CRect.Y
            Next
        Catch ex As Exception

        End Try

        m2.TransformPoints(tpl)
        m2.TransformPoints(tpl2)
        Using gray1 As New Pen(Brushes.Black)
            gray1.StartCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor
            gray1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            For i = 0 To tpl.Length - 2
                Try
                    p1 = tpl(i)
                    p2 = tpl(i + 1)
                    ' Each arrow starts at a boundary, 10 pixels above the baseline, and stops 15
                    ' pixels short of the zone's middle, leaving a 30-pixel gap for the zone
                    ' number.
                    gr.DrawLine(gray1, p1.X, 10, p1.X + (p2.X - p1.X) \ 2 - 15, 10)
                    gr.DrawLine(gray1, p2.X, 10, p2.X - (p2.X - p1.X) \ 2 + 15, 10)
                Catch ex As Exception

                End Try
            Next
        End Using
        ' The vertical separator runs from the baseline up to the higher of this zone's and the
        ' previous zone's temperatures, counting bottom temperatures when HaveBottomZone, so it
        ' meets both red segments.
        For i = 0 To tpl.Length - 1
            Try
                If CurrOven.HaveBottomZone Then
                    p1 = New Point(tpl(i).X, Math.Max(tpl(i).Y, tpl2(i).Y))
                Else
                    p1 = tpl(i)

                End If
                p2 = New Point(p1.X, 0)
                If i > 0 Then
                    If CurrOven.HaveBottomZone Then
                        If Math.Max(tpl(i - 1).Y, tpl2(i - 1).Y) > p1.Y Then p1.Y = Math.Max(tpl(i - 1).Y, tpl2(i - 1).Y)
                    Else
                        If tpl(i - 1).Y > p1.Y Then p1.Y = tpl(i - 1).Y
                    End If
                End If
                gr.DrawLine(r, p1, p2)
                p1 = tpl(i)
                If Not i = tpl.Length - 1 Then
                    p2 = tpl(i + 1)
                    gr.DrawLine(rweng, p1.X, p1.Y, p2.X, p1.Y)
                End If
            Catch ex As Exception

            End Try
            If CurrOven.HaveBottomZone Then
                Try
                    p1 = tpl2(i)
                    p2 = New Point(p1.X, 0)
                    If i < tpl2.Length - 1 Then
                        p2 = tpl2(i + 1)
                        gr.DrawLine(rweng, p1.X, p1.Y, p2.X, p1.Y)
                    End If
                Catch ex As Exception

                End Try
            End If


        Next
        ' Labels are drawn with Y flipped back, so a height h sits at -h. Temp goes 15 pixels
        ' above its red segment, Temp2 5 pixels below its segment, and the "n#" zone number is
        ' centred in the 20-pixel band above the baseline between the arrows.
        gr.ScaleTransform(1, -1)
        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            For i = 0 To tpl.Length - 2
                Try
                    p1 = tpl(i)
                    p2 = tpl(i + 1)
                    gr.DrawString(CurrOven.Zone(i).Temp, nfont, New SolidBrush(Color.Blue), p1.X + 2, -p1.Y - 15)
                    gr.DrawString(i + 1 & "#", nfont, New SolidBrush(Color.Blue), New Rectangle(p1.X, 0 - 20, p2.X - p1.X, 20), sf)
                Catch ex As Exception

                End Try
                If CurrOven.HaveBottomZone Then
                    Try
                        p1 = tpl2(i)
                        p2 = tpl2(i + 1)
                        gr.DrawString(CurrOven.Zone(i).Temp2, nfont, New SolidBrush(Color.Blue), p1.X + 2, -p1.Y + 5)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End Using
        gr.ScaleTransform(1, -1)
    End Sub
    ''' <summary>
    ''' Preview for a new range: two vertical lines at the press and cursor X, drawn on a copy of
    ''' DisplayImg and blitted to pic, so only the latest position shows.
    ''' </summary>
    Public Sub DrawTwoPoint(ByVal e2 As Point, ByVal MouseDownP As Point, ByVal pic As PictureBox)
        TmpImg = DisplayImg.Clone
        Using gr As Graphics = Graphics.FromImage(TmpImg)
            Dim f As Font = System.Windows.Forms.Control.DefaultFont
            Dim pen As New Pen(Brushes.Blue)
            Dim tp As New TwoPointInfo
            Dim p() As PointF
            If e2.X > MouseDownP.X Then
                tp.StartX = CInt((MouseDownP.X - Me.DrawRect.X) / Me.Xbei + Me.CRect.X)
                tp.EndX = CInt((e2.X - Me.DrawRect.X) / Me.Xbei + Me.CRect.X)

                p = New PointF() {New PointF(MouseDownP.X, Me.DrawRect.Top), New PointF(MouseDownP.X, Me.DrawRect.Bottom), New PointF(e2.X, Me.DrawRect.Top), New PointF(e2.X, Me.DrawRect.Bottom)}
            Else

                tp.EndX = CInt((MouseDownP.X - Me.DrawRect.X) / Me.Xbei + Me.CRect.X)
                tp.StartX = CInt((e2.X - Me.DrawRect.X) / Me.Xbei + Me.CRect.X)

                p = New PointF() {New PointF(e2.X, Me.DrawRect.Top), New PointF(e2.X, Me.DrawRect.Bottom), New PointF(MouseDownP.X, Me.DrawRect.Top), New PointF(MouseDownP.X, Me.DrawRect.Bottom)}
            End If

            For i As Integer = 0 To p.Length - 2 Step 2
                gr.DrawLine(pen, p(i), p(i + 1))
            Next
        End Using
        Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(TmpImg, Point.Empty) : End Using

    End Sub
    ''' <summary>
    ''' For each saved range, draws both borders across the view height. Two arrows run from the
    ''' borders toward the centred StringValue, 10 pixels below the top. di is half the gap left
    ''' once the text width is taken out. Ranges are cloned, so shifting by CRect.X leaves
    ''' LstTwoPoint unchanged.
    ''' </summary>
    Private Sub DrawTwoPoint(ByVal gr As Graphics)
        Dim m As New Drawing2D.Matrix
        m.Scale(Me.Xbei, Me.Ybei)
        Dim tmp() As PointF
        Dim t1 As SizeF
        Dim p As New Pen(Me.BiaoZhuColor)
        For i As Integer = 0 To LstTwoPoint.Count - 1
            Dim ti As TwoPointInfo = DirectCast(LstTwoPoint(i).Clone, TwoPointInfo)
            Try
                ti.StartX -= Me.CRect.X
                ti.EndX -= Me.CRect.X
                tmp = New PointF() {New PointF(ti.StartX, 0), New PointF(ti.StartX, Me.CRect.Height), New PointF(ti.EndX, 0), New PointF(ti.EndX, Me.CRect.Height)}
                m.TransformPoints(tmp)
                For l As Integer = 0 To tmp.Length - 2 Step 2
                    gr.DrawLine(p, tmp(l), tmp(l + 1))
                Next

                t1 = gr.MeasureString(ti.StringValue, _bzFont)
                p.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor
                Dim di As Decimal = CDec((tmp(2).X - tmp(0).X - t1.Width) / 2)
                gr.DrawLine(p, tmp(0).X, tmp(1).Y - 10, tmp(0).X + di, tmp(1).Y - 10)
                gr.DrawLine(p, tmp(2).X, tmp(1).Y - 10, tmp(2).X - di, tmp(1).Y - 10)
                gr.ScaleTransform(1, -1)
                gr.DrawString(ti.StringValue, _bzFont, New SolidBrush(Me.BiaoZhuColor), tmp(0).X + (tmp(2).X - tmp(0).X - t1.Width) \ 2, -(tmp(1).Y - 2))
                gr.ScaleTransform(1, -1)

            Catch ex As Exception

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Joins consecutive points with a 1-pixel, round-capped pen in colour c, so Simple_Line lines
    ''' do not use the line's PenWidth.
    ''' </summary>
    Private Sub MyDrawLines(ByRef gr As Drawing.Graphics, ByVal p() As PointF, ByVal c As Color)
        Dim p1, p2 As PointF
        Dim cp As New Pen(c, 1)
        cp.StartCap = Drawing2D.LineCap.RoundAnchor
        cp.EndCap = Drawing2D.LineCap.RoundAnchor
        For i As Integer = 0 To p.Length - 2
            p1 = p(i)
            p2 = p(i + 1)
            gr.DrawLine(cp, p1, p2)
        Next
    End Sub
    ''' <summary>
    ''' Clips to the plot and moves the origin to its bottom-left with Y flipped; later overlays
    ''' rely on that transform and clip. For each shown, valid line, GetNewPs keeps the samples
    ''' inside the view's X range, shifted by the view origin, and they are scaled by Xbei and Ybei.
    ''' Drawtype picks the stroke: curve or polyline for Smooth_Line, thin segments for Simple_Line,
    ''' a 5-pixel path for SucessiveLine. Forecast lines come first, dotted 1-on/3-off.
    ''' </summary>
    Private Sub DrawNewLine(ByRef gr As Graphics, Optional ByVal isPrint As Boolean = False)
        If Lines Is Nothing Then Exit Sub

        gr.ResetClip()
        gr.Clip = New Region(Me.DrawRect)
        gr.TranslateTransform(DrawRect.X, DrawRect.Bottom)
        gr.ScaleTransform(1, -1)
        Dim i As Integer
        Dim ps(), ps2() As PointF
        Using m2 As New Drawing2D.Matrix()
            m2.Scale(Me.Xbei, Me.Ybei)
            If OM = OpareteModule.正常 AndAlso Me.DisplayYuce Then
                For i = 0 To Lines.Count - 1
                    If Not Lines(i).Invalid AndAlso Lines(i).Display Then
                        Try
                            ps = Lines(i).ForeCastLine
                            If Not ps Is Nothing Then
                                ps2 = GetNewPs(ps, Me.CRect)
                                If ps2.Length > 0 Then
                                    Using p As New Pen(Lines(i).Color, Lines(i).PenWidth)
                                        p.DashStyle = DashStyle.Custom
                                        p.DashPattern = New Single() {1, 3}
                                        For k As Integer = 0 To ps2.Length - 1
                                            ps2(k) = New PointF(ps2(k).X * Me.Xbei, ps2(k).Y * Me.Ybei)
                                        Next
                                        Select Case Lines(i).Drawtype
                                            Case pub.DrawType.Smooth_Line
                                                ' When printing, smooth lines are drawn in
                                                ' 2000-point pieces from SplitPoint instead of one
                                                ' call.
                                                If Not isPrint Then
                                                    If Smooth Then
                                                        gr.DrawCurve(p, ps2)
                                                    Else
                                                        gr.DrawLines(p, ps2)
                                                    End If
                                                Else
                                                    For Each tmpps() As PointF In SplitPoint(ps2)
                                                        If Smooth Then
                                                            gr.DrawCurve(p, tmpps)
                                                        Else
                                                            gr.DrawLines(p, tmpps)
                                                        End If
                                                    Next
                                                End If
                                            Case pub.DrawType.Simple_Line
                                                MyDrawLines(gr, ps2, Lines(i).Color)
                                            Case pub.DrawType.SucessiveLine
                                                p.Width = 5
                                                Dim gp As New Drawing2D.GraphicsPath
                                                gp.AddLines(ps2)
                                                gr.DrawPath(p, gp)
                                        End Select
                                    End Using
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                    End If
                Next
            End If

            For i = 0 To Lines.Count - 1
                If Not Lines(i).Invalid AndAlso Lines(i).Display Then
                    Try
                        ps = Lines(i).Line
                        If Not ps Is Nothing Then
                            ps2 = GetNewPs(ps, Me.CRect)
                            If ps2.Length > 0 Then
                                Using p As New Pen(Lines(i).Color, Lines(i).PenWidth)
                                    For k As Integer = 0 To ps2.Length - 1
                                        ps2(k).X = ps2(k).X * Me.Xbei
                                        ps2(k).Y = ps2(k).Y * Me.Ybei
                                    Next
                                    Select Case Lines(i).Drawtype
                                        Case pub.DrawType.Smooth_Line
                                            If Not isPrint Then
                                                If Smooth Then
                                                    gr.DrawCurve(p, ps2)
                                                Else
                                                    gr.DrawLines(p, ps2)
                                                End If
                                            Else
                                                For Each tmpps() As PointF In SplitPoint(ps2)
                                                    If Smooth Then
                                                        gr.DrawCurve(p, tmpps)
                                                    Else
                                                        gr.DrawLines(p, tmpps)
                                                    End If
                                                Next
                                            End If
                                        Case pub.DrawType.Simple_Line
                                            MyDrawLines(gr, ps2, Lines(i).Color)
                                        Case pub.DrawType.SucessiveLine
                                            p.Width = 5
                                            Dim gp As New Drawing2D.GraphicsPath
                                            gp.AddLines(ps2)
                                            gr.DrawPath(p, gp)
                                    End Select
                                End Using
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Cuts a point array into pieces of at most 2000 points; shorter arrays come back as one
    ''' piece. For example, 4500 points give pieces of 2000, 2000 and 500.
    ''' </summary>
    Private Function SplitPoint(ByVal tmp() As PointF) As ArrayList
        Dim r As New ArrayList()

        If tmp.Length < 2000 Then
            r.Add(tmp)
            Return r
        Else
            Dim offset As Int32 = 0
            Dim tmplen As Int32
            For j As Integer = 0 To tmp.Length - 1 Step 2000
                tmplen = Math.Min(tmp.Length - offset, 2000)
                Dim tmp2(tmplen - 1) As PointF
                Array.Copy(tmp, offset, tmp2, 0, tmp2.Length)
                r.Add(tmp2)
                offset += tmplen
            Next

            Return r
        End If
    End Function
    ''' <summary>
    ''' Axis drawing on a white margin. The time axis labels every sample whose elapsed seconds are
    ''' a multiple of big * 60, where big is view seconds per pixel, and adds minor ticks at
    ''' multiples of big * 10. For example, big 2 labels every 120 s with ticks every 20 s. Labels
    ''' show minutes, or hours:minutes from 60 minutes on. The temperature axis steps 0.1 degree and
    ''' uses GetMinKeDu for the tick spacing.
    ''' </summary>
    Private Sub DrawKeDu(ByVal gr As Graphics)

        gr.FillRegion(Brushes.White, MyRegion)
        Dim k As Decimal
        Dim x, big As Decimal
        Dim f As Font = New Font("宋体", 9, FontStyle.Bold)

        big = CDec(CRect.Width * CInt(CurrFileInfo.Interval)) / Me.DrawRect.Width


        If big = 0 Then big = 1

        Dim myX As Decimal = CDec(Me.DrawRect.Width / Me.Xbei)
        k = 0
        Do While (k <= myX)

            x = (k + CRect.X) * CInt(CurrFileInfo.Interval)
            x = (k + CRect.X) * CInt(CurrFileInfo.Interval)
            '对小数四舍五入,加减 0.5 可使小数分部于相对两侧

            If CDec(x) Mod (big * 60) = 0 Then


                Dim sx As Int32 = CInt(x \ 60)

                If sx >= 60 Then
                    gr.DrawString(CStr(sx \ 60) & ":" & CStr((sx Mod 60)), f, Brushes.Black, k * Me.Xbei + Me.DrawRect.X - 11, CSng(Me.DrawRect.Bottom + 15))
                ElseIf (sx > 9) Then
                    gr.DrawString(CStr(sx), f, Brushes.Black, k * Me.Xbei + Me.DrawRect.X - 7, CSng(Me.DrawRect.Bottom + 15))
                Else

                    gr.DrawString(CStr(sx), f, Brushes.Black, k * Me.Xbei + Me.DrawRect.X - 5, CSng(Me.DrawRect.Bottom + 15))

                End If


                gr.DrawLine(Pens.Black, CInt(k * Xbei) + Me.DrawRect.X, Me.DrawRect.Bottom, CInt(k * Xbei) + Me.DrawRect.X, Me.DrawRect.Bottom + 8)

            ElseIf x Mod (big * 10) = 0 Then
                gr.DrawLine(Pens.Black, CInt(k * Xbei) + Me.DrawRect.X, Me.DrawRect.Bottom, CInt(k * Xbei) + Me.DrawRect.X, Me.DrawRect.Bottom + 5)

            End If
            k += 1


        Loop
        gr.DrawString("Time:Min", f, Brushes.Blue, CInt(Me.DrawRect.Right - 50), CInt(Me.DrawRect.Bottom + 28))

        Dim j As Double
        Try

            '温度
            Dim y, yeu, smallyeu, bigyeu As Decimal
            j = 0
            bigyeu = CDec(Math.Round(Me.CRect.Height / Me.DrawRect.Height * 10, 2))
            bigyeu = Me.GetMinKeDu(bigyeu)

            Dim sngdy As Decimal = Math.Round(CRect.Height, 2)

            While (j <= CDbl(sngdy))
                k = CDec(Math.Round(j, 1))
                y = CDec(CSng(k) + Me.CRect.Y)
                yeu = Math.Round(y Mod Math.Round(bigyeu * 5, 1), 1)
                If yeu = 0 Then
                    gr.DrawString(CStr(Math.Round(y, 0)), f, Brushes.Black, 12, CSng(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei) - 5))
                    gr.DrawLine(Pens.Black, 50, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)), 42, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)))
                ElseIf Math.Round(y Mod Math.Round(bigyeu, 1), 1) = 0 Then
                    gr.DrawLine(Pens.Black, 50, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)), 45, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)))

                End If
                j += 0.1
            End While
        Catch ex As Exception

        End Try

        gr.DrawString("Temperature:℃", f, Brushes.Blue, 12, CInt(Me.DrawRect.Top - 15))

        Dim r As Rectangle = Me.DrawRect
        gr.DrawLine(Pens.Black, r.Left, r.Bottom, Me.DrawRect.Right, r.Bottom)
        gr.DrawLine(Pens.Black, r.Left, r.Bottom, r.Left, r.Top)
        gr.DrawLine(Pens.Black, r.Left, r.Top, Me.DrawRect.Right, r.Top)
        gr.DrawLine(Pens.Silver, r.Right, r.Bottom, r.Right, r.Top)

    End Sub
    ''' <summary>
    ''' Fills the bitmap with bc and draws both axes, optional grid lines and the plot frame. On the
    ''' time axis, big is the seconds covered by 80 pixels, and CalcRole turns it into the label and
    ''' tick spacings drole and arole. Tick positions are in seconds and map to pixels as (k /
    ''' Interval - CRect.X) * Xbei. On the temperature axis, the minor step is GetMinKeDu of the
    ''' degrees per 10 pixels, with labels every 5 steps.
    ''' </summary>
    Private Sub DrawKeDu(ByVal gr As Graphics, ByVal bc As Color)
        Dim k, x, y, yeu As Decimal
        Dim tmpstr As String
        Dim s As SizeF
        Dim simple As Decimal
        Dim unit As String = "Time(Second)"

        gr.FillRectangle(New SolidBrush(bc), New Rectangle(Point.Empty, DisplayImg.Size))
        Dim f As Font = New Font(Control.DefaultFont, FontStyle.Bold)
        Dim big As Decimal = CDec(Math.Max(1, 80 / Xbei * CurrFileInfo.Interval))
        Dim drole, arole As Decimal
        CalcRole(big, drole, arole)
        Dim template As String = GetTimespanTemplate(CInt(Math.Max(RealRect.Width, CRect.Width) * CurrFileInfo.Interval))
        unit = GetKeduUnit(CInt(Math.Max(RealRect.Width, CRect.Width) * CurrFileInfo.Interval))

        Using p As New Pen(GridLineColor, 1)
            p.DashPattern = New Single() {4, 3}
            p.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom

            Using p2 As New Pen(KeDuColor)
                Using b As New SolidBrush(KeDuColor)
                    Dim kstart As Decimal
                    Dim kend As Decimal
                    ' The walk starts at second 0 and widens by arole steps until it covers both
                    ' plot edges, so negative or scrolled views still get ticks aligned to
                    ' multiples of arole.
                    While (CSng(kstart / CurrFileInfo.Interval) - Me.CRect.X) * Xbei > 0
                        kstart -= arole
                    End While
                    While (CSng(kend / CurrFileInfo.Interval) - Me.CRect.X) * Xbei < Me.DrawRect.Width
                        kend += arole
                    End While
                    Dim tempunit As String
                    For k = kstart To kend Step arole
                        x = CDec((CSng(k / CurrFileInfo.Interval) - Me.CRect.X) * Xbei)
                        If x >= 0 AndAlso x <= Me.DrawRect.Width Then
                            ' Seconds that are multiples of drole get a label, a 9-pixel tick and
                            ' a grid line up to the plot top at y 20; other multiples of arole get
                            ' a 5-pixel tick.
                            If k Mod drole = 0 Then
                                Dim w As Int32 = 0
                                tmpstr = CaleKedu(template, k)
                                s = gr.MeasureString(tmpstr, f, s)
                                gr.DrawString(tmpstr, f, b, CSng(x + Me.DrawRect.X - s.Width \ 2), CSng(Me.DrawRect.Bottom + 15))

                                gr.DrawLine(p2, CSng(x + Me.DrawRect.X), Me.DrawRect.Bottom, CSng(x + Me.DrawRect.X), Me.DrawRect.Bottom + 9)
                                If Me.DisplayGridLine Then gr.DrawLine(p, CSng(x + Me.DrawRect.X), Me.DrawRect.Bottom, CInt(x + Me.DrawRect.X), 20)

                            ElseIf k Mod arole = 0 Then
                                gr.DrawLine(p2, CSng(x + Me.DrawRect.X), Me.DrawRect.Bottom, CSng(x + Me.DrawRect.X), Me.DrawRect.Bottom + 5)
                            End If
                        End If
                    Next
                    s = gr.MeasureString(unit, f)
                    gr.DrawString(unit, f, b, Me.DrawRect.Right - s.Width, CSng(Me.DrawRect.Bottom + 28))

                    ' For example, a view 330 degrees tall in a 330-pixel plot gives 10 degrees
                    ' per 10 pixels. GetMinKeDu keeps 10, so there are ticks every 10 degrees and
                    ' labels every 50.
                    Try
                        '温度
                        simple = CDec(Math.Round(Me.CRect.Height / Me.DrawRect.Height * 10, 2))
                        simple = CDec(Me.GetMinKeDu(CSng(simple)))
                        Dim sngdy As Decimal = CDec(Math.Round(CRect.Height, 2) + 0.1)
                        For j As Decimal = 0 To sngdy Step 0.1D
                            k = Math.Round(j, 1)
                            y = k + CDec(Math.Round(CRect.Y, 1))
                            yeu = Math.Round(y Mod Math.Round(simple * 5, 1), 1)
                            If yeu = 0 Then
                                If simple >= 0.2 Then
                                    tempunit = Math.Round(y, 0)
                                Else
                                    tempunit = Math.Round(y, 1)
                                End If
                                s = gr.MeasureString(tempunit, f)
                                ' Temperature labels are right-aligned to x 42, so they end just
                                ' before the 8-pixel tick that runs from x 42 to 50.
                                gr.DrawString(tempunit, f, b, 42.0F - s.Width, CSng(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei) - 5))
                                gr.DrawLine(p2, 50, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)), 42, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)))
                                If Me.DisplayGridLine Then gr.DrawLine(p, 50, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)), CInt(Me.DrawRect.Right), CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)))
                            ElseIf Math.Round(y Mod Math.Round(simple, 1), 1) = 0 Then
                                gr.DrawLine(p2, 50, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)), 45, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                    gr.DrawString("Temp(℃)", f, b, 5, CSng(Me.DrawRect.Top - 15))
                End Using
                gr.DrawRectangle(p2, DrawRect)
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Formats seconds as "d.hh:mm" from one day up, "hh:mm" from one hour, "mm:ss" from one
    ''' minute, otherwise plain seconds, with "-" in front of negative values. For example, 3725
    ''' gives "01:02", 75 gives "01:15" and 42 gives "42".
    ''' </summary>
    Private Function CaleKedu(ByVal large As Decimal, ByVal a As Decimal) As String
        Dim t As New TimeSpan(0, 0, CInt(Math.Abs(a)))
        Dim sb As New StringBuilder
        If t.Days > 0 Then
            sb.Append(t.Days)
            sb.Append(".")
            sb.Append(t.Hours.ToString.PadLeft(2, "0"c))
            sb.Append(":")
            sb.Append(t.Minutes.ToString.PadLeft(2, "0"c))
        ElseIf t.Hours > 0 Then
            sb.Append(t.Hours.ToString.PadLeft(2, "0"c))
            sb.Append(":")
            sb.Append(t.Minutes.ToString.PadLeft(2, "0"c))
        ElseIf t.Minutes > 0 Then
            sb.Append(t.Minutes.ToString.PadLeft(2, "0"c))
            sb.Append(":")
            sb.Append(t.Seconds.ToString.PadLeft(2, "0"c))
        Else
            sb.Append(t.Seconds)
        End If

        If a < 0 Then
            Return "-" & sb.ToString
        Else
            Return sb.ToString
        End If
    End Function
    ''' <summary>
    ''' Formats whole seconds through TimeSpan.ToString with the template from GetTimespanTemplate.
    ''' </summary>
    Private Function CaleKedu(ByVal template As String, ByVal a As Decimal) As String
        Dim t As New TimeSpan(0, 0, CInt(a))
        Return t.ToString(template)
    End Function
    ''' <summary>
    ''' Vertical cursor line at e2's X. The optional text is the time of that sample, X * Interval
    ''' seconds through Secend2Time, drawn at the plot top. The line is drawn on a temporary copy
    ''' that is disposed after the blit.
    ''' </summary>
    Public Sub DrawVecLine(ByVal e2 As Point, ByVal pic As PictureBox, Optional ByVal withText As Boolean = True)
        TmpImg = DisplayImg.Clone
        Using gr As Graphics = Graphics.FromImage(TmpImg)
            Dim f As Font = System.Windows.Forms.Control.DefaultFont
            Dim pen As New Pen(Me.BiaoZhuColor)
            Dim p() As PointF
            Dim tmpp As PointF = Me.GetPointRealValue(e2, False)
            Dim tmpstr As String

            tmpstr = CanvasModule.Secend2Time(CInt(tmpp.X * CurrFileInfo.Interval))

            Dim s As SizeF = gr.MeasureString(tmpstr, Control.DefaultFont)

            p = New PointF() {New PointF(e2.X, Me.DrawRect.Top), New PointF(e2.X, Me.DrawRect.Bottom)}

            If withText Then
                gr.DrawString(tmpstr, Control.DefaultFont, New SolidBrush(pen.Color), p(0).X, p(0).Y)
            End If
            gr.DrawLine(pen, p(0), p(1))
        End Using
        Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(TmpImg, Point.Empty) : End Using
        TmpImg.Dispose()
    End Sub
    ''' <summary>
    ''' Horizontal guide preview at e2's Y. Its label is the temperature there rounded to a whole
    ''' degree, drawn just above the line at the left edge.
    ''' </summary>
    Public Sub DrawHorizontalLine(ByVal e2 As Point, ByVal pic As PictureBox)
        TmpImg = DisplayImg.Clone
        Using gr As Graphics = Graphics.FromImage(TmpImg)
            Dim f As Font = System.Windows.Forms.Control.DefaultFont
            Dim pen As New Pen(Me.BiaoZhuColor)
            Dim p() As PointF
            p = New PointF() {New PointF(Me.DrawRect.Left, e2.Y), New PointF(Me.DrawRect.Right, e2.Y)}
            Dim pf As PointF = Me.GetPointRealValue(e2, True)
            Dim tmpstr As String = Math.Round(pf.Y, 1)
            Dim s As SizeF = gr.MeasureString(tmpstr, Control.DefaultFont)

            gr.DrawString(tmpstr, Control.DefaultFont, New SolidBrush(pen.Color), p(0).X, p(0).Y - s.Height)


            gr.DrawLine(pen, p(0), p(1))
        End Using
        Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(TmpImg, Point.Empty) : End Using

    End Sub

    ''' <summary>
    ''' Draws only dashed grid lines: vertical ones where elapsed seconds are multiples of big * 60,
    ''' horizontal ones at every labelled temperature step from GetMinKeDu.
    ''' </summary>
    Private Sub DrawNewGrid(ByVal gr As Graphics)
        Dim k, x, big As Decimal
        Dim y, yeu As Decimal

        Dim p As New Pen(System.Drawing.Color.Gray, 1)
        p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        big = CDec(CRect.Width * Val(CurrFileInfo.Interval) \ Me.DrawRect.Width)
        If big = 0 Then big = 1
        For k = 0 To CDec(Me.CRect.Width)
            '对小数四舍五入,加减 0.5 可使小数分部于相对两侧
            x = (k + Me.CRect.X) * Val(CurrFileInfo.Interval)
            If x / (big * 60) = x \ (big * 60) Then
                gr.DrawLine(p, CInt(k * Xbei) + Me.DrawRect.X, Me.DrawRect.Bottom, CInt(k * Xbei + Me.DrawRect.X), 20)
            End If
        Next
        Try

            '温度
            Dim j As Double = 0
            big = CDec(Math.Round(Me.CRect.Height / Me.DrawRect.Height * 10, 2))
            big = Me.GetMinKeDu(big)
            Dim sngdy As Decimal = Math.Round(CRect.Height, 1)
            While (j <= CDbl(sngdy))
                k = CDec(Math.Round(j, 1))
                y = CDec(CSng(k) + Me.CRect.Y)
                yeu = Math.Round(y Mod Math.Round(big * 5, 1), 1)

                If yeu = 0 Then
                    gr.DrawLine(p, 50, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)), Me.DrawRect.Right, CInt(Me.DrawRect.Bottom - CInt(CSng(k) * Me.Ybei)))
                End If
                j += 0.1

            End While
        Catch ex As Exception

        End Try

    End Sub

#Region "框选变更大小"
    ''' <summary>
    ''' Moves the grabbed object to follow the cursor, redraws the whole plot and blits it. The
    ''' delta is measured from the press point on every move, not from the previous move.
    ''' </summary>
    Public Sub DrawDropSelectLine(ByVal e As Point, ByVal MouseDownP As Point, ByVal pic As PictureBox)
        Try
            If SelectObj IsNot Nothing Then
                pic.Cursor = SelectObj.cur
                CaleSelectObject(SelectObj, e, MouseDownP)
                Me.Refresh()
                Using onScreen As Graphics = pic.CreateGraphics : onScreen.DrawImage(DisplayImg, Point.Empty) : End Using

            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hit-tests grabbable objects within 4 pixels of e, first hit wins, in this order: shown guide
    ''' lines, shown range borders (only while nothing is grabbed), the data-row marker, then the
    ''' split line. Horizontal guides compare heights above the plot bottom. The split line is
    ''' returned as its Int32 sample index.
    ''' </summary>
    Public Function CheckCanSelectObject(ByVal e As Point) As SelectedObject
        '查看是否点到了水平线
        For Each al As AssistLine In LstAssistLine
            If al.Tp = MO.HorizontalLine Then
                If DisplayHorizontalLine Then
                    If Math.Abs((al.PT(0).Y - Me.CRect.Top) * Me.Ybei + Me.DrawRect.Top - (Me.DrawRect.Bottom - e.Y + Me.DrawRect.Top)) < 4 Then
                        Return New SelectedObject(al, 0, Cursors.HSplit)
                    End If
                End If
            Else
                If DisplayVerticalLine Then
                    If Math.Abs((al.PT(0).X - Me.CRect.Left) * Me.Xbei - (e.X - Me.DrawRect.Left)) < 4 Then
                        Return New SelectedObject(al, 0, Cursors.VSplit)
                    End If
                End If
            End If
        Next
        If DisplayTwoPoint Then
            If SelectObj Is Nothing Then
                For Each tp As TwoPointInfo In LstTwoPoint
                    If Math.Abs((tp.StartX - Me.CRect.Left) * Me.Xbei + Me.DrawRect.Left - e.X) < 4 Then
                        Return New SelectedObject(tp, 0, Cursors.VSplit)
                    End If
                    If Math.Abs((tp.EndX - Me.CRect.Left) * Me.Xbei + Me.DrawRect.Left - e.X) < 4 Then
                        Return New SelectedObject(tp, 1, Cursors.VSplit)
                    End If
                Next
            End If
        End If
        If DisplayDataLine Then
            If Math.Abs((CurrDataP.CurrDataRow - Me.CRect.Left) * Me.Xbei + Me.DrawRect.Left - e.X) < 4 Then
                Return New SelectedObject(CurrDataP, 0, Cursors.VSplit)
            End If
        End If
        If DisplaySplitLine Then
            Dim tmpi As Int32 = If(Me.CurrDataFile Is Nothing, Me.CurrFileInfo.SplitIndex, Me.CurrDataFile.SplitIndex)
            If Math.Abs((tmpi - Me.CRect.Left) * Me.Xbei + Me.DrawRect.Left - e.X) < 4 Then
                Return New SelectedObject(tmpi, 0, Cursors.VSplit)
            End If
        End If
        Return Nothing

    End Function

#End Region

    ''' <summary>
    ''' Turns the cursor's clamped pixel offset from MouseDownP into data units and adds it to
    ''' SO.LastP. Vertical guides, range borders, the data row and the split index move in X;
    ''' horizontal guides move in Y, reversed because screen Y grows downward. Range borders stay at
    ''' least 10 samples apart. Events fire for ranges and the data row on every step, but
    ''' LineChanged fires for the split index only when finish is True.
    ''' </summary>
    Public Sub CaleSelectObject(ByVal SO As SelectedObject, ByVal e As Point, ByVal MouseDownP As Point, Optional ByVal finish As Boolean = False)
        Dim tmplong As Int32
        If TypeOf SO.Obj Is AssistLine Then
            Dim tmpa As AssistLine = DirectCast(SO.Obj, AssistLine)
            If tmpa.Tp = MO.VertiacalLine Then
                tmplong = Math.Min(e.X, DrawRect.Right)
                tmplong = Math.Max(tmplong, DrawRect.Left)
                Dim tmpi As Decimal = tmplong - MouseDownP.X
                tmpi = CDec(tmpi / Me.Xbei)
                If tmpi <> 0 Then
                    tmpa.PT(SO.Index).X = CInt(SO.LastP.X + CSng(tmpi))
                End If
            Else
                tmplong = Math.Min(e.Y, DrawRect.Bottom)
                tmplong = Math.Max(tmplong, DrawRect.Top)
                Dim tmpf As Decimal = MouseDownP.Y - tmplong
                tmpf = CDec(tmpf / Me.Ybei)
                If tmpf <> 0 Then
                    tmpa.PT(SO.Index).Y = CInt(SO.LastP.Y + CSng(tmpf))
                End If
            End If
        ElseIf TypeOf (SO.Obj) Is TwoPointInfo Then
            Dim tp As TwoPointInfo = DirectCast(SO.Obj, TwoPointInfo)
            tmplong = Math.Min(e.X, DrawRect.Right)
            tmplong = Math.Max(tmplong, DrawRect.Left)
            Dim tmpi As Decimal = tmplong - MouseDownP.X
            tmpi = CDec(tmpi / Me.Xbei)
            If tmpi <> 0 Then
                If SO.Index = 0 Then
                    tp.PT(SO.Index).X = Math.Min(tp.PT(1).X - 10, CInt(SO.LastP.X + CSng(tmpi)))
                Else
                    tp.PT(SO.Index).X = Math.Max(tp.PT(0).X + 10, CInt(SO.LastP.X + CSng(tmpi)))
                End If
                RaiseEvent CaleTwoPoint(Me, tp)
            End If
        ElseIf TypeOf (SO.Obj) Is DataPostion Then
            Dim dp As DataPostion = DirectCast(SO.Obj, DataPostion)
            tmplong = Math.Min(e.X, DrawRect.Right)
            tmplong = Math.Max(tmplong, DrawRect.Left)
            Dim tmpi As Decimal = tmplong - MouseDownP.X
            tmpi = CDec(tmpi / Me.Xbei)

            If tmpi <> 0 Then
                dp.CurrDataRow = SO.LastP.X + CSng(tmpi)
                RaiseEvent DataPostionChanged(Me, dp)
            End If
        ElseIf TypeOf (SO.Obj) Is Int32 Then
            ' The split index arrives boxed, so updating index_ never changes SO.Obj. Every step
            ' therefore starts again from the index captured when the line was grabbed.
            Dim index_ As Int32 = CInt(SO.Obj)
            tmplong = Math.Min(e.X, DrawRect.Right)
            tmplong = Math.Max(tmplong, DrawRect.Left)
            Dim tmpi As Decimal = tmplong - MouseDownP.X
            tmpi = CDec(tmpi / Me.Xbei)

            If tmpi <> 0 Then

                index_ = index_ + CInt(SO.LastP.X + CSng(tmpi))
                If Me.CurrDataFile IsNot Nothing Then
                    CurrDataFile.SplitIndex = index_
                ElseIf Me.CurrFileInfo IsNot Nothing Then
                    CurrFileInfo.SplitIndex = index_
                End If
                If finish Then
                    RaiseEvent LineChanged(Me, "SplitIndex")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rounds a raw step up to 0.2, 1, 2, 10, 20, 100 and so on, scaling by 10 each round. Values
    ''' up to 0.3 give 0.2 and up to 1 give 1. For example, 0.8 gives 1, 2.5 gives 2 and 4 gives 10.
    ''' </summary>
    Private Function GetMinKeDu(ByVal a As Single) As Single
        Dim sng1 As Single = 0.5
        Dim result As Single
        Do
            If a <= sng1 * 0.6 Then
                result = CSng(sng1 * 0.4)
                Exit Do
            End If
            If a <= sng1 * 2 Then
                result = sng1 * 2
                Exit Do
            End If
            sng1 = sng1 * 10
        Loop

        Return result
    End Function
    ''' <summary>
    ''' Lets code that edits LstAssistLine directly raise AssistLineChanged.
    ''' </summary>
    Public Sub OnAssistLineChanged()
        RaiseEvent AssistLineChanged(Me, Nothing)

    End Sub
    ''' <summary>
    ''' Keeps points whose X lies within the view's X range, bounds included, and shifts them by the
    ''' view origin. Y is not filtered; the clip in DrawNewLine hides anything outside the plot.
    ''' </summary>
    Private Function GetNewPs(ByVal ps() As PointF, ByVal rect As Rectangle) As PointF()
        Dim tmplist As New ArrayList()
        For Each p As PointF In ps
            If p.X >= rect.X AndAlso p.X <= rect.Right Then
                tmplist.Add(p - CType(rect.Location, Size))
            End If
        Next
        Dim myps(tmplist.Count - 1) As PointF
        tmplist.CopyTo(myps)
        Return myps
    End Function
    ''' <summary>
    ''' Keeps points inside rect plus the direct neighbours of inside points, all shifted by rect's
    ''' origin, so lines run on past the edges instead of stopping at the last inside sample.
    ''' </summary>
    Private Function GetNewPs(ByVal ps() As PointF, ByVal rect As RectangleF) As PointF()
        Dim tmplist As New System.Collections.Generic.List(Of PointF)
        Dim tmppf As PointF
        For i As Integer = 0 To ps.Length - 1
            If rect.Contains(ps(i)) Then
                tmppf.X = ps(i).X - rect.X
                tmppf.Y = ps(i).Y - rect.Y
                tmplist.Add(tmppf)
            ElseIf (i > 0 AndAlso rect.Contains(ps(i - 1))) OrElse (i < ps.Length - 1 AndAlso rect.Contains(ps(i + 1))) Then
                tmppf.X = ps(i).X - rect.X
                tmppf.Y = ps(i).Y - rect.Y
                tmplist.Add(tmppf)
            End If
        Next
        Return tmplist.ToArray
    End Function
    ''' <summary>
    ''' Loads a CSV in the SaveToCSV layout: date, time, then one column per channel. CurrFileInfo,
    ''' labels and ranges are reset before reading, so a failed load leaves an empty file info.
    ''' Interval comes from the first and last rows' times. Each channel becomes a line of (row,
    ''' value) points, and a channel whose values sum to zero is marked invalid.
    ''' </summary>
    Public Function LoadCSVFile(ByVal fn As String) As Boolean

        CurrFileInfo = New CSVFileInfo
        LstLabels.Clear()
        LstTwoPoint.Clear()
        Dim s As String = ""
        Dim tmpf() As String
        Dim i As Integer
        Try
            s = My.Computer.FileSystem.ReadAllText(fn)
            CurrFileInfo.FileName = My.Computer.FileSystem.GetName(fn)
            CurrFileInfo.FullFileName = fn
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        ' Rows are split on CR only, so each keeps its leading LF until it is trimmed.
        Dim temparr() As String = s.Split(New Char() {CType(vbCr, Char)}, System.StringSplitOptions.RemoveEmptyEntries)
        maxWD = 0
        minWD = Integer.MaxValue
        If temparr.Length > 2 Then
            Try
                Dim a0() As String = Split(temparr(0), ",")
                CurrFileInfo.StartTm = CDate(a0(0).Trim)
                Dim tmpstarTm As Date = CDate(a0(0).Trim & " " & a0(1).Trim)
                CurrFileInfo.StartTm = CDate(a0(0).Trim & " " & a0(1))
                ' Index of the last non-blank row. Dividing the elapsed time by it gives the
                ' seconds between samples.
                Dim datacount As Int32 = temparr.Length - 1
                While datacount >= 0
                    If Not String.IsNullOrEmpty(temparr(datacount).Trim) Then Exit While
                    datacount -= 1
                End While
                a0 = Split(temparr(datacount), ",")
                Dim tmpendtm As Date = CDate(a0(0).Trim & " " & a0(1).Trim)
                Dim tstartime As New TimeSpan(tmpstarTm.Ticks)
                Dim tendtime As New TimeSpan(tmpendtm.Ticks)
                Dim rt As TimeSpan = tmpendtm.Subtract(tmpstarTm)
                ' For example, 601 rows spanning 10:00:00 to 10:10:00 give 600000 ms / 600 / 1000
                ' = 1.0 s. A result of zero or less rejects the file.
                CurrFileInfo.Interval = CDec(Math.Round(rt.TotalMilliseconds / datacount / 1000, 1))
                If Not CurrFileInfo.Interval > 0 Then Throw New Exception("文件格式不正确")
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
        CurrFileInfo.CurrentDate = Date.Now.ToString("yyyy-MM-dd")

        Dim templist As New ArrayList()
        For k As Integer = i To temparr.Length - 1
            temparr(k) = temparr(k).Trim
            If temparr(k) <> "" Then
                tmpf = Split(temparr(k), ",")
                templist.Add(tmpf)
            End If
        Next
        CurrFileInfo.PointNum = templist.Count

        maxTime = temparr.Length - i

        ' A row with a date, a time and three values has five fields, so LineNum is 2 and the loop
        ' builds three lines.
        Dim LineNum As Integer = CInt(templist(0).GetLength(0) - 3)
        Lines = New List(Of LineInfo)
        For i = 0 To LineNum
            Lines.Add(New LineInfo)
        Next
        Dim ps(templist.Count - 1) As PointF
        minWD = Integer.MaxValue

        For linenumflag As Integer = 0 To LineNum
            Dim tmpt As Long = 0
            Dim sngf As Single
            Dim maxtf As Decimal = 0
            Dim mintf As Decimal = 1000
            For i = 0 To templist.Count - 1
                Try
                    tmpf = templist(i)
                    ' Missing or blank fields count as 0, so short rows still produce a point at
                    ' that row index.
                    If 2 + linenumflag < tmpf.Length AndAlso Not String.IsNullOrEmpty(tmpf(2 + linenumflag)) AndAlso Not String.IsNullOrEmpty(tmpf(2 + linenumflag).Trim) Then
                        sngf = Val(tmpf(2 + linenumflag))
                        If sngf > maxWD And sngf - maxWD < 1500 Then maxWD = CInt(sngf)
                        If sngf < minWD Then minWD = CInt(sngf)
                        If sngf > maxtf Then maxtf = CDec(sngf)
                        If sngf < mintf Then mintf = CDec(sngf)
                    Else
                        sngf = 0
                    End If
                    tmpt += sngf
                    ps(i) = New PointF(i, sngf)
                Catch ex As Exception
                    Return False
                End Try

            Next
            With Lines.Item(linenumflag)
                ' ps is reused for every channel, so each line gets its own clone.
                .Line = DirectCast(ps.Clone, PointF())


                .Color = Me.CurrChannel(linenumflag).color
                .Display = True
                .PenWidth = 1
                .GP = New System.Drawing.Drawing2D.GraphicsPath()
                .GP.AddLines(.Line)

                .Drawtype = DrawType.Smooth_Line
                .MaxTemp = maxtf
                .MinTemp = mintf
                If tmpt = 0 Then .Invalid = True
            End With

        Next
        CalcRealRect()

        AddCheckBox(Lines.Count)
        ' Clearing CurrDataFile keeps the cut tools from rewriting the raw buffer of a file that
        ' is no longer shown.
        Me.CurrDataFile = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Recomputes the full view from the displayed lines only, with whole-degree extremes and a 1
    ''' percent X margin. If no line is shown, the view is left unchanged. For example, extremes of
    ''' 20 and 250 over 1000 samples give (0, 0, 1010, 275).
    ''' </summary>
    Public Sub CaleRealRect()
        If Lines Is Nothing Then Exit Sub
        Dim tmpmaxtemp As Int32 = Integer.MinValue
        Dim tmpmintemp As Int32 = Integer.MaxValue
        Dim tmpmaxtimex As Int32 = Integer.MinValue
        Dim flag As Integer = 0
        Try
            For i As Integer = 0 To Lines.Count - 1
                If Lines(i).Display Then
                    flag = -1
                    For k As Integer = 0 To Lines(i).Line.Length - 1
                        If tmpmaxtimex < k Then tmpmaxtimex = k + 1
                        If tmpmaxtemp < Lines(i).Line(k).Y Then tmpmaxtemp = CInt(Lines(i).Line(k).Y)
                        If tmpmintemp > Lines(i).Line(k).Y Then tmpmintemp = CInt(Lines(i).Line(k).Y)
                    Next
                End If
            Next
        Catch ex As Exception

        End Try
        If flag = 0 Then Exit Sub
        RealRect = New Rectangle(0, CInt(IIf(tmpmintemp > 0, 0, tmpmintemp - (tmpmaxtemp - tmpmintemp) * 0.1)), CInt(tmpmaxtimex + tmpmaxtimex * 0.01), CInt(Math.Max(tmpmaxtemp + tmpmintemp, tmpmaxtemp + tmpmaxtemp * 0.1 + IIf(tmpmintemp > 0, 0, (tmpmaxtemp - tmpmintemp) * 0.1 - tmpmintemp))))
        Me.Xbei = Me.DrawRect.Width / Me.RealRect.Width
        Me.Ybei = Me.DrawRect.Height / Me.RealRect.Height
        Me.CRect = RealRect

    End Sub

    ''' <summary>
    ''' Loads several sources for comparison into one line list. fn holds CSV paths or DataFile
    ''' objects, and Indexs picks which channels of each source become lines, 0 being the first
    ''' value column. Lines are coloured by their overall order. Later sources overwrite StartTm and
    ''' Interval, and a source that fails to read is skipped.
    ''' </summary>
    Public Function LoadDuiBiFile(ByVal fn As ArrayList, ByVal Indexs As List(Of Int32)) As Boolean
        Dim maxtemp, mintemp As Decimal
        CurrFileInfo = New CSVFileInfo
        LstLabels.Clear()
        Dim s As String = ""
        Dim i As Integer
        Dim tmpf() As String = Nothing
        maxTime = 0
        maxWD = 0
        minWD = Integer.MaxValue
        CurrFileInfo.FileName = "文件对比"
        CurrFileInfo.FullFileName = "文件对比"
        ' The clear tools cut CurrDataFile's raw buffer, which is no longer the one shown.
        CurrDataFile = Nothing
        If Lines IsNot Nothing Then
            Lines.Clear()
        Else
            Lines = New List(Of LineInfo)
        End If
        Dim sngF As Single
        For i = 0 To fn.Count - 1
            If TypeOf (fn(i)) Is String Then
                Try
                    s = My.Computer.FileSystem.ReadAllText(CStr(fn(i)))
                Catch
                    Continue For
                End Try
                ' CSV sources split on CRLF. The interval comes from the first and last rows' time
                ' fields only, and Duration makes it positive whatever their order.
                Dim temparr() As String = Split(s, vbCrLf)
                If temparr.Length > 0 Then tmpf = Split(temparr(0), ",")
                If tmpf.Length > 2 Then
                    Try
                        Dim a0() As String
                        a0 = Split(temparr(0), ",")

                        CurrFileInfo.StartTm = CDate(a0(0))

                        Dim tmpstarTm As Date = CDate(a0(1))
                        CurrFileInfo.StartTm = CDate(a0(0) & " " & a0(1))
                        Dim datacount As Int32 = temparr.Length - 1
                        While datacount >= 0
                            If Not String.IsNullOrEmpty(temparr(datacount).Trim) Then Exit While
                            datacount -= 1
                        End While

                        a0 = Split(temparr(datacount), ",")
                        Dim tmpendtm As Date = CDate(a0(1))
                        Dim tstartime As New TimeSpan(tmpstarTm.Ticks)
                        Dim tendtime As New TimeSpan(tmpendtm.Ticks)
                        Dim rt As TimeSpan = tstartime.Subtract(tendtime).Duration
                        CurrFileInfo.Interval = CDec(Math.Round(rt.TotalMilliseconds / datacount / 1000, 1))
                    Catch ex As Exception
                        Continue For
                    End Try
                Else
                    Continue For
                End If


                CurrFileInfo.CurrentDate = Date.Now.ToString("yyyy-MM-dd")

                Dim templist As New ArrayList()
                For j As Integer = 0 To temparr.Length - 1
                    If temparr(j) <> "" Then
                        tmpf = Split(temparr(j), ",")
                        templist.Add(tmpf)
                    End If
                Next
                If temparr.Length > maxTime Then maxTime = temparr.Length
                Dim plist As New List(Of List(Of PointF))()
                ' Each value column from field 2 on becomes a candidate line, so Indexs entry 0
                ' picks field 2.
                For l As Integer = 2 To CType(templist(0), String()).Length - 1
                    Dim tmppl As New List(Of PointF)
                    For j As Integer = 0 To templist.Count - 1
                        Try
                            tmpf = templist(j)
                            If 2 < tmpf.Length Then
                                sngF = Val(tmpf(l))
                                If sngF > maxWD And sngF - maxWD < 1500 Then maxWD = CInt(sngF)
                                If sngF > maxtemp Then maxtemp = CDec(sngF)
                                If sngF < mintemp Then mintemp = CDec(sngF)
                            Else
                                sngF = 0
                            End If

                            tmppl.Add(New PointF(j, sngF))
                        Catch ex As Exception
                            Return False
                        End Try
                    Next
                    plist.Add(tmppl)
                Next
                For Each ref As Int32 In Indexs
                    If plist.Count > ref Then
                        Dim tmpline As New LineInfo
                        Me.Lines.Add(tmpline)
                        With tmpline
                            .Line = plist(ref).ToArray
                            .Color = Me.CurrChannel(Lines.Count - 1).color
                            .Display = True
                            .MaxTemp = .Line.Max(Function(t) t.Y)
                            .PenWidth = 1
                            .GP = New System.Drawing.Drawing2D.GraphicsPath()
                            .GP.AddLines(.Line)
                            .Drawtype = DrawType.Smooth_Line
                        End With
                    End If
                Next
            ElseIf TypeOf (fn(i)) Is DataFile Then
                Try


                    Dim df As DataFile = DirectCast(fn(i), DataFile)
                    CurrFileInfo.CurrentDate = Date.Now.ToString("yyyy-MM-dd")
                    CurrFileInfo.StartTm = df.Data.StartTm
                    CurrFileInfo.Interval = df.Data.Inteval

                    Dim bct As New ByteArray(df.Data.Temp)
                    Dim plist As New List(Of List(Of PointF))
                    For l As Integer = 0 To df.Data.ChannelNum - 1
                        plist.Add(New List(Of PointF)())
                    Next
                    For lindex As Int32 = 0 To df.Data.ChannelNum - 1
                        For j As Integer = 0 To df.Data.Length - 1
                            sngF = CSng(bct.ReadShort() / 10)
                            If sngF < CanvasModule.MaxLowTemp Then sngF = 0
                            If sngF > maxWD And sngF - maxWD < 1500 Then maxWD = CInt(sngF)
                            If sngF > maxtemp Then maxtemp = CDec(sngF)
                            If sngF < mintemp Then mintemp = CDec(sngF)
                            plist(lindex).Add(New PointF(j, sngF))
                        Next
                    Next
                    If df.Data.Length > maxTime Then maxTime = df.Data.Length
                    For Each ref As Int32 In Indexs.Where(Function(r) r < plist.Count)
                        Dim tmpline As New LineInfo
                        Me.Lines.Add(tmpline)
                        With tmpline
                            .Line = plist(ref).ToArray
                            .Color = Me.CurrChannel(Lines.Count - 1).color
                            .MaxTemp = .Line.Max(Function(t) t.Y)
                            .Display = True
                            .PenWidth = 1
                            .GP = New System.Drawing.Drawing2D.GraphicsPath()
                            .GP.AddLines(.Line)

                            .Drawtype = DrawType.Smooth_Line
                        End With
                    Next
                Catch ex As Exception
                End Try

            End If
        Next
        ' PointNum is the longest line, so SaveToCSV covers every sample of every source.
        CurrFileInfo.PointNum = Aggregate x As LineInfo In Lines Into Max(x.Line.Length)

        CalcRealRect()


        AddCheckBox(Lines.Count)
        Return True
    End Function
    ''' <summary>
    ''' Draws each shown guide line dashed across the plot in the flipped space. A horizontal guide
    ''' is labelled with SingleValue rounded to 0.1 and ℃, left-aligned just above the line. A
    ''' vertical guide is labelled with SingleValue converted to time through Interval, at the plot
    ''' top. Info is appended to either label.
    ''' </summary>
    Private Sub DrawAssistLine(ByVal gr As Graphics)
        Dim ali As AssistLine
        Dim ps() As PointF
        Dim pf1, pf2 As PointF
        Dim s As SizeF
        Dim pen As New Pen(Brushes.Black, 2)
        pen.DashStyle = Drawing2D.DashStyle.Dash
        Try
            For i As Integer = 0 To Me.LstAssistLine.Count - 1
                ali = Me.LstAssistLine(i)
                Select Case ali.Tp
                    Case MO.HorizontalLine
                        If Not Me.DisplayHorizontalLine Then Continue For
                        pf1.X = 0
                        pf1.Y = (ali.PT(0).Y - Me.CRect.Y) * Me.Ybei

                        pf2.X = Me.DrawRect.Width
                        pf2.Y = pf1.Y

                    Case MO.VertiacalLine
                        If Not Me.DisplayVerticalLine Then Continue For
                        pf1.X = (ali.PT(0).X - Me.CRect.X) * Me.Xbei
                        pf1.Y = 0

                        pf2.X = pf1.X
                        pf2.Y = Me.DrawRect.Height

                End Select
                ps = New PointF() {pf1, pf2}
                gr.DrawLine(pen, pf1, pf2)

                Dim tmpstr As String
                If ali.Tp = MO.HorizontalLine Then
                    tmpstr = Math.Round(ali.SingleValue, 1) & "℃" & ali.Info
                Else
                    tmpstr = CanvasModule.Secend2Time(CInt(ali.SingleValue * CurrFileInfo.Interval)) & ali.Info
                End If
                s = gr.MeasureString(tmpstr, _bzFont)
                gr.ScaleTransform(1, -1)
                If ali.Tp = MO.HorizontalLine Then
                    gr.DrawString(tmpstr, _bzFont, New SolidBrush(Color.Black), pf1.X, -pf1.Y - s.Height)
                ElseIf ali.Tp = MO.VertiacalLine Then
                    gr.DrawString(tmpstr, _bzFont, New SolidBrush(Color.Black), pf1.X, 0 - Me.DrawRect.Height)
                End If


                gr.ScaleTransform(1, -1)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws a dash-dot reference line across the plot for each temperature named by the current
    ''' process items: the from and to temperatures of slope, heating and cooling items, and the
    ''' single temperature of 以上时间 items. Each line carries a ℃ label just below it at the left.
    ''' </summary>
    Private Sub DrawFenXiLine(ByVal gr As Graphics)
        Dim p1, p2 As PointF
        Dim tmp() As PointF
        Try

            Dim joinpf As New List(Of PointF)()

            For Each ti As TechItem In Me.CurrTech.Items
                Select Case ti.Style
                    Case TechStyle.升温斜率, TechStyle.升温段, TechStyle.降温段
                        joinpf.Add(New PointF(0, CSng(ti.TempFrom)))
                        joinpf.Add(New PointF(0, CSng(ti.TempTo)))
                    Case TechStyle.以上时间
                        joinpf.Add(New PointF(0, CSng(ti.Temp)))
                End Select
            Next
            Dim p As New Pen(Color.DarkSlateGray, 2)
            p.DashStyle = Drawing2D.DashStyle.DashDot
            tmp = joinpf.ToArray


            Dim tmpnfont As Font = System.Windows.Forms.Control.DefaultFont

            For i As Integer = 0 To joinpf.Count - 1


                p1.X = 0
                p1.Y = (joinpf(i).Y - Me.CRect.Y) * Me.Ybei
                p2.X = Me.DrawRect.Width
                p2.Y = p1.Y
                gr.DrawLine(p, p1, p2)

                gr.ScaleTransform(1, -1)

                gr.DrawString(joinpf(i).Y & "℃", tmpnfont, Brushes.Blue, p1.X, -p1.Y + 3)
                gr.ScaleTransform(1, -1)
            Next

        Catch ex As Exception

        End Try

    End Sub
#Region "鼠标转换坐标"
    ''' <summary>
    ''' Inverse of the plotting transform. It takes pixels from the plot's left edge divided by Xbei
    ''' plus CRect.X, and pixels up from the plot bottom divided by Ybei plus CRect.Y. For example,
    ''' with the plot at (50,20,740,430), Xbei 0.74, Ybei 1.5 and the view at the origin, (124, 320)
    ''' maps to (100, 86.67). round=True rounds the temperature to a whole degree.
    ''' </summary>
    Public Function GetPointRealValue(ByVal p As Point, Optional ByVal round As Boolean = False) As PointF
        '根据当前坐标得到当前点的实际值

        Dim r As PointF
        r = New PointF(p.X - Me.DrawRect.Location.X, CInt(p.Y - Me.DrawRect.Y))
        r.X = r.X / Me.Xbei + Me.CRect.X
        If round Then
            r.Y = Math.Round((Me.DrawRect.Height - r.Y) / Me.Ybei + Me.CRect.Y, 0)
        Else
            r.Y = CSng((Me.DrawRect.Height - r.Y) / Me.Ybei + Me.CRect.Y)
        End If

        Return r
    End Function
    ''' <summary>
    ''' Same mapping as GetPointRealValue without rounding. The line-measure events and the revise
    ''' selection use it.
    ''' </summary>
    Public Function GetPointShiJiValue(ByVal p As Point) As PointF

        Dim r As PointF
        r = New PointF(p.X - Me.DrawRect.Location.X, CInt(p.Y - Me.DrawRect.Y))
        r.X = r.X / Me.Xbei + Me.CRect.X
        r.Y = (Me.DrawRect.Height - r.Y) / Me.Ybei + Me.CRect.Y

        Return r
    End Function
#End Region
    ''' <summary>
    ''' Loads a DataFile whose samples are stored channel after channel, two bytes each, as tenths
    ''' of a degree. Values under MaxLowTemp become 0. The file info is replaced only after every
    ''' sample has been read, so a read failure resets it to empty. Channels summing to zero become
    ''' invalid lines. CurrDataFile is kept at the end, so the cut tools can rewrite its raw buffer.
    ''' </summary>
    Public Function LoadDataFile(ByVal di As DataFile, ByVal fn As String) As Boolean
        maxWD = 0
        minWD = Integer.MaxValue
        Dim sngF As Single
        Dim plist As New System.Collections.Generic.List(Of System.Collections.Generic.List(Of PointF))()
        Dim tmplist As New System.Collections.Generic.List(Of Single)
        Dim maxtemp As New System.Collections.Generic.List(Of Single)
        Dim mintemp As New System.Collections.Generic.List(Of Single)
        Try
            For i As Integer = 0 To di.Data.ChannelNum - 1
                plist.Add(New System.Collections.Generic.List(Of PointF))
                tmplist.Add(0)
                maxtemp.Add(0)
                mintemp.Add(1000)
            Next
            Dim bct As New ByteArray(di.Data.Temp)
            For linedex As Int32 = 0 To di.Data.ChannelNum - 1
                For j As Integer = 0 To di.Data.Length - 1
                    sngF = CSng(bct.ReadShort() / 10)
                    If sngF < CanvasModule.MaxLowTemp Then sngF = 0
                    If sngF > maxWD And sngF - maxWD < 1500 Then maxWD = CInt(sngF)
                    If sngF < minWD Then minWD = CInt(sngF)
                    tmplist(linedex) += sngF
                    If sngF > maxtemp(linedex) Then maxtemp(linedex) = sngF
                    If sngF < mintemp(linedex) Then mintemp(linedex) = sngF
                    plist(linedex).Add(New PointF(j, sngF))
                Next
            Next
            CurrFileInfo = New CSVFileInfo
            LstLabels.Clear()
            LstTwoPoint.Clear()
            CurrFileInfo.FileName = My.Computer.FileSystem.GetName(fn)
            CurrFileInfo.FullFileName = fn
            CurrFileInfo.StartTm = di.Data.StartTm
            CurrFileInfo.Interval = di.Data.Inteval
            CurrFileInfo.CurrentDate = Date.Now.ToString("yyyy-MM-dd")
            CurrFileInfo.PointNum = di.Data.Length
        Catch ex As Exception
            MsgBox("文件格式不正确", MsgBoxStyle.Exclamation, "出错信息")
            CurrFileInfo = New CSVFileInfo
            Return False
        End Try
        Lines = New List(Of LineInfo)
        For i As Integer = 0 To di.Data.ChannelNum - 1
            Dim tmpline As New LineInfo
            With tmpline
                .Line = plist(i).ToArray
                .Color = Me.CurrChannel(i).color
                .Display = True
                .PenWidth = 1
                .GP = New System.Drawing.Drawing2D.GraphicsPath()
                .GP.AddLines(.Line)
                .Drawtype = DrawType.Smooth_Line
                If tmplist(i) = 0 Then .Invalid = True
                .MaxTemp = maxtemp(i)
                .MinTemp = mintemp(i)

            End With
            Lines.Add(tmpline)
        Next
        maxTime = di.Data.Length
        CalcRealRect()


        AddCheckBox(Lines.Count)
        CurrDataFile = di
        Return True
    End Function
    ''' <summary>
    ''' Full view from the load-time extremes. It starts at 0 when every sample is above zero,
    ''' otherwise a tenth of the range below the minimum. It is at least 50 degrees tall, and with
    ''' zone lines on it reaches the hottest oven zone. For example, maxWD 250, minWD -10 and
    ''' maxTime 1000 give (0, -36, 1010, 311). Resets the view to the full data.
    ''' </summary>
    Public Sub CalcRealRect()
        Dim hisMaxHW As Int32 = maxWD

        If Me.DisplayWenQuLine Then
            If Me.CurrOven IsNot Nothing Then hisMaxHW = Math.Max(maxWD, (Aggregate X As ZoneInfo In Me.CurrOven.Zone.DefaultIfEmpty(New ZoneInfo) Into Max(X.Temp)))
        End If

        RealRect = New Rectangle(0, CInt(If(minWD > 0, 0, minWD - (hisMaxHW - minWD) * 0.1)), CInt(maxTime + maxTime * 0.01), CInt(Math.Max(50, hisMaxHW + hisMaxHW * 0.1 + If(minWD > 0, 0, (hisMaxHW - minWD) * 0.1 - minWD))))
        Me.Xbei = Me.DrawRect.Width / Me.RealRect.Width
        Me.Ybei = Me.DrawRect.Height / Me.RealRect.Height
        Me.CRect = Me.RealRect
    End Sub
    ''' <summary>
    ''' Rebuilds the view after the lines changed, as the cut tools do, by delegating to CaleScale
    ''' whenever any lines exist.
    ''' </summary>
    Public Sub Cale()
        LineRect = New RectF
        If Lines.Count > 0 Then
            Dim tmpt As Long
            Dim v As Decimal
            For i As Integer = 0 To Lines.Count - 1
                tmpt = 0
                For k As Integer = 0 To Lines(i).Line.Length - 1
                    Try
                        v = CDec(Lines(i).Line(k).Y)
                        If v > LineRect.Top And v - LineRect.Top < 1500 Then LineRect.Top = CSng(v)
                        If v < LineRect.Bottom Then LineRect.Bottom = CSng(v)
                        If k > LineRect.Right Then LineRect.Right = k
                        tmpt += v
                    Catch ex As Exception
                    End Try
                Next
            Next
            CaleScale()
        End If
    End Sub

    ''' <summary>
    ''' Full view from the displayed, valid lines. The width is 1 percent over the longest line. The
    ''' height comes from GetMaxInt: 1.1 times the peak when the minimum is above zero, otherwise
    ''' 1.2 times the range starting a tenth of the range below the minimum. For example, a peak of
    ''' 230 above zero gives 253 and so a height of 300.
    ''' </summary>
    Public Sub CaleScale()
        LineRect = New RectF
        Dim sngx As Single
        Dim flag As Integer = 0
        For i As Integer = 0 To Lines.Count - 1
            If Not Lines(i).Invalid Then
                If Lines(i).Line IsNot Nothing AndAlso Lines(i).Display Then
                    flag = -1
                    If Lines(i).Line.Length > LineRect.Right Then LineRect.Right = Lines(i).Line.Length
                    For k As Integer = 0 To Lines(i).Line.Length - 1
                        sngx = Lines(i).Line(k).Y
                        If sngx > LineRect.Top And sngx - LineRect.Top < 1500 Then LineRect.Top = sngx
                        If sngx < LineRect.Bottom Then LineRect.Bottom = sngx
                    Next
                End If
            End If
        Next
        If flag = 0 Then Exit Sub
        Dim templine As RectF = LineRect.Clone
        RealRect = New Rectangle(0, 0, CInt(templine.Width * 1.01), 0)
        If templine.Bottom > 0 Then
            RealRect.Y = 0
            RealRect.Height = Math.Max(50, GetMaxInt(CInt(templine.Top * 1.1)))
        Else
            RealRect.Y = CInt(templine.Bottom - (templine.Top - templine.Bottom) * 0.1)
            RealRect.Height = Math.Max(50, GetMaxInt(CInt((templine.Top - templine.Bottom) * 1.2)))
        End If
        Me.Xbei = Me.DrawRect.Width / Me.RealRect.Width
        Me.Ybei = Me.DrawRect.Height / Me.RealRect.Height
        Me.CRect = Me.RealRect
    End Sub
    ''' <summary>
    ''' Rounds a height up to a tidy value: 50 below 50, 100 below 100, otherwise the next multiple
    ''' of 100. For example, 30 gives 50, 80 gives 100 and 253 gives 300.
    ''' </summary>
    Private Function GetMaxInt(ByVal i As Int32) As Int32
        If i < 100 Then
            If i < 50 Then Return 50 Else Return 100
        Else
            Return CInt(Math.Ceiling(i / 100) * 100)
        End If
    End Function
    Private Sub pnChannel_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnChannel.MouseDoubleClick
        RaiseEvent ChannelDoubelClick(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Keeps only the samples before the press point. The index is clamped between 0 and the
    ''' longest line. The raw buffer keeps the first index samples of each channel; for example, two
    ''' channels of 100 samples cut at 40 keep bytes 0-79 and 200-279, leaving Length 40.
    ''' </summary>
    Private Sub DelFromRight()
        Dim index As Int32 = Math.Max(0, Math.Min(CInt((Me.MouseDownP.X - Me.DrawRect.Left) / Me.Xbei + Me.CRect.X), Lines.Max(Function(l) l.Line.Length)))
        For k As Integer = 0 To Lines.Count - 1
            Dim ps(Math.Min(index, Lines(k).Line.Length) - 1) As PointF
            Array.Copy(Lines(k).Line, 0, ps, 0, ps.Length)
            Lines(k).Line = ps
        Next
        CurrFileInfo.PointNum = index
        CurrFileInfo.LineChanged = True
        If CurrDataFile IsNot Nothing Then
            Dim oldlen As Int32 = CurrDataFile.Data.Length
            index = Math.Min(index, oldlen)

            Dim bcs As New ByteArray
            Dim offset As Int32 = 0
            For j As Int32 = 0 To CurrDataFile.Data.ChannelNum - 1
                bcs.Write(CurrDataFile.Data.Temp, offset, index * 2)
                offset += oldlen * 2
            Next
            CurrDataFile.Data.Temp = bcs.ToArray
            CurrDataFile.Data.Length = index
        End If
    End Sub
    ''' <summary>
    ''' Keeps only the samples from the press point on and renumbers their X from 0, so the line
    ''' stays aligned with sample indices. The raw buffer drops the first index samples of each
    ''' channel; for example, two channels of 100 samples cut at 40 keep bytes 80-199 and 280-399,
    ''' leaving Length 60.
    ''' </summary>
    Private Sub DelFromLeft()
        Dim index As Int32 = Math.Max(0, Math.Min(CInt((Me.MouseDownP.X - Me.DrawRect.Left) / Me.Xbei + Me.CRect.X), Lines.Max(Function(l) l.Line.Length)))

        For i As Integer = 0 To Lines.Count - 1
            Dim ps(Lines(i).Line.Length - Math.Min(index, Lines(i).Line.Length) - 1) As PointF
            Array.Copy(Lines(i).Line, Lines(i).Line.Length - ps.Length, ps, 0, ps.Length)
            For k1 As Integer = 0 To ps.Length - 1
                ps(k1).X = k1
            Next
            Lines(i).Line = ps
        Next
        CurrFileInfo.PointNum -= index
        CurrFileInfo.LineChanged = True
        If CurrDataFile IsNot Nothing Then
            Dim oldlen As Int32 = CurrDataFile.Data.Length
            index = Math.Min(index, oldlen)

            Dim bcs As New ByteArray()
            Dim off2len As Int32 = Math.Max(0, oldlen - index)
            Dim OffSet As Int32 = 0
            For i As Int32 = 0 To CurrDataFile.Data.ChannelNum - 1
                bcs.Write(CurrDataFile.Data.Temp, OffSet + index * 2, off2len * 2)
                OffSet += oldlen * 2
            Next
            CurrDataFile.Data.Temp = bcs.ToArray
            CurrDataFile.Data.Length = off2len
        End If
    End Sub
#End Region
End Class
