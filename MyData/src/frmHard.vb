' Shows a logger's hardware parameters and live channel temperatures, and lets the user change the
' interval, start mode and clock through dialogs. A background thread polls the device through
' ModbusHlp in a five-step rotation. A UI timer writes ModbusHlp's current values into the labels
' and the grid. ModbusHlp events for connection, interval, start type and battery are passed to
' the UI thread with BeginInvoke. The shared Pause flag stops both the polling and the refresh
' while a settings dialog is open.
Imports System.Threading
Imports Model
Imports XMLDB

#Region "硬件参数"
Public Class frmHard
    ''' <summary>
    ''' Set by the three settings buttons around their modal dialogs, and read by the poller thread
    ''' and by the timer; while True, no device reads or grid writes happen.
    ''' </summary>
    Dim Pause As Boolean = False
    Public Property FileName As String

    ''' <summary>
    ''' Undoes what Load set up: detaches the two ModbusHlp handlers so they no longer call into
    ''' this form, aborts the poller (any exception from the abort is swallowed) and stops the
    ''' timer.
    ''' </summary>
    Private Sub frmHard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler ModbusHlp.DataChange, AddressOf StartDataChange
        RemoveHandler ModbusHlp.ConnectStatuChanged, AddressOf ConnectstatuChanged
        Try
            readTH.Abort()
        Catch ex As Exception

        End Try
        Timer1.Enabled = False
    End Sub

    Private Sub frmHard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FormClosing removes these same two handlers.
        AddHandler ModbusHlp.DataChange, AddressOf StartDataChange
        AddHandler ModbusHlp.ConnectStatuChanged, AddressOf ConnectstatuChanged

        ModbusHlp.ReadBasicData()
        ' Lets pending window messages run before the labels are filled from the values
        ' ReadBasicData left in ModbusHlp.
        System.Windows.Forms.Application.DoEvents()
        lblModel.Text = String.Format("{0}{1}", ModbusHlp.ChannelNum, LanManage.Ins.GetString("通道"))
        lblZhouqi.Text = ModbusHlp.Interval & " S"
        lblStart.Text = GetEnumLanValue(CType(ModbusHlp.StartType, Module1.StartType), cfg.CurrLan)
        lblInnerTemp.Text = ModbusHlp.InnerTemp & "℃"
        lblTime.Text = ModbusHlp.CurrTime.ToString("yyyy-MM-dd HH:mm:ss")

        InitDgv()

        ' The thread runs the parameterless Timer1_Tick overload, not the timer handler. As a
        ' background thread, it does not keep the process alive.
        readTH = New Threading.Thread(AddressOf Timer1_Tick)
        readTH.IsBackground = True
        readTH.Start()

        Timer1.Enabled = True
    End Sub


    ''' <summary>
    ''' Lays out channel titles eight per row on even grid rows, leaving the odd row below each one
    ''' for readings. Channel i goes to row 2*(i\8), column i Mod 8; for example, channel 10 lands
    ''' at row 2, column 2. Rows are added only as needed, so calling it again rewrites titles in
    ''' place.
    ''' </summary>
    Private Sub InitDgv()
        Dim col As Integer = 0
        Dim row As Integer = 0
        Dim r As DataGridViewRow

        ' The list is indexed by channel number, so it must hold at least ChannelNum entries.
        Dim chls As List(Of ChannelSet) = MyDataBase.SelectAll(Of ChannelSet)()
        For i = 0 To ModbusHlp.ChannelNum - 1
            If col >= 8 Then
                col = 0
                row = row + 2
            End If
            While dgvtemp.Rows.Count <= row
                dgvtemp.Rows.Add()
            End While
            r = dgvtemp.Rows(row)
            r.Cells(col).Value = chls(i).Title
            col = col + 1
        Next
    End Sub

    ''' <summary>
    ''' Raised by ModbusHlp, possibly off the UI thread, so every control change is queued with
    ''' BeginInvoke. On disconnect, labels and readings are blanked but titles stay.
    ''' </summary>
    Private Sub ConnectstatuChanged(ByVal sender As IHelper, ByVal connected As Boolean)
        If Not connected Then
            Me.BeginInvoke(Sub()
                               pbBettery.Value = 0
                               pbBettery.Text = ""
                               lblStart.Text = ""
                               lblModel.Text = ""
                               lblTime.Text = ""
                               lblInnerTemp.Text = ""
                               lblZhouqi.Text = ""
                               ' The odd rows hold readings, so only those are blanked.
                               For row = 1 To dgvtemp.Rows.Count - 1 Step 2
                                   With dgvtemp.Rows.Item(row)
                                       For Each cell As DataGridViewCell In .Cells
                                           cell.Value = ""
                                       Next
                                   End With
                               Next
                           End Sub)
        Else
            ' Runs on the calling thread before the UI work is queued, so the lambda reads the
            ' freshly loaded values.
            ModbusHlp.ReadBasicData()
            Me.BeginInvoke(Sub()
                               InitDgv()
                               System.Windows.Forms.Application.DoEvents()
                               lblModel.Text = ModbusHlp.Model
                               lblZhouqi.Text = ModbusHlp.Interval & " S"
                               lblStart.Text = GetEnumLanValue(CType(ModbusHlp.StartType, Module1.StartType), cfg.CurrLan)
                               lblInnerTemp.Text = ModbusHlp.InnerTemp & "℃"
                               lblTime.Text = ModbusHlp.CurrTime.ToString("yyyy-MM-dd HH:mm:ss")
                           End Sub)
        End If
    End Sub
    ''' <summary>
    ''' The poller thread started in Load and aborted in FormClosing.
    ''' </summary>
    Dim readTH As System.Threading.Thread
    Dim B As Boolean

    ''' <summary>
    ''' Poller loop: each pass performs one read and then sleeps 200 ms. The five reads (all
    ''' temperatures, inner temperature, battery, date, time) therefore each come round about once
    ''' per second, plus the time the reads take.
    ''' </summary>
    Private Sub Timer1_Tick()
        Dim cur = 0
        While True
            If Not Pause Then
                Select Case cur
                    Case 0
                        ModbusHlp.ReadAllTemp()
                    Case 1
                        ModbusHlp.ReadInnerTemp()
                    Case 2
                        ModbusHlp.ReadBettey()
                    Case 3
                        ModbusHlp.RWDate(RW.Read, 0, 0, 0)
                    Case 4
                        ModbusHlp.RWTime(RW.Read, 0, 0, 0)
                End Select
                ' The step advances only when not paused, so polling resumes where it stopped; for
                ' example, 4 wraps to 0.
                cur = (cur + 1) Mod 5
            End If
            System.Threading.Thread.Sleep(200)
        End While
    End Sub

    ''' <summary>
    ''' Copies ModbusHlp's cached values to the screen. Time and inner temperature update only while
    ''' connected. Channel readings go to the odd row under each title, using the same eight-column
    ''' layout as InitDgv, starting at row 1.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If Not Pause Then
                If ModbusHlp.IsConnectComputer Then
                    lblTime.Text = ModbusHlp.CurrTime.ToString("yyyy-MM-dd HH:mm:ss")
                    lblInnerTemp.Text = ModbusHlp.InnerTemp & "℃"
                End If
                Dim col = 0
                Dim row = 1

                For i = 0 To ModbusHlp.ChannelNum - 1
                    If col >= 8 Then
                        col = 0
                        row = row + 2
                    End If
                    While dgvtemp.Rows.Count <= row
                        dgvtemp.Rows.Add()
                    End While
                    Dim r As DataGridViewRow = dgvtemp.Rows(row)
                    Dim t As Decimal = ModbusHlp.ChannelTemp(i)
                    ' Readings below -45 are shown as "--" instead of the number.
                    If t < -45 Then
                        r.Cells(col).Value = "--"
                    Else
                        r.Cells(col).Value = t
                    End If
                    col = col + 1
                Next
            End If
        Catch ex As Exception
            ' Any exception is appended to err.log in the startup folder with a timestamp, so one
            ' failed tick does not stop the timer.
            My.Computer.FileSystem.WriteAllText(System.Windows.Forms.Application.StartupPath + "\err.log", Now.ToString & vbCrLf & ex.ToString & vbCrLf, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern in all three settings buttons: pause polling, show the modal dialog, refresh
    ''' the label only on OK, then resume.
    ''' </summary>
    Private Sub btnSetZhouqi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetZhouqi.Click
        Pause = True
        Dim s As New frmSetInterval
        If s.ShowDialog() = DialogResult.OK Then
            lblZhouqi.Text = ModbusHlp.Interval & " S"
        End If
        Pause = False
    End Sub

    ''' <summary>
    ''' Only interval, start type and battery changes are acted on; other DataType values are
    ''' ignored. Each one is queued to the UI thread with the original arguments.
    ''' </summary>
    Private Sub StartDataChange(ByVal e As DataType, ByVal obj As Object)
        Try
            Select Case e
                Case DataType.IntervalChange
                    Me.BeginInvoke(New deDataChange(AddressOf UpdateInterval), New Object() {e, obj})
                Case DataType.StartTypeChange
                    Me.BeginInvoke(New deDataChange(AddressOf UpdateStartType), New Object() {e, obj})
                Case DataType.BetteyChange
                    Me.BeginInvoke(New deDataChange(AddressOf UpdateBettey), New Object() {e, obj})
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateInterval(ByVal e As DataType, ByVal obj As Object)
        lblZhouqi.Text = ModbusHlp.Interval & " S"
    End Sub

    Private Sub UpdateStartType(ByVal e As DataType, ByVal obj As Object)
        lblStart.Text = GetEnumLanValue(CType(ModbusHlp.StartType, Module1.StartType), cfg.CurrLan)
    End Sub

    Private Sub btnSetStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetStart.Click
        Pause = True

        Dim s As New frmSetStart
        If s.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblStart.Text = GetEnumLanValue(CType(ModbusHlp.StartType, Module1.StartType), cfg.CurrLan)
        End If
        Pause = False
    End Sub

    Private Sub btnSetTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetTime.Click
        Pause = True
        Dim s As New frmSetTime
        If s.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblTime.Text = ModbusHlp.CurrTime.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Pause = False
    End Sub

    ''' <summary>
    ''' The battery event's payload must be a Single voltage; it is converted to a percentage for
    ''' the progress bar.
    ''' </summary>
    Private Sub UpdateBettey(ByVal e As DataType, ByVal obj As Object)
        pbBettery.Value = CaleBettery(CType(obj, Single))
    End Sub

    ''' <summary>
    ''' Maps a battery voltage to 0–100 by piecewise linear interpolation. Each band gives a base
    ''' percent lowper at lowv, and diffper percent is spread across the band up to topv. The result
    ''' is lowper + Floor(diffper * (s - lowv) / (topv - lowv)). For example, 3.35 V falls in the
    ''' 3.3–3.4 band: 1 + Floor(10 * 0.5) = 6.
    ''' </summary>
    Public Function CaleBettery(ByVal s As Single) As Integer

        Dim lowv As Single
        Dim topv As Single
        Dim lowper As Integer
        Dim diffper As Single = 10
        ' Select Case takes the first matching band, so a shared edge such as 4.0 belongs to the
        ' higher band (4.0 gives 90). Above 4.04 returns 100 and below 3.3 returns 0 without
        ' interpolating.
        Select Case s 'first
            Case Is > 4.04F
                Return 100
            Case 4.0F To 4.04F
                lowv = 4.0
                topv = 4.04
                lowper = 90
                diffper = 10
            Case 3.95F To 4.0F
                lowv = 3.95
                topv = 4.0
                lowper = 80
                diffper = 10
            Case 3.9F To 3.95F
                lowv = 3.9
                topv = 3.95
                lowper = 70
            Case 3.85F To 3.9F
                lowv = 3.85
                topv = 3.9
                lowper = 60
            Case 3.8F To 3.85F
                lowv = 3.8
                topv = 3.85
                lowper = 55
            Case 3.75F To 3.8F
                lowv = 3.75
                topv = 3.8
                lowper = 45
            Case 3.7F To 3.75F
                lowv = 3.7
                topv = 3.75
                lowper = 35
            Case 3.65F To 3.7F
                lowv = 3.65
                topv = 3.7
                lowper = 25
            Case 3.6F To 3.65F
                lowv = 3.6
                topv = 3.65
                lowper = 20
            Case 3.55F To 3.6F
                lowv = 3.55
                topv = 3.6
                lowper = 10
            Case 3.5F To 3.55F
                lowv = 3.5
                topv = 3.55
                lowper = 5
            Case 3.4F To 3.5F
                lowv = 3.4
                topv = 3.5
                lowper = 2
                ' Only this band narrows the spread to 3 percent (3.45 gives 2 + Floor(1.5) = 3).
                ' diffper is reset to 10 on every call, so the bands below it use 10 again.
                diffper = 3.0F
            Case 3.3F To 3.4F
                lowv = 3.3
                topv = 3.4
                lowper = 1
            Case Is < 3.3F
                Return 0
        End Select

        Dim rvalue As Integer
        ' The second formula is used only when no band assigned lowper.
        If lowper <> 0 Then
            rvalue = CInt(lowper + Math.Floor(diffper * ((s - lowv) / (topv - lowv))))
        Else
            rvalue = lowper + CInt((s - lowv) / ((topv - lowv) / 5))
        End If

        ' Clamps the result to 0–100.
        Return Math.Max(Math.Min(100, rvalue), 0)
    End Function

    ''' <summary>
    ''' Same interpolation as CaleBettery with a higher voltage table: above 4.19 gives 100, and
    ''' 3.25 or below gives 0. For example, 4.125 lies in the 4.1–4.15 band and gives 80 + Floor(10
    ''' * 0.5) = 85.
    ''' </summary>
    Public Function CaleBettery2(ByVal s As Single) As Integer

        Dim lowv As Single
        Dim topv As Single
        Dim lowper As Integer
        Dim diffper As Single = 10
        Select Case s 'first
            Case Is > 4.19F
                Return 100
            Case 4.15F To 4.19F
                lowv = 4.15F
                topv = 4.19F
                lowper = 90
                diffper = 10
            Case 4.1F To 4.15F
                lowv = 4.1F
                topv = 4.15F
                lowper = 80
                diffper = 10
            Case 4.05F To 4.1F
                lowv = 4.05F
                topv = 4.1F
                lowper = 70
            Case 4.0F To 4.05F
                lowv = 4.0F
                topv = 4.05F
                lowper = 60
            Case 3.95F To 4.0F
                lowv = 3.95F
                topv = 4.0F
                lowper = 55
            Case 3.9F To 3.95F
                lowv = 3.9F
                topv = 3.95F
                lowper = 45
            Case 3.85F To 3.9F
                lowv = 3.85F
                topv = 3.9F
                lowper = 35
            Case 3.8F To 3.85F
                lowv = 3.8F
                topv = 3.85F
                lowper = 25
            Case 3.75F To 3.8F
                lowv = 3.75F
                topv = 3.8F
                lowper = 20
            Case 3.71F To 3.75F
                lowv = 3.71F
                topv = 3.75F
                lowper = 10
            Case 3.55F To 3.71F
                lowv = 3.55F
                topv = 3.7F
                lowper = 5
            Case 3.41F To 3.55F
                lowv = 3.41F
                topv = 3.55F
                lowper = 2
                ' As in CaleBettery, this is the one band with a 3-percent spread.
                diffper = 3.0F
            Case 3.25F To 3.41F
                lowv = 3.25F
                topv = 3.4F
                lowper = 1
            Case Is <= 3.25F
                Return 0
        End Select

        Dim rvalue As Integer
        If lowper <> 0 Then
            rvalue = CInt(lowper + Math.Floor(diffper * ((s - lowv) / (topv - lowv))))
        Else
            rvalue = lowper + CInt((s - lowv) / ((topv - lowv) / 5))
        End If

        Return Math.Max(Math.Min(100, rvalue), 0)
    End Function

End Class
#End Region
