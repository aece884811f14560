Imports System.Runtime.InteropServices

''' <summary>user32/gdi32 calls used by the borderless forms (drag, rounded region, window style).</summary>
Friend Class Win32
    ''' <summary>
    ''' MetelForm.OnMouseMove calls this before SendMessage, so the title-bar drag can take over the
    ''' mouse from the form.
    ''' </summary>
    <DllImport("user32.dll")> Public Shared Function ReleaseCapture() As Boolean
    End Function
    ''' <summary>
    ''' Both wParam and lParam are Integer here; MetelForm passes &amp;H112 with a fixed wParam and
    ''' 0 to move the window.
    ''' </summary>
    <DllImport("user32.dll")> Public Shared Function SendMessage(hwnd As IntPtr, msg As Integer, wParam As Integer, lParam As Integer) As Integer
    End Function
    ''' <summary>
    ''' The region handle comes back as an Integer, matching the hRgn of SetWindowRgn and the hObj
    ''' of DeleteObject below.
    ''' </summary>
    <DllImport("gdi32.dll")> Public Shared Function CreateRoundRectRgn(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, w As Integer, h As Integer) As Integer
    End Function
    <DllImport("user32.dll")> Public Shared Function SetWindowRgn(hwnd As IntPtr, hRgn As Integer, redraw As Boolean) As Integer
    End Function
    <DllImport("gdi32.dll")> Public Shared Function DeleteObject(hObj As Integer) As Boolean
    End Function
    <DllImport("user32.dll")> Public Shared Function GetWindowLong(hwnd As IntPtr, index As Integer) As Integer
    End Function
    <DllImport("user32.dll")> Public Shared Function SetWindowLong(hwnd As IntPtr, index As Integer, value As Integer) As Integer
    End Function
End Class
