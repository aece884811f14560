' Wraps a SerialPort set to 115200 baud, 8 data bits, no parity and one stop bit, sends command
' bytes no closer than 500 ms apart, and raises DataReceive with each batch of bytes read. Every
' write arms a one-second watcher on a pool thread. Incoming data sets OutTimeEvent and marks the
' link connected, while silence calls DisConnect, which raises DisConnected. AutoConnect tries
' each port from pubdef.GetPorts in turn: it assigns CurrDevice, which rebuilds the port, then
' opens it through ConnectState, sends a read order and keeps the first port that answers within
' 100 ms.
Imports System.IO.Ports

Public Class COMHelper
    Implements IHelper

    Private SP As SerialPort
    Private com() As pubdef.PortInfo

    Public Event DataReceive As IHelper.DataReceiveEventHandler Implements IHelper.DataReceive

    Public Property DeviceType As pubdef.DeviceType = pubdef.DeviceType.COM Implements IHelper.DeviceType

    Private Property IsConnectComputer As Boolean Implements IHelper.IsConnectComputer


    Private Property Updatetime As Date

    Private Delegate Sub deDoSomeThing()

    Private OutTimeEvent As New Threading.ManualResetEvent(False)
    Private waiting As Integer = 0
    Private lastsend As Date
    Public Sub WriteData(ByVal bt() As Byte) Implements IHelper.WriteData
        Try
            If SP IsNot Nothing AndAlso SP.IsOpen Then
                Dim span As TimeSpan = Now.Subtract(lastsend)
                ' On the first call lastsend is the default Date, so no wait happens. If the last
                ' send was 200 ms ago, this sleeps 300 ms.
                If span.TotalMilliseconds < 500 Then Threading.Thread.Sleep(TimeSpan.FromMilliseconds(500) - span)

                ' Reset before the write clears any signal left by earlier replies, so only a reply
                ' to this write counts, even one that comes before the watcher starts.
                OutTimeEvent.Reset()
                SP.Write(bt, 0, bt.Length)
                lastsend = Now

                ' Exchange returns the old flag. Only the write that finds 0 starts a watcher. A
                ' later write made while a watcher is running relies on that watcher, whose
                ' one-second deadline still counts from the earlier write.
                If Threading.Interlocked.Exchange(waiting, 1) = 0 Then
                    '只启动异步超时计时器,如果是0,说明还没有开始超时检测,那么启动超时检测
                    Dim m As New deDoSomeThing(AddressOf CheckTimeOut)
                    ' CheckTimeOut runs asynchronously, and CheckOutTimeCallBack ends the call
                    ' when it finishes.
                    m.BeginInvoke(AddressOf CheckOutTimeCallBack, m)
                Else
                    Console.WriteLine("jump")
                End If
            Else
                ' A missing or closed port only clears the flag here. DisConnected is not raised.
                IsConnectComputer = False
            End If
        Catch ex As System.Threading.ThreadAbortException
            Console.WriteLine(ex.ToString)
            Return
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            IsConnectComputer = False
        End Try
    End Sub

    Private Sub CheckTimeOut()
        Try
            ' Returns True as soon as DataReceived sets the event, and False after one second of
            ' silence.
            If OutTimeEvent.WaitOne(1000) Then
                Console.WriteLine("recved")
            Else
                Console.WriteLine("outtime")
                '超时等待发生,尝试强制重新连接
                OutTimeEvent.Set()
                '有缺陷,如果OutTimeEvent被置位,那么这个超时处理的方法,就被忽略了,所以这里再处理一次, 这样,写数据,可能就不会同时启动超时检测机制了.
                If IsConnectComputer Then
                    DisConnect()
                End If
            End If
        Catch ex As Exception
        Finally
            ' Clearing the flag in Finally lets the next write start a new watcher, even if a
            ' DisConnected handler throws.
            Threading.Interlocked.Exchange(waiting, 0)
        End Try
    End Sub
    Private Sub CheckOutTimeCallBack(ByVal ar As System.IAsyncResult)
        Dim m As deDoSomeThing = CType(ar.AsyncState, deDoSomeThing)
        ' EndInvoke completes the asynchronous call started in WriteData.
        m.EndInvoke(ar)
        m = Nothing
    End Sub

    Public Property CurrDevice As String Implements IHelper.CurrDevice
        Set(ByVal value As String)
            Try
                ' The port is rebuilt before the name is set, so the name always goes onto a new,
                ' closed port. If the name is rejected, the error is swallowed and the new port
                ' keeps its default name.
                InitPort()
            Catch ex As Exception
            End Try
            Try
                SP.PortName = value
            Catch ex As Exception

            End Try
        End Set
        Get
            If SP IsNot Nothing Then
                Return SP.PortName
            End If
            Return String.Empty
        End Get
    End Property

    Public Sub InitPort()
        Try
            If SP IsNot Nothing Then
                ' The handlers are detached before the port is disposed, so a late event from the
                ' old port cannot reach this object.
                RemoveHandler SP.DataReceived, AddressOf DataReceived
                RemoveHandler SP.ErrorReceived, AddressOf ErrorReceived
                If SP.IsOpen Then
                    SP.Close()
                End If
                SP.Dispose()
                SP = Nothing
            End If
        Catch ex As Exception
        End Try
        Try
            SP = New SerialPort
            SP.BaudRate = 115200
            SP.Parity = Parity.None
            SP.DataBits = 8
            SP.StopBits = StopBits.One
            SP.Handshake = Handshake.None
            SP.ReadTimeout = 500
            SP.WriteTimeout = 500
            ' A threshold of 1 fires DataReceived as soon as any byte arrives, so one reply can be
            ' split over several DataReceive events.
            SP.ReceivedBytesThreshold = 1
            SP.ReadBufferSize = 1024 * 1024
            AddHandler SP.DataReceived, AddressOf DataReceived
            AddHandler SP.ErrorReceived, AddressOf ErrorReceived
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        IsConnectComputer = True
        OutTimeEvent.Set()      '设置已经接收到数据,不管是正常超时,还是取消超时,都已经收到回应,所以发送等待事件,即使因为其他因素,仪器没有回应,此时也可以触发超时事件.
        Try
            Dim BufferSize As Integer = SP.ReadBufferSize
            ' Only the bytes already buffered are read, and the chunk is sized to fit them
            ' exactly.
            BufferSize = SP.BytesToRead
            If BufferSize > 0 Then
                Dim bt(BufferSize - 1) As Byte
                SP.Read(bt, 0, BufferSize)
                Updatetime = Now
                RaiseEvent DataReceive(bt)
            End If
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub

    Public ReadOnly Property ConnectState As Boolean
        Get
            Try
                If SP IsNot Nothing Then
                    If Not SP.IsOpen Then
                        Dim starttime As Integer = My.Computer.Clock.TickCount
                        ' Reading this property opens the port as a side effect. If the port is
                        ' busy or missing, the exception is caught and False is returned.
                        SP.Open()
                    End If
                    Return SP.IsOpen
                End If
            Catch ex As Exception
            End Try
            Return False
        End Get
    End Property


    Private Sub ErrorReceived(sender As Object, e As SerialErrorReceivedEventArgs)
        Debug.Print("ERR" + e.ToString)
    End Sub

    Public Sub Close() Implements IHelper.Close
        Try
            If SP IsNot Nothing AndAlso SP.IsOpen Then
                SP.Close()
            End If
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub

    Public Function AutoConnect() As Boolean Implements IHelper.AutoConnect
        IsConnectComputer = False
        com = pubdef.GetPorts()
        For Each c As pubdef.PortInfo In com
            CurrDevice = c.Name
            Threading.Thread.Sleep(50)

            If ConnectState Then
                WriteData(pubdef.CreateOrder(pubdef.RW.Read, pubdef.CMD.Code, 0, 0, 0))
                ' The device must reply within this 100 ms for DataReceived to set
                ' IsConnectComputer and so keep this port.
                Threading.Thread.Sleep(100)
                If IsConnectComputer = True Then
                    Return True
                End If
                ' Only closed here. The next CurrDevice assignment disposes this port and replaces
                ' it.
                Close()
            End If
        Next
        Return False
    End Function

    Public Event DisConnected As IHelper.DisConnectedEventHandler

    Public Sub DisConnect() Implements IHelper.DisConnect
        IsConnectComputer = False
        RaiseEvent DisConnected(Me)
    End Sub

End Class
