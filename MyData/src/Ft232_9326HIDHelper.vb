''' <summary>
''' Adapts a NewHid_9326_dll device to IHelper. AutoConnect scans the HID paths from FindHID,
''' starting with the last. It opens each one and sends a read order up to twice, waiting 500 ms
''' each time, and judges the reply by the device's recved flag. On success it subscribes OnRecv, so
''' device data is raised again as DataReceive byte arrays. DisConnect removes that subscription and
''' raises DisConnected.
''' </summary>
Public Class Ft232_9326HIDHelper
    Implements IHelper

    Property CurrDevice As String Implements IHelper.CurrDevice

    Public Device As New NewHid_9326_dll

    Public Property DeviceType As pubdef.DeviceType = pubdef.DeviceType.HID Implements IHelper.DeviceType

    Public Property IsConnectComputer As Boolean Implements IHelper.IsConnectComputer

    Public Event DataReceive As IHelper.DataReceiveEventHandler Implements IHelper.DataReceive

    Public Event DisConnected As IHelper.DisConnectedEventHandler

    Public Sub WriteData(ByVal bt() As Byte) Implements IHelper.WriteData
        If Device IsNot Nothing Then
            Device.WriteCommand(bt)
        End If
    End Sub

    Public Sub Close() Implements IHelper.Close
        If Device IsNot Nothing Then
            Device.CloseHid()
        End If
    End Sub


    Public Sub DisConnect() Implements IHelper.DisConnect
        If Device IsNot Nothing Then
            RemoveHandler Device.DataReceive, AddressOf OnRecv
        End If
        IsConnectComputer = False
        RaiseEvent DisConnected(Me)
    End Sub

    Public Function AutoConnect() As Boolean Implements IHelper.AutoConnect
        With Device
            Dim com As List(Of String) = .FindHID()
            For i As Integer = com.Count - 1 To 0 Step -1
                ' recved is cleared before each candidate, so a reply from an earlier path is not
                ' counted for this one.
                .recved = False
                If .OpenHid(com(i)) = True Then
                    CurrDevice = com(i)
                    For r As Integer = 0 To 1
                        ' Sends through the device's WriteData, not the WriteCommand call that
                        ' this class's WriteData uses.
                        Device.WriteData(pubdef.CreateOrder(pubdef.RW.Read, pubdef.CMD.Code, 0, 0, 0))
                        Threading.Thread.Sleep(500)
                        If .recved = True Then
                            IsConnectComputer = True
                            ' OnRecv is attached only after detection succeeds, so replies to the
                            ' probe never reach DataReceive listeners.
                            AddHandler .DataReceive, AddressOf OnRecv
                            Return True
                        End If
                    Next
                    RemoveHandler .DataReceive, AddressOf OnRecv
                    If .recved = False Then
                        .CloseHid()
                    End If
                End If
            Next
        End With
        Return False
    End Function

    Private Sub OnRecv(ByVal e As Object)
        ' The device's payload is cast to a byte array. Any other type throws here.
        RaiseEvent DataReceive(CType(e, Byte()))
    End Sub
End Class
