' Serial-port listing, the byte protocol used to talk to the data logger, and Win32 declarations
' for device discovery and hot-plug notification. GetPorts pairs each serial port name with a name
' from ComHardInfo. CreateOrder packs an RW direction, a CMD code and up to three data bytes into
' a fixed 7-byte frame. win32_2 holds the SetupAPI and HID calls that NewHid_9326_dll.FindHID
' walks through, plus RegisterHidNotification, which asks Windows to send WM_DEVICECHANGE to a
' window when HID interfaces arrive or leave.
Imports System.Runtime.InteropServices

Public Module pubdef

    ''' <summary>
    ''' Builds one PortInfo per name in My.Computer.Ports.SerialPortNames, in that order. With no
    ''' ports it returns an empty array.
    ''' </summary>
    Public Function GetPorts() As PortInfo()
        Dim PortsInfo As New List(Of PortInfo)

        For Each item As String In My.Computer.Ports.SerialPortNames
            Dim port As New PortInfo
            port.Name = item
            port.DriveName = ComHardInfo.get_com_name(item)
            PortsInfo.Add(port)
        Next
        Return PortsInfo.ToArray
    End Function

    Public Class PortInfo

        ''' <summary>
        ''' Port name as listed by the system.
        ''' </summary>
        Public Name As String

        ''' <summary>
        ''' Value returned by ComHardInfo.get_com_name for this port.
        ''' </summary>
        Public DriveName As String
    End Class

    ''' <summary>
    ''' Byte values of 'X' (88) and 'R' (82), placed in the second byte of each frame.
    ''' </summary>
    Public Enum RW As Byte
        Write = Asc("X")
        Read = Asc("R")
    End Enum

    ''' <summary>
    ''' Only the first two values are explicit, so the rest count up by position: ReadFileLength is
    ''' 2 and ReadBettey is 14. Reordering members changes the bytes sent.
    ''' </summary>
    Public Enum CMD As Byte
        Code = 0
        Interval = 1
        ReadFileLength
        ReadData
        Clear
        RWDate
        RWTime
        AllTemp
        InnerTemp
        StartType
        DelayStart
        TempStart
        ReadFileDate
        ReadFileTime
        ReadBettey
    End Enum

    Public Enum DeviceType
        COM
        HID
    End Enum

    ''' <summary>
    ''' No explicit values, so members are numbered 0 to 14 in the order written.
    ''' </summary>
    Public Enum DataType
        IntervalChange
        StartTypeChange
        DelayStartChange
        TempStartChange
        TimeChange
        DateChange
        FileChange
        FileDownload
        Progress
        TempUpdate
        BetteyChange
        ChannelChange
        SetZero
        Interval
        FileCleared
    End Enum


    ''' <summary>
    ''' Writes &amp;HAA, rw, cmd, d1, d2, d3 and &amp;H55 in order. For example,
    ''' CreateOrder(RW.Read, CMD.Interval) gives AA 52 01 00 00 00 55 when each write adds one byte.
    ''' The Using block disposes the builder after ToArray has produced the result.
    ''' </summary>
    Friend Function CreateOrder(ByVal rw As RW, cmd As CMD, Optional d1 As Byte = 0, Optional d2 As Byte = 0, Optional d3 As Byte = 0) As Byte()
        Using bu As New Model.ByteArray
            bu.WriteByte(&HAA)
            bu.WriteByte(rw)
            bu.WriteByte(cmd)
            bu.WriteByte(d1)
            bu.WriteByte(d2)
            bu.WriteByte(d3)
            bu.WriteByte(&H55)
            Return bu.ToArray
        End Using
    End Function
End Module

Public Class win32_2

    ''' <summary>
    ''' SC_MOVE combined with HTCAPTION gives &amp;HF012 as the WM_SYSCOMMAND parameter for a move
    ''' started from the client area.
    ''' </summary>
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const SC_MOVE As Integer = &HF010
    Public Const HTCAPTION As Integer = &H2


    ''' <summary>
    ''' After RegisterHidNotification, Windows sends this message with DBT_DEVICEARRIVAL or
    ''' DBT_DEVICEREMOVECOMPLETE as wParam.
    ''' </summary>
    Public Const WM_DEVICECHANGE As Integer = &H219  '/* device change event      */
    Public Const DBT_DEVICEARRIVAL As Integer = &H8000 '/* system detected a new device        */
    Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004  '/* device is gone      */


    ''' <summary>
    ''' Values of dbch_devicetype in DEV_BROADCAST_HDR, which say which structure the message's
    ''' lParam points to.
    ''' </summary>
    Public Const DBT_DEVTYP_VOLUME As Integer = &H2 '   /* logical volume device type */
    Public Const DBT_DEVTYP_PORT As UInt32 = &H3 '   /* serial, parallel            */
    Public Const DBT_DEVTYP_DEVICEINTERFACE As UInt32 = &H5

    <DllImport("user32.dll")> _
    Public Shared Function ReleaseCapture() As Boolean
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function RegisterDeviceNotification(ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As UInt32) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function UnregisterDeviceNotification(ByVal hHandle As IntPtr) As UInt32
    End Function

    <DllImport("hid.dll")> _
    Friend Shared Sub HidD_GetHidGuid(ByRef HidGuid As Guid)
    End Sub

    <DllImport("hid.dll")> _
    Friend Shared Function HidD_SetFeature(ByVal handle As IntPtr, ByVal buf As IntPtr, ByVal len As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Fills a DEV_BROADCAST_DEVICEINTERFACE_2 filter with the HID interface class GUID and copies
    ''' it to unmanaged memory. It then registers the window handle for notifications about that
    ''' class. A Flags value of 0 means the recipient is a window handle. On failure the Win32 error
    ''' code is written to the console, and exceptions are swallowed.
    ''' </summary>
    Public Shared Sub RegisterHidNotification(ByVal handle As IntPtr)
        Try

        
        Dim DevBroadcastDeviceInterface As New DEV_BROADCAST_DEVICEINTERFACE_2()
        Dim size As Integer
        Dim classGuid As Guid
        HidD_GetHidGuid(classGuid)
        DevBroadcastDeviceInterface.dbcc_devicetype = win32_2.DBT_DEVTYP_DEVICEINTERFACE
        DevBroadcastDeviceInterface.dbcc_reserved = 0
        DevBroadcastDeviceInterface.dbcc_classguid = classGuid
        ' dbcc_size must hold the marshalled byte size of the structure, so it is set before the
        ' structure is copied out.
        size = Marshal.SizeOf(DevBroadcastDeviceInterface)
        DevBroadcastDeviceInterface.dbcc_size = size
        Dim DevBroadcastDeviceInterfaceBuff As IntPtr = Marshal.AllocHGlobal(size)
        Marshal.StructureToPtr(DevBroadcastDeviceInterface, DevBroadcastDeviceInterfaceBuff, False)

        ' Returns IntPtr.Zero on failure, with the reason available from GetLastWin32Error because
        ' the declaration sets SetLastError.
        Dim hNotificationHandle As IntPtr = RegisterDeviceNotification(handle, DevBroadcastDeviceInterfaceBuff, 0)
        If hNotificationHandle = IntPtr.Zero Then
            Console.WriteLine(Marshal.GetLastWin32Error())
        End If
        ' DestroyStructure releases anything the marshaller allocated for fields inside the block
        ' before FreeHGlobal releases the block itself.
        Marshal.DestroyStructure(DevBroadcastDeviceInterfaceBuff, GetType(DEV_BROADCAST_DEVICEINTERFACE_2))
        Marshal.FreeHGlobal(DevBroadcastDeviceInterfaceBuff)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order, matching the Win32 broadcast header
    ''' followed by the class GUID. Here dbcc_name is only a four-byte placeholder.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
Public Class DEV_BROADCAST_DEVICEINTERFACE
        Public Sub New()
        End Sub
        ' cbSize需要填入该结构的长度(sizeof(DEV_BROADCAST_DEVICEINTERFACE))
        Public dbcc_size As UInt32
        ' dbcc_devicetype应该为DBT_DEVTYP_DEVICEINTERFACE
        Public dbcc_devicetype As UInt32
        ' dbcc_reserved设置为0
        Public dbcc_reserved As UInt32
        Public dbcc_classguid As Guid
        '对于本例中该成员无意义。
        Public dbcc_name As Integer
    End Class

    ''' <summary>
    ''' Variant with Integer fields that RegisterHidNotification marshals. The one-element dbcc_name
    ''' array stands in for the variable-length name.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
Public Class DEV_BROADCAST_DEVICEINTERFACE_2
        ' cbSize需要填入该结构的长度(sizeof(DEV_BROADCAST_DEVICEINTERFACE))
        Public dbcc_size As Integer
        ' dbcc_devicetype应该为DBT_DEVTYP_DEVICEINTERFACE
        Public dbcc_devicetype As Integer
        ' dbcc_reserved设置为0
        Public dbcc_reserved As Integer
        Public dbcc_classguid As Guid
        '对于本例中该成员无意义。
        Public dbcc_name As Byte() = New Byte(0) {}
    End Class
#Region "Win32 Declare"

    ''' <summary>
    ''' Common header at the start of every device-change broadcast. dbch_devicetype is compared
    ''' with the DBT_DEVTYP_ constants to pick the full structure.
    ''' </summary>
    Public Structure DEV_BROADCAST_HDR
        Public dbch_size As UInt32
        Public dbch_devicetype As UInt32
        Public dbch_reserved As UInt32
    End Structure

    ''' <summary>
    ''' Only the fixed part of a port broadcast. The port name begins right after these three UInt32
    ''' fields, 12 bytes from the start.
    ''' </summary>
    Public Structure DEV_BROADCAST_PORT_Fixed
        Public dbcp_size As UInt32
        Public dbcp_devicetype As UInt32
        Public dbcp_reserved As UInt32
        ' char dbcp_name[1];
    End Structure

    'HID API 定义，参考MSDN及DDK
    '用于SetupDiGetClassDevs的标志位
    Friend Enum DIGCF
        ''' <summary>
        ''' These are bit flags meant to be OR'ed. FindHID passes PRESENT or DEVICEINTERFACE, which
        ''' is &amp;H12.
        ''' </summary>
        DIGCF_DEFAULT = &H1 ' 仅提供默认设备接口
        DIGCF_PRESENT = &H2
        DIGCF_ALLCLASSES = &H4
        DIGCF_PROFILE = &H8
        DIGCF_DEVICEINTERFACE = &H10
    End Enum
#End Region

    ''' <summary>
    ''' Declared as a class so that passing it ByVal sends a pointer, which
    ''' SetupDiGetDeviceInterfaceDetail fills in.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class SP_DEVINFO_DATA
        ''' <summary>
        ''' Type: DWORD->unsigned int
        ''' The size, in bytes, of this structure.
        ''' </summary>
        Public cbSize As Int32

        ''' <summary>
        ''' Type: GUID->_GUID
        ''' The GUID of the device's setup class.
        ''' </summary>
        Public classGuid As System.Guid

        ''' <summary>
        ''' Type: DWORD->unsigned int
        ''' Used internally.
        ''' </summary>
        Public devInst As Int32

        ''' <summary>
        ''' Type: ULONG_PTR->unsigned int
        ''' Reserved.
        ''' </summary>
        Public reserved As Int32

        Public Sub New()
            ' Four Int32 fields plus a 16-byte GUID give 28 bytes. Windows checks cbSize before
            ' writing.
            Me.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(SP_DEVINFO_DATA))
            Me.classGuid = System.Guid.Empty
            Me.devInst = 0
            Me.reserved = 0
        End Sub
    End Class

#Region "Win32 Functions"

    '   HDEVINFO DI_FUNCTION SetupDiGetClassDevs(
    '   CONST GUID *ClassGuid,
    '   PCTSTREnumerator,
    '   HWND hwndParent,
    '   DWORD Flags
    '   );
    <DllImport("setupapi.dll", SetLastError:=True)> _
    Friend Shared Function SetupDiGetClassDevs(ByRef ClassGuid As Guid, _
                         ByVal Enumerator As UInt32, _
                         ByVal HwndParent As IntPtr, _
                         ByVal Flags As DIGCF) As IntPtr
    End Function

    '   BOOL SetupDiEnumDeviceInterfaces(
    '   HDEVINFODeviceInfoSet,
    '   PSP_DEVINFO_DATADeviceInfoData,    // 可以是一个特定的PSP_DEVINFO_DATA结构，这个动态的结构标示set中的哪一个设备，可选
    '   LPGUID InterfaceClassGuid,
    '   DWORD MemberIndex,
    '   PSP_DEVICE_INTERFACE_DATA DeviceInterfaceData
    '   );
    <DllImport("setupapi.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function SetupDiEnumDeviceInterfaces(ByVal hDevInfo As IntPtr, _
                                ByVal devInfo As IntPtr, _
                                ByRef interfaceClassGuid As Guid, _
                                ByVal memberIndex As UInt32, _
                                ByRef deviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean
    End Function

    '   BOOL WINAPI SetupDiDestroyDeviceInfoList(
    '   IN HDEVINFO DeviceInfoSet
    '   );
    <DllImport("setupapi.dll", SetLastError:=True)> _
    Public Shared Function SetupDiDestroyDeviceInfoList(ByVal lpInfoSet As IntPtr) As Integer

    End Function


    '   BOOL SetupDiGetDeviceInterfaceDetail(
    '   HDEVINFODeviceInfoSet,
    '   PSP_DEVICE_INTERFACE_DATADeviceInterfaceData,
    '   PSP_DEVICE_INTERFACE_DETAIL_DATADeviceInterfaceDetailData,    // 可选
    '   DWORD DeviceInterfaceDetailDataSize,                        // 重要的！ 可以是0.
    '   PDWORDRequiredSize,    // 可选，可以是NULL
    '   PSP_DEVINFO_DATA DeviceInfoData           // 可选
    '   );
    <DllImport("setupapi.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function SetupDiGetDeviceInterfaceDetail(ByVal deviceInfoSet As IntPtr, _
    ByRef deviceInterfaceData As SP_DEVICE_INTERFACE_DATA, _
      ByVal deviceInterfaceDetailData As IntPtr, _
       ByVal deviceInterfaceDetailDataSize As Integer, _
       ByRef requiredSize As Integer, _
       ByVal deviceInfoData As SP_DEVINFO_DATA) As Boolean
    End Function

    ''' <summary>
    ''' Returns the handle as an Integer. The GENERIC_ and FILE_SHARE_ constants in NewHid_9326_dll
    ''' are the matching access and share values.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)> _
  Friend Shared Function CreateFile(ByVal lpFileName As String, _
ByVal dwDesiredAccess As UInteger, _
    ByVal dwShareMode As UInteger, _
    ByVal lpSecurityAttributes As UInteger, _
        ByVal dwCreationDisposition As UInteger, _
    ByVal dwFlagsAndAttributes As UInteger, _
    ByVal hTemplateFile As UInteger) As Integer
    End Function

    '       BOOL ReadFile(
    '  HANDLE hFile,
    '  LPVOID lpBuffer,
    '  DWORD nNumberOfBytesToRead,
    '  LPDWORD lpNumberOfBytesRead,
    '  LPOVERLAPPED lpOverlapped
    ');
    <DllImport("Kernel32.dll", SetLastError:=True)> _
  Friend Shared Function ReadFile(ByVal hFile As IntPtr, _
        ByVal lpBuffer As Byte(), _
    ByVal nNumberOfBytesToRead As UInteger, _
    ByRef lpNumberOfBytesRead As UInteger, _
    ByVal lpOverlapped As IntPtr) As Boolean
    End Function


    '    BOOL WriteFile(
    '  HANDLE hFile,
    'LPCVOID lpBuffer,
    'DWORD nNumberOfBytesToWrite,
    'LPDWORD lpNumberOfBytesWritten,
    'LPOVERLAPPED lpOverlapped
    ');
    <DllImport("Kernel32.dll", SetLastError:=True)> _
   Friend Shared Function WriteFile(ByVal hFile As IntPtr, _
        ByVal lpBuffer As Byte(), _
    ByVal nNumberOfBytesToWrite As UInteger, _
    ByRef lpNumberOfBytesWrite As UInteger, _
    ByVal lpOverlapped As IntPtr) As Boolean
    End Function


    '   BOOLEAN WINAPI HidD_GetPreparsedData
    '(IN HANDLE  HidDeviceObject,
    'OUT PHIDP_PREPARSED_DATA * PreparsedData
    '   );
    <DllImport("hid.dll")> _
    Friend Shared Function HidD_GetPreparsedData(ByVal hidDeviceObject As IntPtr, _
        ByRef PreparsedData As IntPtr) As Boolean
    End Function

    '   NTSTATUS WINAPI HidP_GetCaps 
    '   (IN PHIDP_PREPARSED_DATAPreparsedData,
    '   OUT PHIDP_CAPS Capabilities
    '   );

    <DllImport("hid.dll")> _
      Friend Shared Function HidP_GetCaps(ByVal PreparsedData As IntPtr, _
    ByRef Capabilities As HIDP_CAPS) As UInt32
    End Function

    '   BOOLEAN HidD_FreePreparsedData(
    '   PHIDP_PREPARSED_DATAPreparsedData
    '   );
    <DllImport("hid.dll")> _
        Friend Shared Function HidD_FreePreparsedData(ByVal PreparsedData As IntPtr) As Boolean
    End Function


#End Region

    '   typedef struct _SP_DEVICE_INTERFACE_DATA {
    '   DWORD    cbSize;
    '  GUID     InterfaceClassGuid;
    '  DWORD    Flags;
    '  ULONG_PTR Reserved;
    ')SP_DEVICE_INTERFACE_DATA, *PSP_DEVICE_INTERFACE_DATA;
    <StructLayout(LayoutKind.Sequential)> _
 Friend Structure SP_DEVICE_INTERFACE_DATA
        ''' <summary>
        ''' Must be set to the marshalled size (4 + 16 + 4 + 4 = 28) before each
        ''' SetupDiEnumDeviceInterfaces call, which is why FindHID sets it on every pass.
        ''' </summary>
        Public cbSize As Integer
        Public interfaceClassGuid As Guid
        Public flags As Integer
        Public reserved As Integer
    End Structure


    '  typedef struct _SP_DEVICE_INTERFACE_DETAIL_DATA {
    '  DWORD cbSize;
    '  TCHAR DevicePath[ANYSIZE_ARRAY];
    ') SP_DEVICE_INTERFACE_DETAIL_DATA, *PSP_DEVICE_INTERFACE_DETAIL_DATA;
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Friend Structure SP_DEVICE_INTERFACE_DETAIL_DATA
        ''' <summary>
        ''' Header size written into the detail buffer. FindHID computes it as 6 from this
        ''' two-byte-packed layout.
        ''' </summary>
        Friend cbSize As Integer
        ''' <summary>
        ''' Placeholder for the first character of the path. The full path is read from the
        ''' unmanaged buffer at offset 4 rather than from this field.
        ''' </summary>
        Friend devicePath As Short
    End Structure

    '     typedef struct _HIDP_CAPS {
    '   USAGE Usage;
    '  USAGE UsagePage;
    '  USHORT InputReportByteLength;
    '  USHORT OutputReportByteLength;
    '  USHORT FeatureReportByteLength;
    '  USHORT Reserved[17];
    '  USHORT NumberLinkCollectionNodes;
    '  USHORT NumberInputButtonCaps;
    '  USHORT NumberInputValueCaps;
    '  USHORT NumberInputDataIndices;
    '  USHORT NumberOutputButtonCaps;
    '  USHORT NumberOutputValueCaps;
    '  USHORT NumberOutputDataIndices;
    '  USHORT NumberFeatureButtonCaps;
    '  USHORT NumberFeatureValueCaps;
    '  USHORT NumberFeatureDataIndices;
    ') HIDP_CAPS, *PHIDP_CAPS;

    <StructLayout(LayoutKind.Sequential)> _
 Public Structure HIDP_CAPS
        ''' <summary>
        ''' HidP_GetCaps fills this from data obtained with HidD_GetPreparsedData, and
        ''' HidD_FreePreparsedData must release that data afterwards. The sizes come to 5 × 2 + 17 ×
        ''' 2 + 10 × 2 = 64 bytes.
        ''' </summary>
        Public Usage As UInt16
        Public UsagePage As UInt16
        Public InputReportByteLength As UInt16
        Public OutputReportByteLength As UInt16
        Public FeatureReportByteLength As UInt16
        ''' <summary>
        ''' The fixed 17-element array keeps the counts that follow at their native offsets.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=17)> _
            Public Reserved As UInt16()
        Public NumberLinkCollectionNodes As UInt16
        Public NumberInputButtonCaps As UInt16
        Public NumberInputValueCaps As UInt16
        Public NumberInputDataIndices As UInt16
        Public NumberOutputButtonCaps As UInt16
        Public NumberOutputValueCaps As UInt16
        Public NumberOutputDataIndices As UInt16
        Public NumberFeatureButtonCaps As UInt16
        Public NumberFeatureValueCaps As UInt16
        Public NumberFeatureDataIndices As UInt16
    End Structure

    ''' <summary>
    ''' Takes the Integer handle form that CreateFile returns.
    ''' </summary>
    <DllImport("kernel32.dll")> _
Friend Shared Function CloseHandle(ByVal hObject As Integer) As Integer
    End Function
End Class
