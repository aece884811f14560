' Runs a live temperature recording. 开始 starts a background thread that polls every channel
' through ModbusHlp at the chosen interval. Each DataChange update comes back through OnRealData,
' which appends the readings to rd1 and keeps per-channel statistics for the grid. The buttons and
' the polling loop share the IsRun flag and RunThread, and 停止 and closing the form clear IsRun so
' the loop ends after its current sleep. RealConfig is read once per run, InitDGV must size the
' statistic arrays before OnRealData uses them, and the grid is used only when a config exists; 保存
' packs rd1 into the FileInfo that 开始 left in btnStart.Tag.
Imports Model
Imports System.Threading
Imports XMLDB

Public Class frmReal

    ''' <summary>
    ''' 开始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' Offers to save an unsaved earlier run before a new run starts, because the run is cleared
        ' and Saved is reset to False just below.
        If rd1.HaveData = True And rd1.Saved = False Then
            ' The prompt runs before btnStart.Tag is replaced below, so btnSave_Click still stores
            ' the earlier run under that run's own start time and interval.
            If MessageBox.Show(LanManage.Ins.GetString("保存上次实时数据"), LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                btnSave_Click(Nothing, Nothing)
            End If
        End If
        ' Each run is a recording of its own. Clear also empties the channel list that the drawing
        ' indexes, so the list is built again.
        rd1.Clear() : rd1.LineNum = ModbusHlp.ChannelNum
        ' The chosen entry is the sample interval in seconds; spd keeps it for OnRealData, which
        ' adds it to the time counters once per reading.
        Me.rd1.Speed = CType(Me.cbxSpeed.Text.ToString(), Decimal)
        spd = Me.rd1.Speed
        rd1.Runing = True
        rd1.Saved = False
        Me.btnStart.Enabled = False
        Me.btnStop.Enabled = True
        Me.btnSave.Enabled = False
        Me.btnConfig.Enabled = False
        Me.cbxSpeed.Enabled = False
        ' Interval and start time are fixed now; btnSave_Click later fills in the data, channel
        ' count and length on this same object.
        Dim file As New FileInfo
        file.Inteval = Val(cbxSpeed.Text)
        file.StartTm = Now
        btnStart.Tag = file

        ' Only the first stored RealConfig is used, and it is read once per run. Without any
        ' config, RC stays Nothing and all grid statistics are skipped.
        Dim Cfgs As List(Of RealConfig) = MyDataBase.SelectAll(Of RealConfig)()
        If Cfgs.Count > 0 Then
            RC = Cfgs(0)
            InitDGV()
        Else
            RC = Nothing
        End If

        Dim MyThread1 As New Thread(AddressOf Me.read)   '建立线程  
        MyThread1.IsBackground = True
        RunThread = MyThread1
        IsRun = True
        ' The interval is passed in milliseconds, e.g. 0.5 seconds gives 500.
        MyThread1.Start(CType(cbxSpeed.Text, Double) * 1000)
    End Sub

    ''' <summary>
    ''' 停止
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' Clearing IsRun does not interrupt the thread; the thread leaves its loop when it next
        ' wakes.
        Me.btnStop.Enabled = False
        Me.btnStart.Enabled = True
        Me.btnSave.Enabled = True
        Me.btnConfig.Enabled = True
        Me.rd1.Runing = False
        Me.cbxSpeed.Enabled = True
        IsRun = False
    End Sub

    ''' <summary>
    ''' 保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If rd1.HaveData Then
            Dim file As FileInfo = btnStart.Tag
            file.Temp = rd1.ToByteArray
            file.ChannelNum = ModbusHlp.ChannelNum
            file.Length = rd1.DataNum
            ' rd1 is marked saved only when SaveDataFile returns a path; an empty result leaves
            ' Saved False, so the unsaved-data prompts still appear.
            Dim path As String = frmmodule.SaveDataFile(file)
            If Not String.IsNullOrEmpty(path) Then
                rd1.Saved = True
                MessageBox.Show(LanManage.Ins.GetString("保存实时温度数据成功") + "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show(LanManage.Ins.GetString("还没有采集到温度数据"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' 设置
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' Opened modally; RC is not reloaded here, so config changes reach the grid only at the
        ' next 开始.
        Dim frm As New frmRealConfig
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shared with the polling thread; 停止 and FormClosing clear it.
    ''' </summary>
    Dim IsRun As Boolean
    ' The current run's polling thread. An earlier run's thread, still asleep when 开始 is pressed
    ' again, ends instead of polling alongside it.
    Dim RunThread As Thread
    Dim RC As RealConfig

    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    ''' <summary>
    ''' Reads once straight away and again after 500 ms, then every slptm milliseconds while the run
    ''' lasts. No readings are returned from here; they arrive through the ModbusHlp.DataChange
    ''' handler.
    ''' </summary>
    Public Sub read(ByVal slptm As Integer)
        ModbusHlp.ReadAllTemp()
        Thread.Sleep(500)
        While IsRun AndAlso Thread.CurrentThread Is RunThread
            ModbusHlp.ReadAllTemp()
            Thread.Sleep(slptm)
        End While
    End Sub

    ''' <summary>
    ''' 关闭窗体,停止实时测量
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmReal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Detaches first so updates arriving after close no longer reach OnRealData or this form's
        ' grid.
        RemoveHandler ModbusHlp.DataChange, AddressOf OnRealData
        IsRun = False
        ' The save prompt is offered only when the user closes the form, not for other close
        ' reasons.
        If e.CloseReason = CloseReason.UserClosing Then
            If rd1.HaveData = True And rd1.Saved = False Then
                If MessageBox.Show(LanManage.Ins.GetString("保存上次实时数据"), LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    btnSave_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 界面初始化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmReal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Chans As List(Of ChannelSet) = MyDataBase.SelectAll(Of ChannelSet)()
        ' Uses the smaller of the stored channel count and the device count, but never less than
        ' 1 while any is stored. For example, 8 stored and 6 on the device gives 6.
        Dim cnum As Integer = Math.Min(Chans.Count, ModbusHlp.ChannelNum)
        cnum = Math.Max(cnum, Math.Min(Chans.Count, 1))
        ' With no stored channel sets, cnum is 0 and the array is empty.
        rd1.Channel = New ChannelInfo(cnum - 1) {}
        For i As Integer = 0 To cnum - 1
            rd1.Channel(i) = New ChannelInfo With {
                .Color = Chans(i).color,
                .Title = Chans(i).Title
            }
        Next
        AddHandler ModbusHlp.DataChange, AddressOf OnRealData
        ' Selects the fourth interval entry as the default.
        cbxSpeed.SelectedIndex = 3
        rd1.LineNum = ModbusHlp.ChannelNum
    End Sub


    ''' <summary>
    ''' Per-channel statistics, sized and reset by InitDGV: highest and lowest reading, seconds
    ''' below RC.ToTemp until it is first reached, a reached flag (0 not yet, -1 reached), and
    ''' seconds above RC.UpTemp.
    ''' </summary>
    Dim CurrMax(), CurrMin() As Decimal
    Dim ToTemp(), ToTemped() As Decimal
    Dim upTemp() As Decimal
    ''' <summary>
    ''' Counts seconds of readings since the slower grid rows were last refreshed.
    ''' </summary>
    Dim tick As Decimal
    Dim spd As Decimal
    ''' <summary>
    ''' 得到实时数据回调函数
    ''' </summary>
    Public Sub OnRealData(ByVal tp As DataType, ByVal o As Object)
        If tp = DataType.TempUpdate Then
            ' Sized by rd1.LineNum, which 开始 and Load set to ModbusHlp.ChannelNum, so each channel
            ' has a slot.
            Dim temp(rd1.LineNum - 1) As Decimal
            For i As Integer = 0 To ModbusHlp.ChannelNum - 1
                temp(i) = ModbusHlp.ChannelTemp(i)
            Next
            rd1.AddData(temp)

            If RC IsNot Nothing Then
                Dim row0 As DataGridViewRow = dgv.Rows(0)

                Dim CurrMax0 As Decimal = Decimal.MinValue
                Dim CurrMin0 As Decimal = Decimal.MaxValue
                For i As Integer = 0 To ModbusHlp.ChannelNum - 1
                    Dim ct As Decimal = ModbusHlp.ChannelTemp(i)
                    ' Readings below -45 show as 0 in the current row only; the statistics below
                    ' use the raw reading.
                    If ct < -45 Then ct = 0
                    row0.Cells(i + 1).Value = ct
                    If ModbusHlp.ChannelTemp(i) > CurrMax(i) Then
                        CurrMax(i) = ModbusHlp.ChannelTemp(i)
                    End If
                    If ModbusHlp.ChannelTemp(i) < CurrMin(i) Then
                        CurrMin(i) = ModbusHlp.ChannelTemp(i)
                    End If

                    ' Until a channel first reaches RC.ToTemp, each reading adds one interval. For
                    ' example, at 0.5 s, reaching it on the fifth reading leaves 2 s (four
                    ' readings below). Setting -1 freezes the value.
                    If ToTemped(i) = 0 Then
                        If ModbusHlp.ChannelTemp(i) < RC.ToTemp Then
                            ToTemp(i) += spd
                        Else
                            ToTemped(i) = -1
                        End If
                    End If

                    ' Sums every reading above RC.UpTemp, whether or not those readings are
                    ' consecutive.
                    If ModbusHlp.ChannelTemp(i) > RC.UpTemp Then
                        upTemp(i) += spd
                    End If

                    If ModbusHlp.ChannelTemp(i) > CurrMax0 Then
                        CurrMax0 = ModbusHlp.ChannelTemp(i)
                    End If
                    If ModbusHlp.ChannelTemp(i) < CurrMin0 Then
                        CurrMin0 = ModbusHlp.ChannelTemp(i)
                    End If
                Next
                ' The last column is the spread across channels of the current raw readings.
                row0.Cells(ModbusHlp.ChannelNum + 1).Value = (CurrMax0 - CurrMin0)
            End If
            ' The slower rows refresh once readings add up to a second: every second reading at
            ' 0.5 s, and every reading at 1 s or more.
            tick += spd
            If tick >= 1 Then
                tick = 0
                If RC IsNot Nothing Then
                    UpdateDgv()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 初始化DGV
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDGV()
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        ' Column 0 holds row labels, columns 1 to ChannelNum one per channel, and the last the
        ' across-channel difference; OnRealData and UpdateDgv index cells by these positions.
        dgv.Columns.Add("td", LanManage.Ins.GetString("通道"))
        For m As Integer = 0 To ModbusHlp.ChannelNum - 1
            dgv.Columns.Add("td" & m, m + 1)
            dgv.Columns(dgv.ColumnCount - 1).Width = 50
        Next
        dgv.Columns.Add("cz", LanManage.Ins.GetString("差值"))
        ' Rows 0 to 4 are current, highest, lowest, time to reach, and time above, matching the
        ' labels set below.
        For i As Integer = 0 To 4
            dgv.Rows.Add()
        Next
        dgv.Rows(0).Cells(0).Value = LanManage.Ins.GetString("当前温度")
        dgv.Rows(1).Cells(0).Value = LanManage.Ins.GetString("最高温度")
        dgv.Rows(2).Cells(0).Value = LanManage.Ins.GetString("最低温度")
        ' RC is read here, so InitDGV must be called only after RC is set.
        dgv.Rows(3).Cells(0).Value = LanManage.Ins.GetString("到达") & RC.ToTemp & "℃" & LanManage.Ins.GetString("时间")
        dgv.Rows(4).Cells(0).Value = LanManage.Ins.GetString("大于") & RC.UpTemp & "℃" & LanManage.Ins.GetString("时间")

        ' ReDim also zeroes ToTemped, ToTemp and upTemp, so every channel starts as not yet
        ' reached with no time counted.
        ReDim CurrMax(ModbusHlp.ChannelNum - 1)
        ReDim CurrMin(ModbusHlp.ChannelNum - 1)
        ReDim ToTemp(ModbusHlp.ChannelNum - 1)
        ReDim ToTemped(ModbusHlp.ChannelNum - 1)
        ReDim upTemp(ModbusHlp.ChannelNum - 1)
        For i As Integer = 0 To ModbusHlp.ChannelNum - 1
            ' Sentinels let the first reading replace them and tell UpdateDgv and GetCA that a
            ' channel has no reading yet.
            CurrMax(i) = Decimal.MinValue
            CurrMin(i) = Decimal.MaxValue
        Next
        tick = 0
    End Sub

    ''' <summary>
    ''' 更新dgv
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateDgv()
        Dim row1 As DataGridViewRow = dgv.Rows(1)
        Dim row2 As DataGridViewRow = dgv.Rows(2)
        Dim row3 As DataGridViewRow = dgv.Rows(3)
        Dim row4 As DataGridViewRow = dgv.Rows(4)
        For i As Integer = 0 To ModbusHlp.ChannelNum - 1
            ' Channels still holding a sentinel are left blank rather than showing the extreme
            ' value.
            If CurrMax(i) <> Decimal.MinValue Then
                row1.Cells(i + 1).Value = CurrMax(i)
                If CurrMax(i) >= RC.MaxTemp Then
                    row1.Cells(i + 1).Style.ForeColor = Color.Red
                End If
            End If
            If CurrMin(i) <> Decimal.MaxValue Then
                row2.Cells(i + 1).Value = CurrMin(i)
                If CurrMin(i) <= RC.MinTemp Then
                    row2.Cells(i + 1).Style.ForeColor = Color.Red
                End If
            End If
            ' CBool is True for the -1 flag, so the time to reach appears only after the channel
            ' has reached RC.ToTemp.
            If CBool(ToTemped(i)) Then
                row3.Cells(i + 1).Value = ToTemp(i)
            Else
                row3.Cells(i + 1).Value = Nothing
            End If
            If upTemp(i) > 0 Then
                row4.Cells(i + 1).Value = upTemp(i)
            Else
                row4.Cells(i + 1).Value = Nothing
            End If
        Next
        ' Each last-column cell is that row's spread across channels, computed by GetCA.
        row1.Cells(1 + ModbusHlp.ChannelNum).Value = GetCA(CurrMax)
        row2.Cells(1 + ModbusHlp.ChannelNum).Value = GetCA(CurrMin)
        row3.Cells(1 + ModbusHlp.ChannelNum).Value = GetCA(ToTemp)
        row4.Cells(1 + ModbusHlp.ChannelNum).Value = GetCA(upTemp)
    End Sub

    ''' <summary>
    ''' Returns the highest minus the lowest entry, skipping Decimal.MaxValue and Decimal.MinValue
    ''' sentinels, as text. For example, 30, 32.5 and an unread channel give 2.5. If every entry is
    ''' a sentinel, it returns an empty string, which blanks the cell.
    ''' </summary>
    Private Function GetCA(ByVal CurrMax() As Decimal) As String
        Dim CurrMax0 As Decimal = Decimal.MinValue
        Dim CurrMin0 As Decimal = Decimal.MaxValue
        For Each ct As Decimal In CurrMax
            If ct <> Decimal.MaxValue AndAlso ct <> Decimal.MinValue Then
                If ct > CurrMax0 Then
                    CurrMax0 = ct
                End If
                If ct < CurrMin0 Then
                    CurrMin0 = ct
                End If
            End If
        Next
        If CurrMax0 <> Decimal.MinValue AndAlso CurrMin0 <> Decimal.MaxValue Then
            Return CurrMax0 - CurrMin0
        End If
        Return ""
    End Function

End Class
