' Plots temperature series in real time. AddData stores each nonzero reading with its sample
' index, newest first. At most about every 50 ms it then redraws the axis into ruleImg (DrawRule),
' widens the range (AutoRate) and draws the curves into img (StartDraw), which pic's Paint handler
' copies to the screen. Init must run before any drawing because it sets ScaleRate, Center, the
' pen and the bitmaps, so Load, SizeChanged and the range setters all call Init, DrawRule and
' StartDraw in that order. Save and ToByteArray export the series aligned by sample index, and
' DrawText shows the values under the cursor.
Imports System.Drawing.Drawing2D
Imports Model

Public Class RealTimeDraw

    ''' <summary>
    ''' img holds the finished frame that pic's Paint copies. ruleImg holds the axes and labels and
    ''' is copied into img at the start of every StartDraw.
    ''' </summary>
    Dim img, ruleImg As Bitmap
    Dim CusorP As Point         '鼠标位置

    ''' <summary>
    ''' 第一个数据管道的最小温度
    ''' </summary>
    ''' <remarks></remarks>
    Dim _min As Integer = 0

    ''' <summary>
    ''' 每个管道一个数据
    ''' </summary>
    ''' <remarks></remarks>
    Dim datas As New List(Of List(Of PointF))

    ''' <summary>
    ''' Shared by all curves: StartDraw resets its colour and width for each series before drawing
    ''' it.
    ''' </summary>
    Dim myPen As Pen            '画笔
    ''' <summary>
    ''' Pixels per degree, myHeight / (max - min). For example, myHeight 400 and a 0..100 range give
    ''' 4.
    ''' </summary>
    Dim ScaleRate As Single     '温度转成高度的比率
    ''' <summary>
    ''' Midpoint temperature times ScaleRate. With 0..100 at 4 px per degree it is 200, and DrawRule
    ''' adds it to myHeight \ 2 to place the tick rows.
    ''' </summary>
    Dim Center As Integer       '高度的中心
    Dim myTitle() As String
    Dim myLineNum As Integer

    ''' <summary>
    ''' Degrees between vertical-axis ticks. Init puts it back to 20, and AutoRate picks a wider
    ''' step when the range grows.
    ''' </summary>
    Dim MinTin As Integer = 20   '隔20度增加一个刻度

    ''' <summary>
    ''' Plot height in pixels, set to the control height minus 40 in SizeChanged. ScaleRate depends
    ''' on it, so it is zero until the first size change.
    ''' </summary>
    Dim myHeight As Integer

    ''' <summary>
    ''' 最少显示的数据个数
    ''' </summary>
    ''' <remarks></remarks>
    Dim _minlen As Integer = 300

    ''' <summary>
    ''' 第一个数据管道的最大温度
    ''' </summary>
    ''' <remarks></remarks>
    Dim _max As Integer = 100

    ''' <summary>
    ''' 从哪个数据开始
    ''' </summary>
    ''' <remarks></remarks>
    Dim StartPos As Integer = 0

    ''' <summary>
    ''' 第一个数据发生的时间
    ''' </summary>
    ''' <remarks></remarks>
    Dim InterValStartTime As DateTime

    ''' <summary>
    ''' 开始时间
    ''' </summary>
    ''' <remarks></remarks>
    Dim StartTime As DateTime

    Dim EndTime As DateTime

    ''' <summary>
    ''' Seconds per sample. Save advances each row by it, and DrawRule multiplies the sample count
    ''' by it to get the span of the time axis.
    ''' </summary>
    Dim _speed As Decimal = 1

    Dim _Runing As Boolean = False

    Dim _Saved As Boolean = False

    Dim MouseLocate As Point             '鼠标在图中的位置

    ''' <summary>
    ''' Tick count of the last redraw triggered by AddData, used to throttle redraws.
    ''' </summary>
    Dim lastdrawtime As Integer

    ''' <summary>
    ''' Supplies the colour and title of each channel-list entry when LineNum is set; while it is
    ''' Nothing, the LineNum setter does nothing.
    ''' </summary>
    Public Property Channel() As ChannelInfo()

    ''' <summary>
    ''' 网格线的颜色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GridLineColor As Color

    ''' <summary>
    ''' 刻度的颜色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KeduColor As Color

    ''' <summary>
    ''' 第一个数据管道需要显示的最大温度，进而决定了刻度
    ''' </summary>
    ''' <value>整数</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FirstMaxTempDisplay As Integer
        Get
            Return _max
        End Get
        Set(ByVal value As Integer)
            ' Init recomputes ScaleRate and Center, replaces the bitmaps and resets MinTin to 20,
            ' and then the axis and curves are redrawn. This is why AutoRate writes _max and _min
            ' directly once it has chosen a tick step.
            _max = value
            Init()
            DrawRule()
            StartDraw()
        End Set
    End Property

    ''' <summary>
    ''' 第一个数据管道需要显示的最小温度，进而决定了刻度
    ''' </summary>
    ''' <value>整数</value>
    ''' <returns></returns>
    ''' <remarks>代码初始化</remarks>
    Public Property FirstMinTempDisplay As Integer
        Get
            Return _min
        End Get
        Set(ByVal value As Integer)
            _min = value
            Init()
            DrawRule()
            StartDraw()
        End Set
    End Property

    ''' <summary>
    ''' 最少显示的数据个数
    ''' </summary>
    ''' <remarks>必须大于0</remarks>
    ''' <value>整数</value>
    ''' <returns></returns>
    Public Property MinDisplayDataLen As Integer
        Get
            Return _minlen
        End Get
        Set(ByVal value As Integer)
            ' Only invalidates the control; the axis and curves keep the old window until the next
            ' DrawRule and StartDraw.
            _minlen = value
            Me.Invalidate()
        End Set
    End Property

    Public Shared Sub CanvaToAppDomain()

    End Sub

    ''' <summary>
    ''' 真时画图过程中不能够移动，缩放，保存
    ''' </summary>
    ''' <value>True表示正在画图</value>
    ''' <returns>True表示正在画图</returns>
    ''' <remarks>设置为True时保存状态变为False，并记录开始时间</remarks>
    Public Property Runing As Boolean
        Get
            Return _Runing
        End Get
        Set(ByVal value As Boolean)
            ' Starting a run clears Saved and stamps StartTime, which Save uses as the time of the
            ' first row and ViewAll passes to DrawRule.
            _Runing = value
            If value Then
                _Saved = False
                StartTime = Now
            End If
        End Set
    End Property

    ''' <summary>
    ''' 保存以后保存状态为True，开始画图后自动设置为False
    ''' </summary>
    ''' <value>是否已保存过</value>
    ''' <returns>True#保存过，False#未保存过</returns>
    ''' <remarks></remarks>
    Public Property Saved As Boolean
        Get
            Return _Saved
        End Get
        Set(ByVal value As Boolean)
            _Saved = value
        End Set
    End Property

    ''' <summary>
    ''' 真时画图的缩放倍速，是一个小数
    ''' </summary>
    ''' <value>实数</value>
    ''' <returns></returns>
    ''' <remarks>发生改变后，会重绘刻度</remarks>
    Public Property Speed As Decimal
        Get
            Return _speed
        End Get
        Set(ByVal value As Decimal)
            ' Only the axis is redrawn, because only its time labels depend on the speed.
            _speed = value
            DrawRule()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 图形整体的背景颜色，会刷新界面
    ''' </summary>
    ''' <value>color</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            ' The rebuild is needed because StartDraw clears img with this colour.
            MyBase.BackColor = value
            ChannelList1.InnerColor = value
            Init()
            DrawRule()
            StartDraw()
        End Set
    End Property

    ''' <summary>
    ''' 管道数量
    ''' </summary>
    ''' <value>整数</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultValue(0)>
    Public Property LineNum As Integer
        Get
            ' Counts channel-list entries, which can differ from the number of series after
            ' AddLine or Clear.
            Return ChannelList1.Items.Count
        End Get
        Set(ByVal n As Integer)
            ' Resizes datas to n, treating 0 as 1. Existing series keep their data and extra ones
            ' are dropped from the end: with 4 series and n = 2, RemoveRange(2, 2) runs. The
            ' channel list is then rebuilt with one checked entry per series.
            If Channel Is Nothing Then Exit Property
            If n = 0 Then n = 1
            While Not n = datas.Count
                If n > datas.Count Then
                    datas.Add(New List(Of PointF))
                ElseIf n < datas.Count Then
                    datas.RemoveRange(n, datas.Count - n)
                End If
            End While

            If Not datas.Count = 0 Then
                Dim i As Integer

                '设置通道列表
                ChannelList1.Items.Clear()
                For i = 0 To datas.Count - 1
                    Dim ch As New Canvas.Channel
                    ch.Checked = True
                    If Channel IsNot Nothing AndAlso Channel.Length > i Then
                        ch.BackColor = Channel(i).Color
                        ch.Text = Channel(i).Title
                    End If
                    ChannelList1.Items.Add(ch)
                Next
                ' The list grows one row per channel but is capped at the control height minus 20.
                ChannelList1.Height = Math.Min(Me.Height - 20, ChannelList1.Items.Count * ChannelList1.RowHeight)
                ChannelList1.Invalidate()
                StartDraw()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adds only a channel-list entry, not a series; AddData creates series as readings arrive.
    ''' Only the ChannelInfo overload invalidates the list.
    ''' </summary>
    Public Sub AddLine(ByVal c As Color, ByVal t As String)
        Dim ch As New Canvas.Channel
        ch.Checked = True
        ch.BackColor = c
        ch.Text = t
        ChannelList1.Items.Add(ch)
    End Sub

    Public Sub AddLine(ByVal c As ChannelInfo)
        Dim ch As New Canvas.Channel
        ch.Checked = True
        ch.BackColor = c.Color
        ch.Text = c.Title
        ChannelList1.Items.Add(ch)
        ChannelList1.Invalidate()
    End Sub

    ''' <summary>
    ''' 是否有数据
    ''' </summary>
    ''' <value>bool</value>
    ''' <returns></returns>
    ''' <remarks>只要有一个通道有数据，即可保存</remarks>
    Public ReadOnly Property HaveData As Boolean
        Get
            ' True once any series holds a reading. Series that only ever received zeros stay
            ' empty and do not count.
            If datas.Count > 0 Then
                For i = 0 To datas.Count - 1
                    If datas(i).Count > 0 Then Return True
                Next
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' 数据个数
    ''' </summary>
    ''' <value>整数</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DataNum As Integer
        Get
            ' Zero readings are not stored, so a series can be shorter than the run. Once any
            ' series holds a reading, each sample since Clear, StartPos of them, counts.
            Return If(HaveData, StartPos, 0)
        End Get
    End Property

    ''' <summary>
    ''' 清空图中的所有数据
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Series are emptied but kept. Because all list entries are removed and StartDraw only
        ' draws series that have an entry, nothing is drawn until entries are added again.
        For i = 0 To datas.Count - 1
            datas(i).Clear()
        Next
        ChannelList1.Items.Clear()
        StartPos = 0
    End Sub

    ''' <summary>
    ''' 得到与给定颜色相反的颜色。
    ''' </summary>
    ''' <param name="c"></param>
    ''' <returns></returns>
    ''' <remarks>用于显示的</remarks>
    Public Shared Function GetFanColor(ByVal c As Color) As Color
        ' Inverts each component. A component from 111 to 137 becomes 0 instead, since inverting a
        ' value near the middle would give almost the same value. For example, R 200 becomes 55
        ' and R 120 becomes 0.
        Dim r, g, b As Byte
        If c.R > 110 And c.R < 138 Then r = 0 Else r = 255 - c.R
        If c.G > 110 And c.G < 138 Then g = 0 Else g = 255 - c.G
        If c.B > 110 And c.B < 138 Then b = 0 Else b = 255 - c.B
        Return Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' 用于初始化系统内部成员的值
    ''' </summary>
    ''' <remarks>初始化刻度
    ''' </remarks>
    Public Sub Init()
        myPen = New Pen(Color.AliceBlue)

        MinTin = 20

        ' For example, myHeight 400 and a range of -20..100 give ScaleRate of about 3.33 and
        ' Center = (120 \ 2 - 20) * 3.33, about 133.
        ScaleRate = myHeight / (FirstMaxTempDisplay - FirstMinTempDisplay)
        Center = ((FirstMaxTempDisplay - FirstMinTempDisplay) \ 2 + FirstMinTempDisplay) * ScaleRate
        img = New Bitmap(pic.Width, pic.Height)
        ruleImg = New Bitmap(Me.Width, Me.Height)
    End Sub

    ''' <summary>
    ''' 初始化影响美观的一些成员和数据
    ''' </summary>
    ''' <remarks>包括：最大最小温度，管道，背景颜色</remarks>
    Public Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Try
            ' Copies a value stored in the AppDomain under "Invalid" into CanvasModule.MaxLowTemp
            ' when one exists; any error is ignored.
            Dim MaxLowTemp = AppDomain.CurrentDomain.GetData("Invalid")
            If Not MaxLowTemp Is Nothing Then
                CanvasModule.MaxLowTemp = MaxLowTemp
            End If
        Catch ex As Exception

        End Try

        img = New Bitmap(pic.Width, pic.Height)

        ruleImg = New Bitmap(pic.Width, pic.Height)

        LineNum = 4
    End Sub


    ''' <summary>
    ''' 接收新的数据，并判断是否刷新图像
    ''' 两个刷新条件：距离上次刷新已经50毫秒，刚开始画图
    ''' </summary>
    ''' <param name="list">每个数组相同时刻的温度</param>
    ''' <remarks></remarks>
    Public Sub AddData(ByVal list() As Decimal)
        ' A zero window would make the X scale in StartDraw and DrawText divide by zero, so it
        ' falls back to 300.
        If MinDisplayDataLen = 0 Then MinDisplayDataLen = 300
        ' Adds series so every input value has one; series are never removed here.
        While datas.Count < list.Length
            datas.Add(New List(Of PointF))
        End While
        Console.WriteLine(list.Length)
        For i = 0 To Math.Min(datas.Count, list.Length) - 1
            ' Zero readings are skipped and leave a gap, while X keeps the sample index. Insert(0)
            ' keeps the newest first. For example, samples 0, 1 and 2 with a zero at 1 leave X
            ' values 2 and 0.
            If Not list(i) = 0 Then
                datas(i).Insert(0, New PointF(StartPos, list(i)))
            End If
        Next
        ' Counts every call, including one where all readings were zero, so StartPos is the number
        ' of samples since Clear.
        StartPos += 1

        ' Redraws at most about every 50 ms. AutoRate runs between DrawRule and StartDraw and
        ' redraws the axis itself if it changes the range.
        If My.Computer.Clock.TickCount - lastdrawtime > 50 Then
            DrawRule()
            AutoRate()
            StartDraw()
            lastdrawtime = My.Computer.Clock.TickCount
        End If
    End Sub

    ''' <summary>
    ''' 改变显示范围以适应数据
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AutoRate()
        ' Scans every point. max starts at the current top, so the top only grows. min starts at
        ' 0, so a positive bottom is pulled down to 0. Each value beyond a bound sets that bound
        ' to the value plus or minus 1.
        Dim flag As Boolean
        Dim max As Decimal = FirstMaxTempDisplay
        Dim min As Decimal = 0
        Dim j, i As Integer
        For j = 0 To datas.Count - 1
            For i = 0 To datas(j).Count - 1
                If datas(j)(i).Y < min Then
                    min = datas(j)(i).Y - 1
                End If
                If datas(j)(i).Y > max Then
                    max = datas(j)(i).Y + 1
                End If
            Next
        Next
        If max > FirstMaxTempDisplay Then
            FirstMaxTempDisplay = max
            flag = True
        ElseIf max < FirstMaxTempDisplay - 100 Then
            FirstMaxTempDisplay = Math.Max(100, max)
            flag = True
        End If

        If min < FirstMinTempDisplay Then
            FirstMinTempDisplay = min
            flag = True
        End If
        '检查是否需要重置刻度的变化
        If flag Then
            ' Tick step: a tenth of the range, rounded up to the next multiple of a power of ten.
            ' For range 0..151, Tin is 15.1, 15 \ 10 = 1, so the step is 20. For 0..1000, Tin is
            ' 100 and the step becomes 200.
            Dim Tin As Single = (FirstMaxTempDisplay - FirstMinTempDisplay) / 10
            j = 1
            While True
                j *= 10
                If Tin \ j < 10 Then
                    Tin = (Tin \ j + 1) * j
                    Exit While
                End If
            End While
            MinTin = Tin
            ' Rounds the top up to a whole tick. With MinTin 20, 151 becomes 8 * 20 = 160, and 160
            ' stays 160. The fields are set, not the properties, whose Init would put MinTin back to 20.
            _max = ((FirstMaxTempDisplay \ MinTin) + Math.Min(FirstMaxTempDisplay Mod MinTin, 1)) * MinTin
            ' Rounds the bottom down to a whole tick. With MinTin 20, -15 gives (0 - 1) * 20 =
            ' -20, and -40 stays -40.
            _min = ((FirstMinTempDisplay \ MinTin) - Math.Min(Math.Abs(FirstMinTempDisplay Mod MinTin), 1)) * MinTin

            ' Recomputed here because writing the fields bypasses Init.
            ScaleRate = myHeight / (FirstMaxTempDisplay - FirstMinTempDisplay)
            Center = ((FirstMaxTempDisplay - FirstMinTempDisplay) \ 2 + FirstMinTempDisplay) * ScaleRate
            DrawRule()
        End If
    End Sub

    ''' <summary>
    ''' 点击选项按钮时重新刷新
    ''' </summary>
    ''' <param name="sender">控件</param>
    ''' <param name="e">事件参数</param>
    ''' <remarks></remarks>
    Public Sub CheckClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Redraws only the curves, so a change to a channel's Checked or Selected state shows; the
        ' axis is untouched.
        StartDraw()
    End Sub

    ''' <summary>
    ''' 得到随机颜色以作管道颜色
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRndColor() As Color
        Dim r, g, b As Byte
        ' Randomize reseeds from the timer on every call, and each component is scaled from Rnd to
        ' 0..255.
        Randomize()
        r = 255 * Rnd()
        g = 255 * Rnd()
        b = 255 * Rnd()
        Return Color.FromArgb(255, r, g, b)
    End Function

    ''' <summary>
    ''' 画图
    ''' </summary>
    ''' <remarks>绘制刻度图，再按比例变换每个点坐标画出各通道曲线</remarks>
    Private Sub StartDraw()
        Dim i As Integer
        ' Draws the frame into img off screen. pic shows it only in its Paint handler.
        If img Is Nothing Then img = New Bitmap(pic.Width, pic.Height)
        Dim g As Graphics = Graphics.FromImage(img)
        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        g.Clear(BackColor)

        '这个是防止绘制时闪烁
        If pic.Width > 50 And pic.Height > 40 Then g.FillRectangle(New SolidBrush(BackColor), New Rectangle(50, 10, pic.Width - 50, pic.Height - 40))
        '绘制刻度
        g.DrawImage(ruleImg, Point.Empty)
        '开始绘制温度图
        g.TranslateTransform(50, pic.Height - 30 + FirstMinTempDisplay * ScaleRate)
        ' The origin is at the plot's left edge, 30 px above the bottom, shifted so that the
        ' minimum temperature lands on that baseline; flipping Y makes higher readings rise. For
        ' example, height 440, min -20 and 4 px per degree put the origin at y 330, and a reading
        ' of -20 lands at 410.
        g.ScaleTransform(1, -1)

        ' A series is drawn in its channel list entry's colour; one without an entry, as after
        ' Clear, is not drawn.
        For i = 0 To Math.Min(datas.Count, ChannelList1.Items.Count) - 1

            ' Unchecked channels are skipped; the selected one is drawn 2 px wide.
            If ChannelList1.Items(i).Checked Then
                myPen.Color = ChannelList1.Items(i).BackColor
                If ChannelList1.Items(i).Selected Then myPen.Width = 2 Else myPen.Width = 1


                Dim Matr As New Drawing2D.Matrix
                ' X uses the plot width over the larger of the window and StartPos, so the whole
                ' run fits once it outgrows the window. For example, width 650 and 1200 samples
                ' give 0.5 px per sample. Y uses ScaleRate.
                Matr.Scale((pic.Width - 50) / Math.Max(MinDisplayDataLen, StartPos), ScaleRate)
                Dim newPts() As PointF = datas(i).ToArray
                ' DrawLines needs at least two points; drawing errors are swallowed.
                If newPts.Length > 1 Then
                    Try
                        Matr.TransformPoints(newPts)
                        g.DrawLines(myPen, newPts)
                    Catch ex As Exception

                    End Try
                Else
                    Console.WriteLine()
                End If
            End If
        Next
        ' Disposed here, not left to the finalizer: under Mono the finalizer's thread deletes it
        ' while a later frame draws on img, which corrupts memory and crashes the process.
        g.Dispose()
        ' Triggers pic's Paint, which copies img to the screen.
        pic.Invalidate()
    End Sub

    ''' <summary>
    ''' 在图中画文本提示光标所在单元的的数值
    ''' </summary>
    ''' <param name="pt">当前鼠标所在位置</param>
    ''' <param name="gr"></param>
    ''' <remarks>绘制的文本和位置与图无关，与画布有关</remarks>
    Public Sub DrawText(ByVal pt As Point, ByVal gr As Graphics)
        If MinDisplayDataLen = 0 Then MinDisplayDataLen = 300

        Dim CurDate As Integer = 0
        For i = 0 To datas.Count - 1
            If datas(i).Count > CurDate Then CurDate = datas(i).Count
        Next
        ' Takes the longest series length modulo the window, then maps the cursor back to a list
        ' index counted from the newest. For example, Width 750 and window 300 give 2 px per
        ' sample, so X 250 gives 100 and, with length 150, ByPos 49.
        CurDate = CurDate Mod MinDisplayDataLen
        Dim ByPos As Integer = CurDate - CInt((pt.X - 50) / ((Me.Width - 150) / MinDisplayDataLen)) - 1
        Console.WriteLine(pt.ToString & " " & ByPos)

        ' Clears the value box at the top right, 20 px per channel. This is the same rectangle
        ' MouseMove invalidates.
        gr.FillRectangle(New SolidBrush(BackColor), New Rectangle(Me.Width - 170, 10, 70, LineNum * 20))
        If ByPos > -1 And ByPos <= CurDate Then
            Try
                For i = 0 To datas.Count - 1
                    If datas(i).Count > ByPos Then
                        ' Writes each series' value at that index with one decimal in its channel
                        ' colour. Indexing errors, such as a series without a list entry, are
                        ' swallowed.
                        gr.DrawString((i + 1) & "-> " & datas(i).Item(ByPos).Y.ToString("#0.0"),
                                              Me.Font, New SolidBrush(ChannelList1.Items(i).BackColor), Me.Width - 160, 10 + i * 20)
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' 绘制刻度
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DrawRule(Optional ByVal T As DateTime = Nothing)
        Dim s As SizeF
        Dim i As Integer
        Dim txt As String = ""

        Dim d As Pen = New Pen(KeduColor)
        Dim b As Pen = New Pen(GridLineColor)
        b.DashPattern = {4, 3}
        b.DashStyle = DashStyle.Custom
        ' Made once per call and disposed at the end, since this runs on every redraw.
        Dim d2 As New Pen(KeduColor, 2), kb As New SolidBrush(KeduColor), gp As New Pen(Color.Green, 1)

        Dim l As Single

        Dim g As Graphics = Nothing

        Try
            ' Skipped while the picture box has no size, because a Bitmap cannot be zero-sized.
            If pic.Width > 0 And pic.Height > 0 Then
                If ruleImg IsNot Nothing Then ruleImg.Dispose()
                ruleImg = New Bitmap(pic.Width, pic.Height)
                g = Graphics.FromImage(ruleImg)

                '画出刻度
                Dim min As Integer = FirstMinTempDisplay
                Dim max As Integer = FirstMaxTempDisplay
                Dim tin As Integer = MinTin

                ' One tick per MinTin degrees from the bottom to the top; the bottom row gets no
                ' dashed grid line.
                For i = min To max Step tin
                    s = g.MeasureString(i, Font)
                    ' With myHeight 400, range 0..100, 4 px per degree and Center 200, i = 0 gives
                    ' y 400 and i = 100 gives 0, each drawn 10 px lower as a top margin.
                    l = myHeight \ 2 + Center - i * ScaleRate
                    If Not i = FirstMinTempDisplay Then
                        g.DrawLine(b, 50, l + 10, pic.Width, l + 10)
                    End If
                    g.DrawLine(d2, 40, l + 10, 50, l + 10)
                    g.DrawString(i, Font, kb, 42 - s.Width, l + 5)
                Next
                g.DrawLine(d, 50, myHeight \ 2 + Center + 10 - FirstMinTempDisplay * ScaleRate, 50,
                               myHeight \ 2 + Center - FirstMaxTempDisplay * ScaleRate + 10)

                ' Pixels per sample, matching the X scale in StartDraw.
                Dim step_ As Single = (pic.Width - 50) / Math.Max(StartPos, MinDisplayDataLen)


                '得到间隔
                If MinDisplayDataLen >= 100 Then
                    Dim DataTimeTotal As Integer = Math.Max(MinDisplayDataLen, StartPos) * _speed
                    '文本间隔时间 刻度间隔时间
                    Dim Layers(,) As Integer = {{10, 1}, {60, 10}, {600, 60}, {1800, 300}, {3600, 600}, {18000, 1800}}
                    Dim TextPerTime, TextPerLong As Integer
                    ' Each layer is {label seconds, minor tick seconds}, and the first one giving
                    ' at most 10 labels is used, otherwise the last. For example, 300 samples at
                    ' speed 1 span 300 s: 300 \ 10 = 30 is too many, so the loop moves on, and 300
                    ' \ 60 = 5 picks labels every 60 s and ticks every 10 s.
                    For i = 0 To Layers.GetLength(0) - 1
                        TextPerTime = Layers(i, 0)
                        TextPerLong = Layers(i, 1)
                        If Not DataTimeTotal \ TextPerTime > 10 Then
                            Exit For
                        End If
                    Next

                    Dim ot As DateTime = InterValStartTime

                    ' Seconds from T to the next whole label interval. The default Nothing is
                    ' midnight, which gives 0.
                    Dim lastbegin As Integer = GetLastTime(T, TextPerTime)
                    '绘画后面一段
                    For i = 0 To lastbegin
                        If i Mod TextPerLong = 0 Then
                            Dim Width As Decimal = (i / _speed) * step_
                            g.DrawLine(gp, 50 + Width, Me.Height - 30, 50 + Width, Me.Height - 25)
                        End If
                    Next
                    '绘画前面时间
                    For i = 0 To DataTimeTotal - lastbegin Step TextPerLong
                        Dim Width As Decimal = ((i + lastbegin) / _speed) * step_
                        If i Mod TextPerTime = 0 Then
                            Dim dt As DateTime = ot.AddSeconds(i + lastbegin)
                            ' Labels show seconds for intervals under a minute, hours and minutes
                            ' up to an hour, and only the 12-hour hour beyond that.
                            Select Case TextPerTime
                                Case Is < 60
                                    txt = dt.ToLongTimeString
                                Case 60 To 3599
                                    txt = dt.ToShortTimeString
                                Case Is > 3599
                                    txt = dt.ToString("hh")
                            End Select
                            s = g.MeasureString(txt, Font)
                            g.DrawLine(d2, 50 + Width, Me.Height - 30, 50 + Width, Me.Height - 20)
                            ' Centres the label on its tick.
                            g.DrawString(txt, Font, kb, 50 - s.Width \ 2 + Width, Me.Height - 17)
                        Else
                            g.DrawLine(d, 50 + Width, Me.Height - 30, 50 + Width, Me.Height - 25)
                        End If
                    Next
                End If

                ' The time baseline stops 100 px before the right edge, matching the bound
                ' MouseMove checks.
                g.DrawLine(d, 50, Me.Height - 30, Me.Width - 100, Me.Height - 30)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        ' Runs after the Try, so the graphics, pens and brush are released even when drawing
        ' fails.
        If Not g Is Nothing Then g.Dispose()
        d.Dispose() : b.Dispose() : d2.Dispose() : kb.Dispose() : gp.Dispose()
    End Sub

    '得到距离下一个整段时间的秒数
    Public Shared Function GetLastTime(ByVal dt As DateTime, ByVal lenght As Integer) As Integer
        ' Seconds of the day rounded up to a multiple of length. For example, 10:00:25 with 60
        ' gives 36025, then 601 * 60 - 36025 = 35. A time exactly on a boundary gives 0.
        Dim nextmin As Integer
        Dim time As Integer = dt.Hour * 3600 + dt.Minute * 60 + dt.Second
        nextmin = Math.Ceiling(time / lenght)
        Return nextmin * lenght - time
    End Function

    Private Sub RealTimeDraw_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Bitmaps and the pen are made before Init and the first draw.
        img = New Bitmap(pic.Width, pic.Height)
        ruleImg = New Bitmap(pic.Width, pic.Height)

        myPen = New Pen(Color.Beige)
        Init()
        DrawRule()
        StartDraw()
    End Sub

    ''' <summary>
    ''' 尺寸变化时要重绘规则和图
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RealTimeDraw_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        ' myHeight is set first because Init derives ScaleRate from it.
        If Me.Width > 0 And Me.Height > 0 Then
            myHeight = Me.Height - 40


            img = New Bitmap(pic.Width, pic.Height)
            ruleImg = New Bitmap(pic.Width, pic.Height)

            Init()
            AutoRate()
            DrawRule()
            StartDraw()
        End If
    End Sub

    ''' <summary>
    ''' 查看全部图片
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ViewAll()
        ' Sets the window to the sample count plus 1%, so the whole run fits: 1000 samples give
        ' 1010. With no data this is 0, which AddData and DrawText turn back into 300.
        MinDisplayDataLen = (DataNum + DataNum * 0.01)
        DrawRule(StartTime)
        StartDraw()
    End Sub

    ''' <summary>
    ''' 转化为二进制数据
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToByteArray() As Byte()
        ' Writes the series one after another in channel order with no header, each reading times
        ' ten as a short. For example, 23.4 is written as 234.
        Dim bw As New ByteArray
        Dim i, j As Integer
        For i = 0 To datas.Count - 1
            ' Every series gets DataNum samples, written oldest first, each at its own sample X;
            ' a zero reading, which was not stored, is written as 0.
            Dim k As Integer = datas(i).Count - 1
            For j = 0 To DataNum - 1
                If k >= 0 AndAlso datas(i)(k).X = j Then
                    bw.WriteShort(datas(i)(k).Y * 10) : k -= 1
                Else
                    bw.WriteShort(0)
                End If
            Next
        Next
        Return bw.ToArray
    End Function

    ''' <summary>
    ''' 保存文件，如果速度小于1，时间精确到0.1秒
    ''' </summary>
    ''' <param name="fn"></param>
    ''' <remarks></remarks>
    Public Sub Save(ByVal fn As String)
        ' Writes one line per sample: date, time, then one comma-separated field per series.
        If Not HaveData Then Exit Sub
        Dim str As New System.Text.StringBuilder
        Dim i, j As Integer
        Const yyyystr As String = "yyyy-MM-dd,"
        Const ststr As String = "HH:mm:ss"
        Dim secondstr As String = ststr
        Dim dt As DateTime = StartTime
        ' Below one second per sample, the time includes tenths.
        If _speed < 1 Then secondstr += ".f"

        ' The next index to write per series, from the oldest, the highest, down.
        Dim k(datas.Count - 1) As Integer
        For i = 0 To datas.Count - 1 : k(i) = datas(i).Count - 1 : Next
        Try
            ' Goes from the highest index, the oldest sample, to 0, so rows run forward in time
            ' from StartTime. Row j is sample X DataNum - 1 - j.
            For j = DataNum - 1 To 0 Step -1

                str.Append(dt.ToString(yyyystr))
                str.Append(dt.ToString(secondstr))

                '从第一个通道开始获取第j个时刻的值，每个数据表示温度
                For i = 0 To datas.Count - 1
                    ' A zero reading, which was not stored, leaves an empty field, so every row
                    ' keeps one column per series.
                    If k(i) >= 0 AndAlso datas(i)(k(i)).X = DataNum - 1 - j Then
                        str.Append("," & datas(i)(k(i)).Y.ToString) : k(i) -= 1
                    Else
                        str.Append(",")
                    End If
                Next
                str.Append(vbCrLf)
                ' Each row is _speed seconds after the previous one, starting at StartTime.
                dt = dt.AddSeconds(_speed)
            Next
            ' Overwrites the file. Saved becomes True only when the write succeeds; any error is
            ' shown in a message box.
            My.Computer.FileSystem.WriteAllText(fn, str.ToString, False)
            _Saved = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "出错信息", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 当前鼠标位置，它将用于显示当前时刻、通道数据
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pic.MouseMove
        ' Only positions inside the plot area are kept, and only the value-box region of the
        ' control is invalidated.
        If e.X >= 50 AndAlso e.X <= Width - 100 AndAlso e.Y > 10 AndAlso e.Y < Height - 40 Then
            CusorP = e.Location
            MouseLocate = e.Location
            Invalidate(New Rectangle(Me.Width - 170, 10, 70, LineNum * 20))
        End If
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pic.Paint
        ' img is copied only when the clip rectangle starts at X 0, so partial repaints further
        ' right skip the copy.
        If e.ClipRectangle.X = 0 Then e.Graphics.DrawImage(img, Point.Empty)
    End Sub
End Class
