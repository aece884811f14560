Imports System.Threading
Imports MyData

' Device jobs (Device ▸ Setup, Download's Clear, Real-time) through Helper as the device windows
' call it, against HelperTests' FakeLink; writes are checked as the frames they put on the link.
Public Class DeviceJobsTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with its own link, Helper
    ''' and signal.
    ''' </summary>
    Private ReadOnly link As New HelperTests.FakeLink, h As New Helper, got As New AutoResetEvent(False)

    Private Sub WaitFor(kind As pubdef.DataType)
        ' The handler is attached before the link is set, so no reply is missed. got is an
        ' AutoResetEvent: each Set releases one WaitOne and then resets, which is why a test can
        ' wait on it twice.
        AddHandler h.DataChange, Sub(e, o) If e = kind Then got.Set()
        h.CurrHelper = link
    End Sub

    ' Lets the window's messages run until done says so, 5 s at most.
    Private Shared Sub PumpUntil(done As Func(Of Boolean))
        Dim t0 = Now
        ' The wait is capped at 5 s of wall time. DoEvents lets the form's handlers and timers run
        ' on this test thread while it waits.
        While Not done() AndAlso (Now - t0).TotalSeconds < 5
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub IntervalWrite_IsFollowedByTheClearThatClosesTheDialog()
        ' Replies are keyed by the command byte, which is the third byte of each frame the link is
        ' sent.
        link.Replies(1) = HelperTests.Frame(1, 0, 7, &HD0) ' 2000 ms
        link.Replies(4) = HelperTests.Frame(4)
        h.CurrHelper = link
        frmmodule.ModbusHlp = h
        Using f As New frmSetInterval
            f.Show()
            ' Writing the interval must be followed by the clear command; the dialog closes with
            ' OK only after both.
            h.RWInterval(pubdef.RW.Write, 2D)
            PumpUntil(Function() f.DialogResult = DialogResult.OK)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        ' The write frame carries the same payload bytes as the reply given for command 1.
        Assert.Equal(New Byte() {&HAA, &H58, 1, 0, 7, &HD0, &H55}, link.Sent(0))
        Assert.Equal(New Byte() {&HAA, &H58, 4, 0, 0, 0, &H55}, link.Sent(1))
        ' Interval takes the written 2 s.
        Assert.Equal(2D, h.Interval)
    End Sub

    <Fact>
    Public Sub StartMode_TemperatureThenMode()
        link.Replies(11) = HelperTests.Frame(11, 4, &HB0)
        link.Replies(9) = HelperTests.Frame(9, 2)
        ' The test waits only for StartTypeChange, which comes from the second of the two writes.
        WaitFor(pubdef.DataType.StartTypeChange)
        h.RWTempStart(pubdef.RW.Write, 120D)
        h.RWStartType(pubdef.RW.Write, 2)
        Assert.True(got.WaitOne(5000))
        ' The temperature write is sent before the mode write, in call order.
        Assert.Equal(New Byte() {&HAA, &H58, 11, 4, &HB0, 0, &H55}, link.Sent(0))
        Assert.Equal(New Byte() {&HAA, &H58, 9, 2, 0, 0, &H55}, link.Sent(1))
        Assert.Equal(2, h.StartType)
    End Sub

    <Fact>
    Public Sub StartDelayAndTemperatureReads_RaiseTheirValues()
        link.Replies(10) = HelperTests.Frame(10, 0, 0, 90)
        link.Replies(11) = HelperTests.Frame(11, 4, &HB0)
        Dim seen As New Dictionary(Of pubdef.DataType, Object)
        ' seen keeps the last value for each DataChange kind. It is registered before WaitFor's
        ' handler, so it has recorded a value by the time got is set.
        AddHandler h.DataChange, Sub(e, o) seen(e) = o
        ' The test waits for the temperature alone and relies on the delay reply, requested first,
        ' having been handled before it.
        WaitFor(pubdef.DataType.TempStartChange)
        h.RWDelayStart(pubdef.RW.Read, 0)
        h.RWTempStart(pubdef.RW.Read, 0)
        Assert.True(got.WaitOne(5000))
        ' This read frame has &H52 as its second byte where the write frames have &H58, and its
        ' payload is zero.
        Assert.Equal(New Byte() {&HAA, &H52, 10, 0, 0, 0, &H55}, link.Sent(0))
        Assert.Equal(90, seen(pubdef.DataType.DelayStartChange))
        Assert.Equal(120D, seen(pubdef.DataType.TempStartChange))
    End Sub

    <Fact>
    Public Sub StartModeDialog_WaitsForBothOfTheLoggersValues()
        ' The helper has no link yet, so the first dialog runs unconnected.
        frmmodule.ModbusHlp = h : frmmodule.cfg = New Config
        ' With no link, OK tells the user to connect the logger.
        Using f As New frmSetStart
            f.Show()
            Dim told As String = Nothing
            ' Answering clicks OK and closes the message box it raises. The box's title must be
            ' the localized 提示 string.
            PrintJobsTests.Answering(Sub() CanvasJobsTests.Friendly(Of Button)(f, "OK_Button").PerformClick(), Sub(d)
                                                                                                            told = d.Text : d.Close()
                                                                                                        End Sub)
            Assert.Equal(LanManage.Ins.GetString("提示"), told)
            f.Close()
        End Using
        ' Only the delay has a reply, so the temperature read goes unanswered until Feed below.
        link.Replies(10) = HelperTests.Frame(10, 0, 0, 90)
        h.CurrHelper = link
        Using f As New frmSetStart
            f.Show()
            Dim ok = CanvasJobsTests.Friendly(Of Button)(f, "OK_Button"), delay = CanvasJobsTests.Friendly(Of NumericUpDown)(f, "nudDelay")
            ' Waits until the delay is shown and both reads have been sent.
            PumpUntil(Function() delay.Value = 90 AndAlso link.Sent.Count >= 2)
            ' The delay has come, the start temperature not yet: OK would write the designer's 50 ℃.
            Assert.Equal(90D, delay.Value)
            Assert.False(ok.Enabled)
            ' Feed delivers the temperature reply as if the logger had answered the pending read.
            link.Feed(HelperTests.Frame(11, 4, &HB0))
            ' OK turns on only after both values have arrived.
            PumpUntil(Function() ok.Enabled)
            Assert.Equal(120D, CanvasJobsTests.Friendly(Of NumericUpDown)(f, "nudTemp").Value)
            Assert.True(ok.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ClockWrite_DateThenTime()
        ' Each reply echoes the bytes that its write sends.
        link.Replies(5) = HelperTests.Frame(5, &H25, &H12, &H15)
        link.Replies(6) = HelperTests.Frame(6, &H20, &H43, &H10)
        WaitFor(pubdef.DataType.TimeChange)
        h.RWDate(pubdef.RW.Write, 25, 12, 15)
        h.RWTime(pubdef.RW.Write, 20, 43, 10)
        Assert.True(got.WaitOne(5000))
        Assert.Equal(New Byte() {&HAA, &H58, 5, &H25, &H12, &H15, &H55}, link.Sent(0))
        Assert.Equal(New Byte() {&HAA, &H58, 6, &H20, &H43, &H10, &H55}, link.Sent(1))
        ' CurrTime joins the date write and the time write into one value.
        Assert.Equal(New Date(2025, 12, 15, 20, 43, 10), h.CurrTime)
    End Sub

    <Fact>
    Public Sub Clear_RereadsTheEmptiedList()
        ' The list reply describes one file, as the count below checks.
        link.Replies(2) = HelperTests.Frame(2, 0, 0, 3, &H24, 1, 2, 3, 4, 5)
        WaitFor(pubdef.DataType.FileChange)
        h.RefreshFileList()
        Assert.True(got.WaitOne(5000))
        Assert.Equal(1, h.FileInfo.Count)
        ' The empty list reply is queued before ClearFile so that the re-read after the clear
        ' finds nothing.
        link.Replies(2) = HelperTests.Frame(2)
        link.Replies(4) = HelperTests.Frame(4)
        h.ClearFile()
        Assert.True(got.WaitOne(5000))
        ' Sent(0) was the first list read, so Sent(1) is the clear frame.
        Assert.Equal(New Byte() {&HAA, &H58, 4, 0, 0, 0, &H55}, link.Sent(1))
        Assert.Empty(h.FileInfo)
    End Sub

    <Fact>
    Public Sub RealTime_EachStartBeginsANewRecording()
        Using main = FileReportJobsTests.StartMain()
            link.Replies(7) = HelperTests.Frame(7, 0, &HFA, 1, 0) ' 25.0, 25.6
            ' Two channels, so each reading carries two values.
            h.ChannelNum = 2 : h.CurrHelper = link
            frmmodule.ModbusHlp = h
            Using f As New frmReal
                f.Show()
                Dim rd = CanvasJobsTests.Friendly(Of Canvas.RealTimeDraw)(f, "rd1")
                CanvasJobsTests.Run(f, "tsbStart_Click", Nothing, EventArgs.Empty)
                ' At least two readings must be drawn before the stop.
                PumpUntil(Function() rd.DataNum >= 2)
                CanvasJobsTests.Run(f, "btnStop_Click", Nothing, EventArgs.Empty)
                ' Removing the reply keeps any new reading from arriving before the restart is
                ' checked.
                link.Replies.Remove(7)
                ' 开始 again, "save the last run?" answered No: the chart starts empty, with both channels.
                PrintJobsTests.Answering(Sub() CanvasJobsTests.Run(f, "tsbStart_Click", Nothing, EventArgs.Empty), Sub(d) d.DialogResult = DialogResult.No)
                Assert.Equal(0, rd.DataNum)
                Assert.Equal(2, rd.LineNum)
                ' The reply is restored to show that the new recording takes readings again.
                link.Replies(7) = HelperTests.Frame(7, 0, &HFA, 1, 0)
                PumpUntil(Function() rd.DataNum >= 1)
                Assert.NotEqual(0, rd.DataNum)
                CanvasJobsTests.Run(f, "btnStop_Click", Nothing, EventArgs.Empty)
            End Using
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RealTime_WithNoChannelSettingsStored()
        Using main = FileReportJobsTests.StartMain()
            link.Replies(7) = HelperTests.Frame(7, 0, &HFA, 1, 0) ' 25.0, 25.6
            h.ChannelNum = 2 : h.CurrHelper = link
            frmmodule.ModbusHlp = h
            ' A fresh, empty DATA folder, so frmReal opens with no ChannelSet rows stored.
            XMLDB.MyDataBase.DATAPATH = Path.Combine(FileReportJobsTests.Dir, "DATA" & Guid.NewGuid().ToString("N"))
            Using f As New frmReal
                f.Show()
                Dim rd = CanvasJobsTests.Friendly(Of Canvas.RealTimeDraw)(f, "rd1")
                CanvasJobsTests.Run(f, "tsbStart_Click", Nothing, EventArgs.Empty)
                ' Readings keep coming, and the chart keeps drawing them, in its list's default colours.
                PumpUntil(Function() rd.DataNum >= 3)
                Assert.True(rd.DataNum >= 3)
                CanvasJobsTests.Run(f, "btnStop_Click", Nothing, EventArgs.Empty)
            End Using
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RealTimeReadings_WithANoSensorChannel()
        link.Replies(7) = HelperTests.Frame(7, 0, &HFA, &HFC, &H18, 2, &H9A) ' 25.0, -100.0, 66.6
        WaitFor(pubdef.DataType.TempUpdate)
        h.ReadAllTemp()
        Assert.True(got.WaitOne(5000))
        Assert.Equal(25D, h.ChannelTemp(0))
        ' The no-sensor channel is checked only to be below -45, while its neighbours read
        ' exactly.
        Assert.True(h.ChannelTemp(1) < -45)
        Assert.Equal(66.6D, h.ChannelTemp(2))
    End Sub
End Class
