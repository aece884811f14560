''' <summary>
''' Declares a device-link contract that connects, writes bytes, raises DataReceive with incoming
''' buffers and disconnects, a per-screen language switch, and a raw user32 SendMessage import.
''' </summary>
Public Interface IHelper

    Delegate Sub DataReceiveEventHandler(ByVal buf As Byte())
    Delegate Sub DisConnectedEventHandler(ByVal sender As Object)
    Function AutoConnect() As Boolean
    Sub DisConnect()
    Sub WriteData(ByVal bt() As Byte)
    Event DataReceive As DataReceiveEventHandler
    Sub Close()
    Property DeviceType() As pubdef.DeviceType
    Property IsConnectComputer() As Boolean
    Property CurrDevice() As String

End Interface



Public Interface Ilanguage
    ''' <summary>
    ''' Each screen implements this to switch its own texts to the current language.
    ''' </summary>
    Sub Language()
End Interface

Module API
    ''' <summary>
    ''' Binds the ANSI SendMessageA export, passing the window handle, message and both parameters
    ''' as 32-bit Integers.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

End Module
