' A form that lists the files held by the device behind the shared Modbus helper, lets the user
' pick channels, downloads the selected file and saves it. Every device operation is started by a
' button or a connection change and runs asynchronously, after which the helper raises DataChange.
' That event is marshalled onto the UI thread, which updates the grid or progress bar and
' re-enables the buttons. Handlers are attached in the constructor and detached on closing. The
' same file also holds a small cubic Bezier and cardinal-spline sampler built on a
' PointF-compatible vector type.
Imports Model
Imports Modbus.Helper
Public Class frmDownload
    ''' <summary>
    ''' 保存时数据文件的名称
    ''' </summary>
    ''' <remarks></remarks>
    Public Property FileName$

    Private m_Flag As Boolean

#Region "Private Events"
    ''' <summary>
    ''' Detaches the handlers added in New, so the shared helper no longer holds or calls into this
    ''' form once it closes.
    ''' </summary>
    Private Sub frmHard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler frmmodule.ModbusHlp.DataChange, AddressOf Me.StartDataChange
        RemoveHandler frmmodule.ModbusHlp.ConnectStatuChanged, AddressOf Me.ConnectedStatuChanged
    End Sub

    ''' <summary>
    ''' The refresh click disables the buttons and requests the file list, which later arrives as a
    ''' FileChange event and fills the grid.
    ''' </summary>
    Private Sub frmHard_Load(sender As Object, e As EventArgs) Handles Me.Load
        Application.DoEvents()
        Me.InitChannels()
        btnRefreshFile.PerformClick()
    End Sub
    ''' <summary>
    ''' Builds one checked box per device channel, titled from the stored ChannelSet records by
    ''' position. Tag holds the zero-based channel index, which UpdateFileDownload reads back. If
    ''' there are fewer records than channels, the indexer throws and the catch leaves only the
    ''' boxes built so far.
    ''' </summary>
    Private Sub InitChannels()
        Try
            Dim lst = XMLDB.MyDataBase.SelectAll(Of ChannelSet)()
            flp.Controls.Clear()
            For i As Integer = 1 To frmmodule.ModbusHlp.ChannelNum
                Dim cb As New CheckBox
                cb.Checked = True
                cb.Text = lst(i - 1).Title
                cb.Width = 70
                flp.Controls.Add(cb)
                cb.Tag = i - 1
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The helper may raise this off the UI thread, so each handled type is posted with
    ''' BeginInvoke; other data types are ignored.
    ''' </summary>
    Private Sub StartDataChange(e As pubdef.DataType, obj As Object)
        Try
            Select Case e
                Case pubdef.DataType.FileChange
                    Me.BeginInvoke(New frmmodule.deDataChange(AddressOf Me.UpdateFileList), e, obj)
                Case pubdef.DataType.FileDownload
                    Me.BeginInvoke(New frmmodule.deDataChange(AddressOf Me.UpdateFileDownload), e, obj)
                Case pubdef.DataType.Progress
                    Me.BeginInvoke(New frmmodule.deDataChange(AddressOf Me.UpdateDownloadProgress), e, obj)
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Walks the control tree recursively and toggles only buttons that carry an image. Enabling
    ''' also hides the progress bar, since every operation ends by re-enabling.
    ''' </summary>
    Private Sub SetBtnState(v As Boolean, Optional p As Control = Nothing)
        If p Is Nothing Then p = Me
        For Each b As Control In p.Controls
            If TypeOf b Is Button Then
                If CType(b, Button).Image IsNot Nothing Then
                    b.Enabled = v
                End If
            Else
                If b.Controls.Count > 0 Then Me.SetBtnState(v, b)
            End If
        Next
        If v AndAlso pb1.Visible Then
            pb1.Visible = False
        End If
    End Sub


    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If MessageBox.Show(LanManage.Ins.GetString("您确定要清空所有文件吗") & "?", LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Return
        ' Marquee style is used because clearing reports no progress value.
        Me.SetBtnState(False)
        ModbusHlp.ClearFile()
        pb1.Visible = True
        pb1.Style = ProgressBarStyle.Marquee
    End Sub
    Public Delegate Sub dedosomething()
    ''' <summary>
    ''' StartDownload may poll and sleep for seconds, so it runs asynchronously through the delegate
    ''' while the UI shows a bar reset to zero.
    ''' </summary>
    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        If dgvFile.SelectedRows.Count <= 0 Then Return
        SetBtnState(False)
        Dim d As New dedosomething(AddressOf StartDownload)
        d.BeginInvoke(Nothing, Nothing)
        pb1.Style = ProgressBarStyle.Continuous
        pb1.Value = 0
        pb1.Visible = True

    End Sub
    Private Sub btnRefreshFile_Click(sender As Object, e As EventArgs) Handles btnRefreshFile.Click
        Me.SetBtnState(False)
        ModbusHlp.RefreshFileList()
    End Sub
    ''' <summary>
    ''' Trims the grid from the top to at most FileInfo.Count rows, then fills it in reverse order.
    ''' With three files, i=2 goes to row 0 numbered 3, and i=0 goes to row 2 numbered 1. The row
    ''' Tag keeps the FileInfo for StartDownload.
    ''' </summary>
    Private Sub UpdateFileList(e As pubdef.DataType, obj As Object)
        SetBtnState(True)
        While dgvFile.Rows.Count > frmmodule.ModbusHlp.FileInfo.Count
            dgvFile.Rows.RemoveAt(0)
        End While
        For i = frmmodule.ModbusHlp.FileInfo.Count - 1 To 0 Step -1
            Dim ff = frmmodule.ModbusHlp.FileInfo(i)
            If dgvFile.Rows.Count < frmmodule.ModbusHlp.FileInfo.Count - i Then dgvFile.Rows.Add()
            Dim r = dgvFile.Rows(frmmodule.ModbusHlp.FileInfo.Count - i - 1)
            r.Cells(0).Value = i + 1
            r.Tag = ff
            If ff.Length > 0 Then
                r.Cells(1).Value = ff.Length
                r.Cells(2).Value = ff.StartTm.ToString("yyyy-MM-dd HH:mm:ss")
            Else
                r.Cells(0).Value = ""
                r.Cells(1).Value = ""
                r.Cells(2).Value = ""
            End If
        Next
    End Sub

    Private Sub UpdateFileDownload(tp As pubdef.DataType, obj As Object)
        Application.DoEvents()
        SetBtnState(True)
        ' Only the checked channel indices, in ascending order, are passed to Fix before saving.
        Dim lst As New List(Of Integer)
        For Each ch As CheckBox In flp.Controls
            If ch.Checked Then lst.Add(ch.Tag)
        Next
        lst.Sort()
        Dim ff = CType(obj, FileInfo)
        ff.Fix(lst)
        Dim fn$ = frmmodule.SaveDataFile(ff)
        ' An empty name from SaveDataFile means nothing was saved, so no prompt is shown.
        If Not String.IsNullOrEmpty(fn) Then
            If MessageBox.Show(LanManage.Ins.GetString("保存下载文件成功,是否现在打开?"), LanManage.Ins.GetString("提示"),
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                Me.FileName = fn
                ' On a form shown modally this closes it, leaving FileName with the saved path.
                Me.DialogResult = Windows.Forms.DialogResult.Ignore
            End If
        End If
        pb1.Visible = False
    End Sub

    Private Sub UpdateDownloadProgress(tp As pubdef.DataType, obj As Object)
        ' The value is converted late-bound from Object and must fall within the bar's Minimum to
        ' Maximum range, or the assignment throws.
        pb1.Value = obj
        Console.WriteLine(obj)
    End Sub
#End Region


#Region "Public Subs"
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        AddHandler frmmodule.ModbusHlp.DataChange, AddressOf Me.StartDataChange
        AddHandler frmmodule.ModbusHlp.ConnectStatuChanged, AddressOf Me.ConnectedStatuChanged
    End Sub

#End Region

    ''' <summary>
    ''' Runs on the helper's thread; both updates are posted to the UI. On reconnect, the channel
    ''' boxes are rebuilt and the file list is requested again.
    ''' </summary>
    Private Sub ConnectedStatuChanged(sender As IHelper, v As Boolean)
        Me.BeginInvoke(New d(Sub() Me.SetBtnState(v)))
        If v Then Me.BeginInvoke(New d(Sub()
                                           Me.InitChannels()
                                           Me.btnRefreshFile.PerformClick()
                                       End Sub))
    End Sub

    ''' <summary>
    ''' Runs on a background thread. It makes up to 11 passes, and each pass that still sees a zero
    ''' Interval calls ReadBasicData and waits 200 ms, so the wait is at most about 2.2 s.
    ''' </summary>
    Private Sub StartDownload()
        For i As Integer = 0 To 10
            If frmmodule.ModbusHlp.Interval = 0 Then
                frmmodule.ModbusHlp.ReadBasicData()
                Threading.Thread.Sleep(200)
            End If
        Next

        ' If Interval is still zero after polling, no download starts and the buttons are
        ' enabled again.
        If frmmodule.ModbusHlp.Interval > 0 Then
            Dim ff = CType(dgvFile.SelectedRows(0).Tag, FileInfo)
            ' The device is addressed by the file's position in FileInfo, passed as a Byte, so
            ' that position must lie between 0 and 255.
            frmmodule.ModbusHlp.Download(CByte(frmmodule.ModbusHlp.FileInfo.IndexOf(ff)))
        Else
            Me.BeginInvoke(New d(Sub() SetBtnState(True)))
        End If
    End Sub
End Class


Public Class Spline
    <System.Diagnostics.DebuggerDisplay("({X},{Y})")> _
        Public Structure Vec2
        Public X As Single
        Public Y As Single
        Public Sub New(x As Single, y As Single)
            Me.X = x
            Me.Y = y
        End Sub

        Public Shared Widening Operator CType(v As Vec2) As PointF
            Return New PointF(v.X, v.Y)
        End Operator

        Public Shared Widening Operator CType(p As PointF) As Vec2
            Return New Vec2(p.X, p.Y)
        End Operator

        Public Shared Operator +(v1 As Vec2, v2 As Vec2) As Vec2
            Return New Vec2(v1.X + v2.X, v1.Y + v2.Y)
        End Operator

        Public Shared Operator -(v1 As Vec2, v2 As Vec2) As Vec2
            Return New Vec2(v1.X - v2.X, v1.Y - v2.Y)
        End Operator

        Public Shared Operator *(v As Vec2, f As Single) As Vec2
            Return New Vec2(v.X * f, v.Y * f)
        End Operator

        Public Shared Operator /(v As Vec2, f As Single) As Vec2
            Return New Vec2(v.X / f, v.Y / f)
        End Operator
    End Structure


    'Input data: a set of four control points (PointF) and a sample count (int).
    'Output data: a set of sampled points in local space (array of PointF).
    Public Shared Function InterpolateBezier(p0 As PointF, p1 As PointF, p2 As PointF, p3 As PointF, samples As Integer) As PointF()
        ' Sample points exclude both end points because t=(d+1)/(samples+1). For samples=3, t is
        ' 0.25, 0.5 and 0.75. With samples=0 the result is an empty array.
        Dim result As PointF() = New PointF(samples - 1) {}
        For d As Integer = 0 To samples - 1
            Dim t As Single = (d + 1) / (samples + 1.0F)
            result(d) = CType(p0, Vec2) * (1 - t) * (1 - t) * (1 - t) + CType(p1, Vec2) * (3 * (1 - t) * (1 - t) * t) + CType(p2, Vec2) * (3 * (1 - t) * t * t) + CType(p3, Vec2) * (t * t * t)
        Next
        Return result
    End Function

    'Input data: a set of four control points (PointF) and a sample count (int).
    'Output data: a set of sampled points in local space (array of PointF).
    Public Shared Function InterpolateCardinalSpline(p0 As PointF, p1 As PointF, p2 As PointF, p3 As PointF, samples As Integer) As PointF()
        Const alpha As Single = 0.00033333336F
        ' The inner Bezier control points are p1 shifted along p2-p0 and p2 shifted along p1-p3,
        ' each scaled by alpha, so the segment runs from p1 to p2.
        Dim x1 As Vec2 = (CType(p2, Vec2) - CType(p0, Vec2)) * alpha + CType(p1, Vec2)
        Dim y1 As Vec2 = (CType(p1, Vec2) - CType(p3, Vec2)) * alpha + CType(p2, Vec2)
        Return InterpolateBezier(p1, x1, y1, p2, samples)
    End Function

    'Input data: an ordered set of control points (array of PointF) and a local-space sample count (int).
    'Output data: ordered set of sampled points in local space (array of PointF).
    Public Shared Function CardinalSpline(points As PointF(), samplesInSegment As Integer) As PointF()
        Dim result = New List(Of PointF)()
        Dim i As Integer = 0
        ' Each segment emits its start point followed by its interior samples, and the final point
        ' is added after the loop. For 3 points with 2 samples, that gives 2×(1+2)+1=7 points. The
        ' neighbour indices are clamped so that the end segments reuse the first or last point. At
        ' least one point is required, and a single point returns just itself.
        While i < points.Length - 1
            result.Add(points(i))
            result.AddRange(InterpolateCardinalSpline(points(Math.Max(i - 1, 0)), points(i), points(i + 1), _
                points(Math.Min(i + 2, points.Length - 1)), samplesInSegment))
            Threading.Interlocked.Increment(i)
        End While
        result.Add(points(points.Length - 1))
        Return result.ToArray()
    End Function

    'Input data: an ordered set of control points (array of PointF) and a local-space sample count for each segment (array of int).
    'Output data: ordered set of sampled points in local space (array of PointF).
    Public Shared Function CardinalSpline(points As PointF(), samplesInSegment As Integer()) As PointF()
        Dim result = New List(Of PointF)()
        Dim i As Integer = 0
        ' Same as the other overload, but segment i takes its sample count from
        ' samplesInSegment(i), so the array needs at least points.Length-1 entries.
        While i < points.Length - 1
            result.Add(points(i))
            result.AddRange(InterpolateCardinalSpline(points(Math.Max(i - 1, 0)), points(i), points(i + 1), _
                points(Math.Min(i + 2, points.Length - 1)), samplesInSegment(i)))
            Threading.Interlocked.Increment(i)
        End While
        result.Add(points(points.Length - 1))
        Return result.ToArray()
    End Function

End Class
