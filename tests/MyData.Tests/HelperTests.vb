Imports System.Threading
Imports MyData

Public Class HelperTests

    ''' <summary>Transport stand-in: records each request and answers it from Replies in 2-byte pieces.</summary>
    Friend Class FakeLink
        Implements IHelper
        ''' <summary>
        ''' Every request is kept in sending order; the tests index it, so Sent(1) is the second
        ''' request.
        ''' </summary>
        Public Sent As New List(Of Byte())
        ''' <summary>
        ''' Replies are keyed by the command byte, which is byte 2 of a request frame.
        ''' </summary>
        Public Replies As New Dictionary(Of Byte, Byte())
        Public Event DataReceive As IHelper.DataReceiveEventHandler Implements IHelper.DataReceive
        Public Property DeviceType As pubdef.DeviceType Implements IHelper.DeviceType
        Public Property IsConnectComputer As Boolean = True Implements IHelper.IsConnectComputer
        Public Property CurrDevice As String Implements IHelper.CurrDevice
        Public Function AutoConnect() As Boolean Implements IHelper.AutoConnect
            Return True
        End Function
        Public Sub DisConnect() Implements IHelper.DisConnect
        End Sub
        Public Sub Close() Implements IHelper.Close
        End Sub
        ''' <summary>
        ''' Replies are raised synchronously inside WriteData, one DataReceive per 2-byte piece, so
        ''' the parser must join frames split across events; Frame(0, 4, "T", "4") is 10 bytes, sent
        ''' in 5 pieces.
        ''' </summary>
        Public Sub WriteData(bt() As Byte) Implements IHelper.WriteData
            Sent.Add(bt)
            ' A command with no reply is still recorded in Sent, but gets no answer.
            If Not Replies.ContainsKey(bt(2)) Then Return
            Dim r = Replies(bt(2))
            For i = 0 To r.Length - 1 Step 2
                Feed(r.Skip(i).Take(2).ToArray())
            Next
        End Sub
        Public Sub Feed(b() As Byte)
            RaiseEvent DataReceive(b)
        End Sub
    End Class

    ''' <summary>Reply frame: AA, RW, CMD, three-byte payload length, payload, 55.</summary>
    Friend Shared Function Frame(cmd As Byte, ParamArray p() As Byte) As Byte()
        ' The length comes as a zero byte, then high and low bytes: a 3-byte payload gives 00 00
        ' 03. CByte throws for payloads of 65536 bytes or more.
        Return New Byte() {&HAA, &H52, cmd, 0, CByte(p.Length >> 8), CByte(p.Length And 255)}.Concat(p).Concat({CByte(&H55)}).ToArray()
    End Function

    <Fact>
    Public Sub ReadBasicData_ParsesRepliesArrivingInPieces()
        Dim link As New FakeLink, h As New Helper, got As New ManualResetEvent(False)
        link.Replies(0) = Frame(0, 4, Asc("T"), Asc("4")) ' 4 channels, model "T4"
        ' 0x01F4 is 500, read as an Interval of 0.5.
        link.Replies(1) = Frame(1, 0, 1, &HF4)            ' 500 ms
        link.Replies(9) = Frame(9, 2)                     ' temperature trigger
        ' 0xFF38 as a signed 16-bit value is -200 tenths.
        link.Replies(8) = Frame(8, &HFF, &H38)            ' -20.0 °C
        ' Dates come as BCD bytes, 24 12 31 then 23 59 58, matching the CurrTime asserted below.
        link.Replies(5) = Frame(5, &H24, &H12, &H31)
        link.Replies(6) = Frame(6, &H23, &H59, &H58)
        ' The test waits only for TimeChange, so every other value checked below must already be
        ' parsed when it fires.
        AddHandler h.DataChange, Sub(e, o) If e = pubdef.DataType.TimeChange Then got.Set()
        h.CurrHelper = link
        h.ReadBasicData()
        Assert.True(got.WaitOne(5000))
        ' The second request is command 1 with an empty payload.
        Assert.Equal(New Byte() {&HAA, &H52, 1, 0, 0, 0, &H55}, link.Sent(1))
        Assert.Equal(4, h.ChannelNum)
        Assert.Equal("T4", h.Model)
        Assert.Equal(0.5D, h.Interval)
        Assert.Equal(2, h.StartType)
        Assert.Equal(-20D, h.InnerTemp)
        Assert.Equal(New Date(2024, 12, 31, 23, 59, 58), h.CurrTime)
    End Sub

    <Fact>
    Public Sub Download_RaisesProgressThenRecording()
        Dim link As New FakeLink, h As New Helper, got As New ManualResetEvent(False)
        Dim prog As New List(Of Integer), fi As Model.FileInfo = Nothing
        ' Big-endian pairs give channel 1 as 10, 20, 30 and channel 2 as 256, 266, 276 tenths.
        Dim data As Byte() = {0, 10, 0, 20, 0, 30, 1, 0, 1, 10, 1, 20}
        ' one recording of 3 samples started 2024-01-02 03:04:05; then its data, channel-major tenths
        link.Replies(2) = Frame(2, 0, 0, 3, &H24, 1, 2, 3, 4, 5)
        link.Replies(3) = Frame(3, data)
        AddHandler h.DataChange, Sub(e, o)
                                     If e = pubdef.DataType.Progress Then prog.Add(o)
                                     If e = pubdef.DataType.FileDownload Then fi = o : got.Set()
                                 End Sub
        h.CurrHelper = link
        ' The identify reply is fed without a request, setting 2 channels before the file list is
        ' read.
        link.Feed(Frame(0, 2)) ' identify reply: 2 channels
        h.RefreshFileList()
        h.Download(0)
        Assert.True(got.WaitOne(5000))
        ' The second request must be the command-3 data request for recording 0.
        Assert.Equal(New Byte() {&HAA, &H52, 3, 0, 0, 0, &H55}, link.Sent(1))
        ' More than two progress events, the last at 100, show that progress is reported during
        ' the download as well as when it ends.
        Assert.True(prog.Count > 2)
        Assert.Equal(100, prog.Last)
        Assert.Equal(2, fi.ChannelNum)
        Assert.Equal(3, fi.Length)
        Assert.Equal(New Date(2024, 1, 2, 3, 4, 5), fi.StartTm)
        Assert.Equal(data, fi.Temp)
    End Sub
End Class
