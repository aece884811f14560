Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' System.IO.Ports.SerialPort that also raises DataReceived under Mono, where the base class never
''' raises it and ReceivedBytesThreshold is not implemented: there a background thread polls
''' BytesToRead while the port is open. COMHelper's SerialPort binds to this class.
''' </summary>
Public Class SerialPort
    Inherits System.IO.Ports.SerialPort

    Private threshold As Integer = 1

    Public Shadows Event DataReceived As SerialDataReceivedEventHandler

    Public Sub New()
        If Not OnMono Then AddHandler MyBase.DataReceived, Sub(s, e) RaiseEvent DataReceived(Me, e)
    End Sub

    Public Shadows Property ReceivedBytesThreshold As Integer
        Get
            Return If(OnMono, threshold, MyBase.ReceivedBytesThreshold)
        End Get
        Set(ByVal value As Integer)
            If OnMono Then threshold = value Else MyBase.ReceivedBytesThreshold = value
        End Set
    End Property

    Public Shadows Sub Open()
        MyBase.Open()
        If OnMono Then
            Dim t As New Thread(AddressOf Poll) With {.IsBackground = True}
            t.Start()
        End If
    End Sub

    Private Sub Poll()
        Try
            While IsOpen
                ' Mono offers no public SerialDataReceivedEventArgs constructor; COMHelper ignores e.
                If BytesToRead >= threshold Then RaiseEvent DataReceived(Me, Nothing)
                Thread.Sleep(5)
            End While
        Catch ex As Exception
        End Try
    End Sub
End Class
