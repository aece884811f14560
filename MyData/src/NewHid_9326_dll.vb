' Wraps the CH9326 vendor DLL to talk to a HID device. FindHID lists HID interface paths through
' SetupAPI. OpenHid opens one path, applies fixed rate settings and timeouts, and starts a
' background receive thread; WriteCommand sends bytes. The receive thread polls the DLL's buffered
' read and raises DataReceive on that thread for each non-empty chunk. HidHandle and m_bStop are
' shared between the caller and the receive thread, so CloseHid sets m_bStop, waits for the
' thread, and only then closes the handle.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles
Imports System
Imports System.Text
Imports System.Threading
Public Class NewHid_9326_dll
    Public opened As Boolean = False
    Public recved As Boolean = False

    Dim inportlen As Short
    Dim outportlen As Short
    ''' <summary>
    ''' Filled with the HID interface class GUID by FindHID and passed again to every enumeration
    ''' call in its loop.
    ''' </summary>
    Dim guidHID As Guid = System.Guid.Empty

    Friend outputLength As Integer = 0
    ''' <summary>
    ''' -1 means no device is open. OpenHid sets it, and both CloseHid and a failed rate setup put
    ''' it back to -1.
    ''' </summary>
    Friend HidHandle As Integer = -1

    ''' <summary>
    ''' Zero keeps the receive loop running. CloseHid writes 1 from another thread to end it.
    ''' </summary>
    Dim m_bStop As Integer
    Dim recvThread As Threading.Thread
#Region "dll引入"
    Friend Const GENERIC_READ As UInteger = &H80000000UI   '定义文件操作的类型，读/写文件等
    Friend Const GENERIC_WRITE As UInteger = &H40000000UI
    Friend Const FILE_SHARE_READ As UInteger = &H1
    Friend Const FILE_SHARE_WRITE As UInteger = &H2
    Friend Const OPEN_EXISTING As Integer = 3
    Friend Const FILE_FLAG_OVERLAPPED As UInteger = &H40000000

    ''' <summary>
    ''' Code SetupAPI reports when an enumeration index runs past the last device interface.
    ''' </summary>
    Friend Const ERROR_NO_MORE_ITEMS As Integer = 259  '错误定义，用来获取返回的错误。

    ' 返回HID设备的GUID
    <DllImport("hid.dll")> _
    Friend Shared Sub HidD_GetHidGuid(ByRef HidGuid As Guid)
    End Sub

    ''' <summary>
    ''' Returns -1 when the path cannot be opened, which OpenHid checks before any other call.
    ''' </summary>
    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326OpenDevicePath( _
           ByVal hFile As String) As Integer
    End Function

    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326GetDevicePath( _
            ByVal DevIndex As UInteger, _
            ByVal DevicePath As StringBuilder, _
            ByVal DevicePathLen As UInteger) As Boolean
    End Function

    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326GetBufferLen( _
           ByVal hDeviceHandle As Integer, _
           ByRef InputReportLen As UShort, _
           ByRef OutputReportLen As UShort) As Boolean
    End Function

    ' hHandle                  为打开设备的句柄
    ' ReadTimeOut          设置读设备超时毫秒数，若为0xFFFFFFFF则指定为不超时
    ' WriteTimeOut      设置写设备超时毫秒数，若为0xFFFFFFFF则指定为不超时
    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326SetTimeOut( _
           ByVal hDeviceHandle As Integer, _
           ByVal ReadTimeOut As Integer, _
           ByVal SendTimeOut As Integer) As Boolean
    End Function

    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326WriteData( _
           ByVal hDeviceHandle As Integer, _
           ByVal SendBuffer As Byte(), _
           ByVal SentLen As Integer, _
           ByVal hEventObject As SafeWaitHandle) As Boolean
    End Function

    ' 打开设备后，初始化线程的其他数据包括用来同步和在后台存储数据的事件
    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326InitThreadData( _
            ByVal hDeviceHandle As Integer) As Boolean
    End Function

    ' 设备关闭时停止所有线程，并等待线程直到其结束
    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326StopThread( _
           ByVal hDeviceHandle As Integer) As Boolean
    End Function

    ' 关闭设备
    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Sub CH9326CloseDevice( _
          ByVal hDeviceHandle As Integer)
    End Sub


    ' 用来从后台接收数据，读数据在事件完成前不能完毕
    '  若没有数据的话ReadLen设成 0
    <DllImport("CH9326DLL.dll", SetLastError:=True)> _
    Friend Shared Function CH9326ReadThreadData( _
           ByVal hDeviceHandle As Integer, _
           ByVal ReadBuffer As Byte(), _
           ByRef ReadLen As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The handle parameter is an IntPtr, so the Integer HidHandle is widened when OpenHid calls
    ''' this.
    ''' </summary>
    <DllImport("CH9326DLL.dll")> _
    Friend Shared Function CH9326SetRate(ByVal hDeviceHandle As System.IntPtr, ByVal ucRate As Byte, ByVal ucCheck As Byte, ByVal ucStop As Byte, ByVal ucData As Byte, ByVal ucInterval As Byte) As Boolean

    End Function
#End Region

    Public Function FindHID() As List(Of String)
        Dim didd As New List(Of String)
        ' Starts at -1 so the Finally block can tell whether SetupDiGetClassDevs ever returned a
        ' list that needs destroying.
        Dim hDevInfo As IntPtr = New IntPtr(-1)
        Try
            ' hDevInfo获取与匹配的类的设备信息的句柄，HidD_GetHidGuid返回一个hid设备键值用来查找设备
            HidD_GetHidGuid(guidHID)

            ' PRESENT together with DEVICEINTERFACE limits the list to connected devices exposing
            ' an interface of the HID class. Enumerator 0 is passed as a null pointer.
            hDevInfo = win32_2.SetupDiGetClassDevs(guidHID, 0, IntPtr.Zero, win32_2.DIGCF.DIGCF_PRESENT Or win32_2.DIGCF.DIGCF_DEVICEINTERFACE)
            Dim buff As Integer = 0
            Dim NumIndex As Integer = -1
            While True
                ' Incremented before use, so the first pass asks for interface index 0.
                NumIndex += 1
                Dim mInterface As New win32_2.SP_DEVICE_INTERFACE_DATA()
                mInterface.cbSize = Marshal.SizeOf(mInterface)
                'MemberIndex参数指定了空闲的指定序列所检测的设备信息
                Dim result As Boolean = win32_2.SetupDiEnumDeviceInterfaces(hDevInfo, IntPtr.Zero, guidHID, NumIndex, mInterface)

                ' 获取缓冲区大小
                Dim mdevData As New win32_2.SP_DEVINFO_DATA()
                ' This first call passes no buffer and a size of 0, so it fails, but it stores the
                ' required byte count in buff for the allocation below.
                result = win32_2.SetupDiGetDeviceInterfaceDetail(hDevInfo, mInterface, IntPtr.Zero, 0, buff, mdevData)


                '获取设备路径，第一个DWORD是缓存长度
                Dim detailDataBuffer As IntPtr = Marshal.AllocHGlobal(buff)
                Try
                    ' With Pack:=2 this is 4 + 2 = 6 bytes. cbSize must be this fixed header size,
                    ' not the full buff length.
                    Dim cbSize As Integer = Marshal.SizeOf(GetType(win32_2.SP_DEVICE_INTERFACE_DETAIL_DATA))
                    Dim detailData As New win32_2.SP_DEVICE_INTERFACE_DETAIL_DATA()
                    detailData.cbSize = cbSize
                    Marshal.StructureToPtr(detailData, detailDataBuffer, False)

                    ' The loop ends only when this call returns False, which includes the pass
                    ' after the last interface index.
                    result = win32_2.SetupDiGetDeviceInterfaceDetail(hDevInfo, mInterface, detailDataBuffer, buff, buff, mdevData)
                    If False = result Then
                        Exit While
                    End If

                    ' The path string starts right after the 4-byte cbSize, so for a buffer at
                    ' address X it is read from X + 4.
                    Dim pdevPath As IntPtr = New IntPtr(detailDataBuffer.ToInt32 + 4)


                    Dim str As String = Marshal.PtrToStringAuto(pdevPath)
                    didd.Add(str)
                Finally
                    ' Runs on every pass, including the pass that leaves through Exit While.
                    Marshal.FreeHGlobal(detailDataBuffer)
                End Try
            End While
        Catch ex As Exception
        Finally
            ' Any exception is swallowed above, so the caller gets whatever paths were collected
            ' before it, or an empty list.
            If (hDevInfo.ToInt32 <> -1) Then
                win32_2.SetupDiDestroyDeviceInfoList(hDevInfo)
            End If
        End Try

        Return didd
    End Function

    Public Overridable Function OpenHid(ByVal DeviceName As String) As Boolean
        Try


            ' DeviceName is expected to be one of the paths returned by FindHID.
            HidHandle = CH9326OpenDevicePath(DeviceName)

            If HidHandle = -1 Then
                Return False
            End If

            Dim bl As Boolean
            ' Fixed serial settings for the chip. If they are rejected, the device is closed again
            ' and False is returned.
            bl = CH9326SetRate(HidHandle, &HD, &H4, &H1, &H4, &H10)
            If bl Then

                Console.WriteLine("setrate " + DeviceName)
                ' Report lengths land in inportlen and outportlen.
                CH9326GetBufferLen(HidHandle, inportlen, outportlen)
                ' Both the read timeout and the write timeout are 100 ms.
                CH9326SetTimeOut(HidHandle, 100, 100)
                Dim t As New Threading.Thread(AddressOf Recv)
                t.IsBackground = True
                ' Reset before starting, so a device reopened after CloseHid gets a running loop
                ' again.
                m_bStop = 0
                recvThread = t
                t.Start()

                Return True
            Else
                CH9326CloseDevice(HidHandle)
                HidHandle = -1
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Return False
    End Function

    Private Sub Recv()


        ' 1024-byte scratch buffer; its length is what each read is told it may fill.
        Dim buf(1023) As Byte

        If HidHandle = -1 Then
            Console.WriteLine("设备尚未连接!")
            Return

        End If

        ' Background buffering must be set up before the first read. If setup fails, the thread
        ' ends without calling CH9326StopThread.
        If Not CH9326InitThreadData(HidHandle) Then
            Console.WriteLine(("CH9326InitThreadData Error"))
            Return
        End If

        While 0 = m_bStop
            ' Reset on every pass because CH9326ReadThreadData overwrites Len with the count
            ' actually received.
            Dim Len As Integer = buf.Length

            '接收数据，其中len为传入时表示buf的大小，传出时表示实际数据大小
            If Not CH9326ReadThreadData(HidHandle, buf, Len) Then
                Exit While
            End If
            If Len <> 0 Then
                ' Copies into an array of exactly Len bytes, so handlers see only the received
                ' data; for example, Len 7 gives a 7-byte array.
                Dim sbuf((Len - 1)) As Byte
                Buffer.BlockCopy(buf, 0, sbuf, 0, sbuf.Length)
                Me.recved = True
                Me.OnReceive(sbuf)
            End If
            ' A 5 ms pause between polls when no data or little data is waiting.
            Thread.Sleep(5)
        End While

        ' 要求停止线程，调用CH9326StopThread，该函数停止线程
        CH9326StopThread(HidHandle)
    End Sub
    Public Sub OnReceive(ByVal buf As Byte())
        ' Raised on the receive thread, so UI handlers must marshal back to their own thread.
        RaiseEvent DataReceive(buf)
    End Sub
    Public Event DataReceive(ByVal buf() As Byte)
    Public Overridable Function WriteCommand(ByVal command As Byte()) As Boolean
        Dim evtSend As ManualResetEvent = New ManualResetEvent(False)
        Try
            ' Zero is treated as closed as well as -1.
            If HidHandle <= 0 Then
                Console.WriteLine("设备尚未连接!")
                Return False
            End If


            Dim SendBuf(63) As Byte


            ' Longer commands make BlockCopy throw, which the Catch turns into False. Shorter ones
            ' are zero-padded, but only command.Length bytes are passed to the DLL.
            Dim Send_Data(63) As Byte
            Buffer.BlockCopy(command, 0, Send_Data, 0, command.Length)


            ' The event is handed to the DLL for write completion and is closed in Finally on
            ' every path.
            If Not CH9326WriteData(HidHandle, Send_Data, command.Length, evtSend.SafeWaitHandle) Then
                Console.WriteLine(("发送数失败"))
                Return False
            End If


        Catch
            Return False
        Finally
            evtSend.Close()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' The stop flag is set first so the receive loop ends on its next pass, and once the receive
    ''' thread has ended the device is closed. A second call does not touch the device, because
    ''' the handle is already -1.
    ''' </summary>
    Public Sub CloseHid()


        Try
            m_bStop = 1
            ' The Join is skipped when CloseHid runs on the receive thread itself, for example
            ' from a DataReceive handler, because a thread joining itself never returns.
            If recvThread IsNot Nothing AndAlso recvThread IsNot Thread.CurrentThread Then
                recvThread.Join()
            End If
            '关闭设备，注意需要在线程解除等待后，可以在线程退出时关闭设备（比较安全）
            If HidHandle <> -1 Then
                CH9326CloseDevice(HidHandle)
                HidHandle = -1
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as CloseHid.
    ''' </summary>
    Public Sub Close()
        CloseHid()
    End Sub
    ''' <summary>
    ''' Same as WriteCommand.
    ''' </summary>
    Public Function WriteData(ByVal bt As Byte()) As Boolean
        Return WriteCommand(bt)
    End Function
End Class
