Imports System.Runtime.InteropServices

Public Class win32
    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Public Shared Function ReleaseCapture() As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function

    ''' <summary>
    ''' PostMessageA is the ANSI entry point. It queues the message and returns without waiting for
    ''' it to be handled.
    ''' </summary>
    Public Declare Function PostMessage Lib "user32" Alias "PostMessageA" _
      (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public Const WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' Passing SC_MOVE + HTCAPTION as wParam of WM_SYSCOMMAND moves a window as if it were dragged
    ''' by its caption.
    ''' </summary>
    Public Const SC_MOVE As Integer = &HF010&
    Public Const HTCAPTION As Integer = 2

    ''' <summary>
    ''' This fills the GUID with the HID device-interface class, not with every USB class.
    ''' </summary>
    <DllImport("hid.dll", EntryPoint:="HidD_GetHidGuid")>
    Friend Shared Sub HidD_GetHidGuid(ByRef HidGuid As System.Guid)
    End Sub

    ''' <summary>
    ''' Declare sets SetLastError by default, so GetLastWin32Error below reports this call's
    ''' failure.
    ''' </summary>
    Declare Auto Function RegisterDeviceNotification Lib "user32.dll" Alias "RegisterDeviceNotification" (ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As UInt32) As IntPtr

    ''' <summary>
    ''' Asks Windows to send HID arrival and removal notices to handle as WM_DEVICECHANGE messages.
    ''' A failure is only written to the console, and exceptions are swallowed.
    ''' </summary>
    Public Shared Sub RegisterHidNotification(ByVal handle As IntPtr)

        Try

            Dim devBroadcastDeviceInterface As New win32_2.DEV_BROADCAST_DEVICEINTERFACE_2()

            Dim usbGuid As Guid
            Dim size As Integer

            ' The GUID that Windows has assigned to USB devices.
            HidD_GetHidGuid(usbGuid)

            ' The size of a DEV_BROADCAST_PORT structure.
            devBroadcastDeviceInterface.dbcc_size = Marshal.SizeOf(devBroadcastDeviceInterface)
            ' We are registering for a device interface (5), not a port or volume.
            devBroadcastDeviceInterface.dbcc_devicetype = 5
            devBroadcastDeviceInterface.dbcc_reserved = 0
            ' We want to receive USB HID events.
            devBroadcastDeviceInterface.dbcc_classguid = usbGuid

            ' Marshal this data to native memory.
            size = Marshal.SizeOf(devBroadcastDeviceInterface)
            Dim devBroadcastDeviceInterfaceBuffer As IntPtr = Marshal.AllocHGlobal(size)
            Marshal.StructureToPtr(devBroadcastDeviceInterface, devBroadcastDeviceInterfaceBuffer, False)

            ' The third parameter is 0 indicating that a window handle is being passed.
            Dim returnValue As IntPtr = RegisterDeviceNotification(handle, devBroadcastDeviceInterfaceBuffer, 0)
            If returnValue = IntPtr.Zero Then
                System.Console.WriteLine(Marshal.GetLastWin32Error())
            End If
            Marshal.FreeHGlobal(devBroadcastDeviceInterfaceBuffer)

        Catch ex As Exception
        End Try

    End Sub

End Class
