' Finds the Windows friendly name of a serial port through the SetupAPI functions declared at the
' bottom of the class. get_com_name opens a device information set and walks it by index. It reads
' each device's friendly name into one reused buffer and returns the first name that contains the
' port in parentheses, such as "(COM3)". The set is released in Finally however the loop ends.
Imports System.Text
Imports System.Runtime.InteropServices

Public Class ComHardInfo
    Public Const INVALID_HANDLE_VALUE As Integer = -1
    Public Const DIGCF_PRESENT As Integer = &H2
    Private Const SPDRP_FRIENDLYNAME As Integer = (&HC)
    ''' <summary>
    ''' Returns String.Empty when nothing matches, when the set cannot be opened, or on any
    ''' exception, because the Catch is empty. comx must be written as it appears in the name, e.g.
    ''' "COM3", since IndexOf is a case-sensitive substring search.
    ''' </summary>
    Public Shared Function get_com_name(ByVal comx As String) As String
        Dim device_info_set As IntPtr = New IntPtr(INVALID_HANDLE_VALUE)
        Try
            Dim p As StringBuilder = New StringBuilder(1000)
            Dim device_info_data As win32_2.SP_DEVINFO_DATA = New win32_2.SP_DEVINFO_DATA()
            ' cbSize must be set before enumerating, because SetupDiEnumDeviceInfo checks it.
            device_info_data.cbSize = 28
            device_info_data.devInst = 0
            device_info_data.classGuid = Guid.Empty
            device_info_data.reserved = 0

            Dim i As UInt32 = 0

            ' A null class GUID with flags 6, which include DIGCF_PRESENT, lists devices that are
            ' present now.
            device_info_set = SetupDiGetClassDevs(Guid.Empty, 0, IntPtr.Zero, 6)

            If device_info_set.ToInt32 <> INVALID_HANDLE_VALUE Then
                'get list of devices
                While SetupDiEnumDeviceInfo(device_info_set, i, device_info_data)
                    SetupDiGetDeviceRegistryProperty(device_info_set, device_info_data, SPDRP_FRIENDLYNAME, 0, p, p.Capacity, IntPtr.Zero)
                    If p.ToString.IndexOf("(" + comx + ")") > -1 Then
                        Return p.ToString
                    End If
                    i += 1
                End While
            End If
        Catch
        Finally
            If device_info_set.ToInt32 <> INVALID_HANDLE_VALUE Then SetupDiDestroyDeviceInfoList(device_info_set)
        End Try
        Return String.Empty
    End Function
    <DllImport("setupapi.dll", EntryPoint:="SetupDiGetClassDevs", SetLastError:=True)> _
    Public Shared Function SetupDiGetClassDevs(ByRef ClassGuid As Guid, ByVal Enumerator As UInt32, ByVal HwndParent As IntPtr, ByVal Flags As UInt32) As IntPtr
    End Function
    <DllImport("setupapi.dll", EntryPoint:="SetupDiEnumDeviceInfo", SetLastError:=True)> _
    Public Shared Function SetupDiEnumDeviceInfo(ByVal lpInfoSet As IntPtr, ByVal dwIndex As UInt32, ByVal devInfoData As win32_2.SP_DEVINFO_DATA) As Boolean
    End Function
    <DllImport("setupapi.dll", EntryPoint:="SetupDiGetDeviceRegistryProperty", SetLastError:=True)> _
    Public Shared Function SetupDiGetDeviceRegistryProperty(ByVal lpInfoSet As IntPtr, ByVal DeviceInfoData As win32_2.SP_DEVINFO_DATA, ByVal [Property] As UInt32, ByVal PropertyRegDataType As UInt32, ByVal PropertyBuffer As StringBuilder, ByVal PropertyBufferSize As UInt32, ByVal RequiredSize As IntPtr) As Boolean
    End Function
    <DllImport("setupapi.dll", EntryPoint:="SetupDiDestroyDeviceInfoList", SetLastError:=True)> _
    Public Shared Function SetupDiDestroyDeviceInfoList(ByVal lpInfoSet As IntPtr) As Integer
    End Function
End Class
