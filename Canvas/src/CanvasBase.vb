' Base control that holds shared drawing state (draw rectangle, lines, per-unit scale factors,
' current file info and 24 channel settings) and helpers for a time axis. CalcRole picks the tick
' steps. GetTimespanTemplate and GetKeduUnit pick a matching time format and axis label from a
' count of seconds.
Imports CanvasModule
Imports Utils
Imports Model

Public Class CanvasBase
    Inherits System.Windows.Forms.UserControl

    ''draw rect
    Property DrawRect As System.Drawing.Rectangle
    Public Lines As New List(Of LineInfo)
    Public CRect As System.Drawing.RectangleF

    'each 1 unit mean many px ie. smallDim/total px
    Property Ybei As Single
    Property Xbei As Single
    'shared infomation
    Property CurrFileInfo As New CSVFileInfo
    ''' <summary>
    ''' Upper bound 23 gives 24 slots, indexes 0 to 23.
    ''' </summary>
    Public CurrChannel(23) As ChannelSet
    ''Choice k1 k2
    Protected keduarr = {1, 2, 5, 10, 15, 20, 30}

    ''' <summary>
    ''' Takes the smallest ladder value, times 1, then 60, 3600 and so on, that is at least i. For
    ''' example, i=40 gives k1=60 and k2=6, and i=12 gives k1=15 and k2=3.
    ''' </summary>
    Protected Sub CalcRole(i As Decimal, ByRef k1 As Decimal, ByRef k2 As Decimal)
        Dim aa = 1
        Do
            For j = 0 To keduarr.length - 1
                If i <= keduarr(j) * aa Then
                    k1 = keduarr(j) * aa
                    If k1 Mod 10 = 0 Or k1 < 10 Then
                        k2 = k1 / 10
                    Else
                        k2 = k1 / 5
                    End If
                    Return
                End If
            Next
            aa *= 60
        Loop
    End Sub

    Protected Function GetTimespanTemplate(a As Integer) As String
        Dim t As New TimeSpan(0, 0, a)
        ' Uses the largest nonzero unit, so 90 seconds gives mm\:ss. GetKeduUnit uses the same
        ' cutoffs.
        If t.Days > 0 Then
            Return "dd\ hh\:mm\:ss"
        Else
            If t.Hours > 0 Then
                Return "hh\:mm\:ss"
            Else
                If t.Minutes > 0 Then
                    Return "mm\:ss"
                Else
                    Return "ss"
                End If
            End If
        End If
    End Function

    Protected Function GetKeduUnit(a As Integer) As String
        Dim t As New TimeSpan(0, 0, a)
        If t.Days > 0 Then
            Return "Time(Day Hour:Min:Second)"
        Else
            If t.Hours > 0 Then
                Return "Time(Hour:Min:Second)"
            Else
                If t.Minutes > 0 Then
                    Return "Time(Min:Second)"
                Else
                    Return "Time(Second)"
                End If
            End If
        End If
    End Function
End Class
