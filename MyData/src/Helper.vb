Imports System.Threading

''' <summary>
''' Parameterless callback that forms marshal to the UI thread with BeginInvoke.
''' </summary>
Public Delegate Sub d()

''' <summary>
''' Device front end (frmmodule.ModbusHlp). Finds the logger over serial or HID, sends one
''' pubdef.CreateOrder request at a time from a worker thread and gathers the reply pieces into
''' frames AA | RW | CMD | n (three bytes, big-endian) | n data bytes | 55. Every parsed frame is
''' raised as DataChange from a background thread.
''' </summary>
Public Class Helper
    Public Event ConnectStatuChanged(ByVal sender As IHelper, ByVal connected As Boolean)
    Public Event DataChange(ByVal e As pubdef.DataType, ByVal obj As Object)

    ''' <summary>2 or more: battery replies in millivolts; below 2: in hundredths of a volt.</summary>
    Public Property BetteyVer As Integer = 1
    Public Property ChannelNum As Integer
    Public Property Model As String = String.Empty
    ''' <summary>Sampling period in seconds; 0 until read.</summary>
    Public Property Interval As Decimal
    Public Property StartType As Byte
    Public Property InnerTemp As Decimal
    Public Property CurrTime As Date
    Public Property FileInfo As New List(Of Global.Model.FileInfo)

    Private ReadOnly com As New COMHelper, hid As New Ft232_9326HIDHelper
    Private ReadOnly q As New List(Of Byte()), rx As New List(Of Byte)
    Private ReadOnly done As New AutoResetEvent(False)
    Private temps() As Decimal = {}
    Private ReadOnly dt() As Byte = {0, 1, 1, 0, 0, 0} ' BCD yy MM dd HH mm ss behind CurrTime
    Private pend As Integer = -1, busy As Boolean, lastRx As Date, dlIndex As Integer, pct As Integer
    Private connTh As Thread, _h As IHelper

    Public Sub New()
        AddHandler com.DisConnected, AddressOf OnDisConnected
        AddHandler hid.DisConnected, AddressOf OnDisConnected
        Dim t As New Thread(AddressOf Work) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>The transport in use (COMHelper or Ft232_9326HIDHelper), Nothing while unlinked.</summary>
    Public Property CurrHelper As IHelper
        Get
            Return _h
        End Get
        Set(ByVal value As IHelper)
            If _h IsNot Nothing Then RemoveHandler _h.DataReceive, AddressOf OnData
            _h = value
            If value IsNot Nothing Then AddHandler value.DataReceive, AddressOf OnData
        End Set
    End Property

    Public ReadOnly Property IsConnectComputer As Boolean
        Get
            Dim h = _h
            Return h IsNot Nothing AndAlso h.IsConnectComputer
        End Get
    End Property

    ''' <summary>Latest reading of channel i in °C; a channel not read yet counts as no sensor.</summary>
    Public ReadOnly Property ChannelTemp(ByVal i As Integer) As Decimal
        Get
            Dim t = temps
            Return If(i < t.Length, t(i), -100D)
        End Get
    End Property

#Region "Link"
    ''' <summary>
    ''' Starts (once) a background loop that probes the serial ports, then the HID bridge, while no
    ''' link is up; it raises ConnectStatuChanged(True) after the basic data are read.
    ''' </summary>
    Public Sub StartAutoConnect()
        If connTh IsNot Nothing Then Return
        connTh = New Thread(AddressOf ConnectLoop) With {.IsBackground = True}
        connTh.Start()
    End Sub

    Private Sub ConnectLoop()
        Do
            If _h Is Nothing Then
                For Each t As IHelper In New IHelper() {com, hid}
                    Dim ok As Boolean = False
                    Try
                        ok = t.AutoConnect()
                    Catch ex As Exception ' a transport this machine cannot probe counts as not found
                    End Try
                    If ok Then
                        CurrHelper = t
                        ReadBasicData()
                        Dim t0 = Now
                        While (q.Count > 0 OrElse busy) AndAlso (Now - t0).TotalSeconds < 6
                            Thread.Sleep(50)
                        End While
                        RaiseEvent ConnectStatuChanged(t, True)
                        Exit For
                    End If
                Next
            End If
            Thread.Sleep(1000)
        Loop
    End Sub

    Public Sub Disconnect()
        Dim h = _h
        If h IsNot Nothing Then h.DisConnect()
    End Sub

    Private Sub OnDisConnected(ByVal sender As Object)
        SyncLock q
            If sender IsNot _h Then Return
            CurrHelper = Nothing
            q.Clear()
        End SyncLock
        Try
            DirectCast(sender, IHelper).Close()
        Catch ex As Exception
        End Try
        RaiseEvent ConnectStatuChanged(DirectCast(sender, IHelper), False)
    End Sub
#End Region

#Region "Requests"
    ''' <summary>Queues a request unless the same frame is already waiting or no link is up.</summary>
    Private Sub Send(ByVal rw As pubdef.RW, ByVal c As pubdef.CMD, Optional ByVal d1 As Byte = 0, Optional ByVal d2 As Byte = 0, Optional ByVal d3 As Byte = 0)
        Dim f = pubdef.CreateOrder(rw, c, d1, d2, d3)
        SyncLock q
            If _h IsNot Nothing AndAlso Not q.Exists(Function(x) x.SequenceEqual(f)) Then q.Add(f)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sends the queued requests one by one; each waits for the reply with its CMD or for 1.5 s
    ''' without a byte. A transport that lost its link after a write is dropped.
    ''' </summary>
    Private Sub Work()
        Do
            Dim f As Byte() = Nothing, h = _h
            SyncLock q
                If h IsNot Nothing AndAlso q.Count > 0 Then
                    f = q(0)
                    q.RemoveAt(0)
                    busy = True
                End If
            End SyncLock
            If f Is Nothing Then
                Thread.Sleep(20)
                Continue Do
            End If
            Try
                SyncLock rx
                    rx.Clear()
                End SyncLock
                pend = f(2)
                done.Reset()
                h.WriteData(f)
                lastRx = Now
                Do Until done.WaitOne(50) OrElse (Now - lastRx).TotalMilliseconds > 1500
                Loop
                If Not h.IsConnectComputer Then h.DisConnect()
            Catch ex As Exception
            End Try
            busy = False
        Loop
    End Sub

    ''' <summary>Reads ChannelNum and Model, Interval, StartType, InnerTemp and CurrTime.</summary>
    Public Sub ReadBasicData()
        For Each c In {pubdef.CMD.Code, pubdef.CMD.Interval, pubdef.CMD.StartType, pubdef.CMD.InnerTemp, pubdef.CMD.RWDate, pubdef.CMD.RWTime}
            Send(pubdef.RW.Read, c)
        Next
    End Sub

    Public Sub ReadAllTemp()
        Send(pubdef.RW.Read, pubdef.CMD.AllTemp)
    End Sub

    Public Sub ReadInnerTemp()
        Send(pubdef.RW.Read, pubdef.CMD.InnerTemp)
    End Sub

    Public Sub ReadBettey()
        Send(pubdef.RW.Read, pubdef.CMD.ReadBettey)
    End Sub

    ''' <summary>Year within the century, month, day; sent as BCD.</summary>
    Public Sub RWDate(ByVal rw As pubdef.RW, ByVal d1 As Integer, ByVal d2 As Integer, ByVal d3 As Integer)
        Send(rw, pubdef.CMD.RWDate, Global.Model.ByteArray.Int2Bcd(d1), Global.Model.ByteArray.Int2Bcd(d2), Global.Model.ByteArray.Int2Bcd(d3))
    End Sub

    ''' <summary>Hour, minute, second; sent as BCD.</summary>
    Public Sub RWTime(ByVal rw As pubdef.RW, ByVal d1 As Integer, ByVal d2 As Integer, ByVal d3 As Integer)
        Send(rw, pubdef.CMD.RWTime, Global.Model.ByteArray.Int2Bcd(d1), Global.Model.ByteArray.Int2Bcd(d2), Global.Model.ByteArray.Int2Bcd(d3))
    End Sub

    ''' <summary>Seconds, sent as a three-byte count of milliseconds.</summary>
    Public Sub RWInterval(ByVal rw As pubdef.RW, ByVal value As Decimal)
        Send3(rw, pubdef.CMD.Interval, CInt(value * 1000))
    End Sub

    Public Sub RWStartType(ByVal rw As pubdef.RW, ByVal value As Byte)
        Send(rw, pubdef.CMD.StartType, value)
    End Sub

    ''' <summary>Start delay in seconds, three bytes.</summary>
    Public Sub RWDelayStart(ByVal rw As pubdef.RW, ByVal seconds As Integer)
        Send3(rw, pubdef.CMD.DelayStart, seconds)
    End Sub

    ''' <summary>Trigger temperature in °C, sent as a big-endian Int16 of tenths in d1 d2.</summary>
    Public Sub RWTempStart(ByVal rw As pubdef.RW, ByVal value As Decimal)
        Dim b = BitConverter.GetBytes(CShort(value * 10))
        Send(rw, pubdef.CMD.TempStart, b(1), b(0))
    End Sub

    Private Sub Send3(ByVal rw As pubdef.RW, ByVal c As pubdef.CMD, ByVal v As Integer)
        Dim b = Global.Model.ByteArray.GetThreeByte(v, Global.Model.endianEnum.bigEndian)
        Send(rw, c, b(0), b(1), b(2))
    End Sub

    Public Sub ClearFile()
        Send(pubdef.RW.Write, pubdef.CMD.Clear)
    End Sub

    Public Sub RefreshFileList()
        Send(pubdef.RW.Read, pubdef.CMD.ReadFileLength)
    End Sub

    ''' <summary>Reads recording index (position in FileInfo): Progress while it arrives, then FileDownload.</summary>
    Public Sub Download(ByVal index As Byte)
        dlIndex = index
        pct = -1
        Send(pubdef.RW.Read, pubdef.CMD.ReadData, index)
    End Sub
#End Region

#Region "Replies"
    ''' <summary>Gathers transport pieces into frames; a bad end byte drops the start byte and resyncs.</summary>
    Private Sub OnData(ByVal buf As Byte())
        SyncLock rx
            lastRx = Now
            rx.AddRange(buf)
            Do
                Dim i = rx.IndexOf(CByte(&HAA))
                If i < 0 Then
                    rx.Clear()
                    Exit Do
                End If
                rx.RemoveRange(0, i)
                If rx.Count < 6 Then Exit Do
                Dim n As Integer = rx(3) * 65536 + rx(4) * 256 + rx(5), c As Byte = rx(2)
                If c = pubdef.CMD.ReadData AndAlso n > 0 AndAlso Math.Min(rx.Count - 6, n) * 100 \ n <> pct Then
                    pct = Math.Min(rx.Count - 6, n) * 100 \ n ' percent of the recording received
                    RaiseEvent DataChange(pubdef.DataType.Progress, pct)
                End If
                If rx.Count < n + 7 Then Exit Do
                If rx(n + 6) <> &H55 Then
                    rx.RemoveAt(0)
                    Continue Do
                End If
                Dim p = rx.GetRange(6, n).ToArray()
                rx.RemoveRange(0, n + 7)
                Try
                    Parse(c, p)
                Catch ex As Exception
                End Try
                If c = pend Then done.Set()
            Loop
        End SyncLock
    End Sub

    Private Sub Parse(ByVal c As pubdef.CMD, ByVal p As Byte())
        Dim ms As New Global.Model.ByteArray(p), tp As Integer = -1, obj As Object = Nothing
        Select Case c
            Case pubdef.CMD.Code
                ChannelNum = ms.ReadByte()
                Model = ms.ReadString(p.Length - 1)
                tp = pubdef.DataType.ChannelChange
            Case pubdef.CMD.Interval
                Interval = ms.ReadThree() / 1000D
                tp = pubdef.DataType.IntervalChange
            Case pubdef.CMD.ReadFileLength
                Dim l As New List(Of Global.Model.FileInfo)
                For k = 1 To p.Length \ 9
                    l.Add(New Global.Model.FileInfo With {.Length = ms.ReadThree(), .StartTm = ms.ReadDate()})
                Next
                FileInfo = l
                tp = pubdef.DataType.FileChange
            Case pubdef.CMD.ReadData
                Dim cn = Math.Max(ChannelNum, 1)
                Dim fi As New Global.Model.FileInfo With {.Temp = p, .ChannelNum = cn, .Length = p.Length \ (2 * cn), .Inteval = Interval}
                If dlIndex < FileInfo.Count Then fi.StartTm = FileInfo(dlIndex).StartTm
                tp = pubdef.DataType.FileDownload
                obj = fi
            Case pubdef.CMD.Clear
                tp = pubdef.DataType.FileCleared
                RefreshFileList()
            Case pubdef.CMD.RWDate, pubdef.CMD.RWTime
                Array.Copy(p, 0, dt, If(c = pubdef.CMD.RWDate, 0, 3), 3)
                CurrTime = New Global.Model.ByteArray(dt).ReadDate()
                tp = If(c = pubdef.CMD.RWDate, pubdef.DataType.DateChange, pubdef.DataType.TimeChange)
            Case pubdef.CMD.AllTemp
                Dim t(p.Length \ 2 - 1) As Decimal
                For k = 0 To t.Length - 1
                    t(k) = ms.ReadShort() / 10D
                Next
                temps = t
                tp = pubdef.DataType.TempUpdate
            Case pubdef.CMD.InnerTemp
                InnerTemp = ms.ReadShort() / 10D
            Case pubdef.CMD.StartType
                StartType = ms.ReadByte()
                tp = pubdef.DataType.StartTypeChange
            Case pubdef.CMD.DelayStart
                obj = ms.ReadThree()
                tp = pubdef.DataType.DelayStartChange
            Case pubdef.CMD.TempStart
                obj = ms.ReadShort() / 10D
                tp = pubdef.DataType.TempStartChange
            Case pubdef.CMD.ReadBettey
                Dim v As Integer = ms.ReadShort()
                obj = CSng(If(BetteyVer >= 2, v / 1000, v / 100))
                tp = pubdef.DataType.BetteyChange
        End Select
        If tp >= 0 Then RaiseEvent DataChange(CType(tp, pubdef.DataType), obj)
    End Sub
#End Region
End Class
