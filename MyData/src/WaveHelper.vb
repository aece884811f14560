Imports Model

''' <summary>
''' One solder wave: UpP is the lowest point of the rise into it, MaxP its peak. Both are points of
''' the curve, so X is the sample index of the whole line.
''' </summary>
Public Class Wave
    Public UpP As PointF
    Public MaxP As PointF
End Class

''' <summary>
''' The wave part of one curve (the samples from the split index on) and the waves found in it.
''' </summary>
Public Class WaveData
    Public WaveLine As PointF()
    Public WaveList As List(Of Wave)
End Class

''' <summary>
''' Wave-soldering analysis. My.Settings.WaveThreshold (°C) is the rise that marks the waves: the
''' preheat ends where a curve first climbs that much within one second, and two peaks are separate
''' waves when the curve falls that much between them.
''' </summary>
Public Class WaveHelper
    ''' <summary>
    ''' Sample index where the first valid line starts its steep climb into the waves; 0 if none does.
    ''' </summary>
    Public Shared Function CalcSplitAnaly(lines As LineInfo(), interval As Decimal) As Integer
        Dim n As Integer = Math.Max(1, CInt(Math.Round(1 / If(interval > 0, interval, 1))))
        Dim spl As Integer = 0
        For Each l In lines
            If l Is Nothing OrElse l.Invalid OrElse l.Line Is Nothing Then Continue For
            For k As Integer = 1 To l.Line.Length - 1 - n
                If spl > 0 AndAlso k >= spl Then Exit For
                If l.Line(k + n).Y - l.Line(k).Y >= My.Settings.WaveThreshold Then
                    spl = k
                    Exit For
                End If
            Next
        Next
        Return spl
    End Function

    ''' <summary>
    ''' Waves of the line in time order: peaks at or above tinning, each preceded and followed by a
    ''' fall of WaveThreshold °C (or the end of the line).
    ''' </summary>
    Public Shared Function FindWave(interval As Decimal, line As PointF(), tinning As Decimal) As List(Of Wave)
        Dim lst As New List(Of Wave)
        If line Is Nothing OrElse line.Length = 0 Then Return lst
        Dim th As Single = My.Settings.WaveThreshold
        Dim low As PointF = line(0), up As PointF = line(0), top As PointF = line(0)
        Dim rising As Boolean = True
        For Each p In line
            If rising Then
                If p.Y < low.Y AndAlso p.Y >= top.Y - th Then low = p
                If p.Y > top.Y Then top = p : up = low
                If p.Y <= top.Y - th Then
                    If top.Y >= tinning Then lst.Add(New Wave With {.UpP = up, .MaxP = top})
                    rising = False : low = p
                End If
            Else
                If p.Y < low.Y Then low = p
                If p.Y >= low.Y + th Then rising = True : up = low : top = p
            End If
        Next
        If rising AndAlso top.Y >= tinning AndAlso top.Y > up.Y Then lst.Add(New Wave With {.UpP = up, .MaxP = top})
        Return lst
    End Function
End Class
