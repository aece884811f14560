' Stand-in for the temperature-profile logger (no device is to be had here). It plays the logger on
' one end of a pty pair that start.sh makes with socat, and answers every request of the README's
' "Logger protocol" from the state it keeps: model and channel count, sampling interval, the
' recordings (made from the CSV profiles named on the command line, else from a generated reflow
' curve), the clock (set by a write, then running on), start mode, delay and start temperature,
' internal temperature, battery and live readings that move with time (the last channel reads as
' no sensor).
' Usage: mono Logger.exe PORT [profile.csv ...]
' A profile has no header; each row is yyyy-MM-dd,HH:mm:ss,t1,...,tn (°C), as the program reads it.
Imports System.Globalization
Imports System.Text

Public Module Program
    Private Const NoSensor As Short = -1000 ' -100.0 °C, below the program's -45 °C limit

    ''' <summary>One recording: start time and, per sample, one reading per channel in tenths of °C.</summary>
    Private Class Recording
        Public Start As Date, IntervalMs As Integer
        Public Rows As New List(Of Short())
    End Class

    Private ChannelNum As Integer = 4
    Private ModelName As String
    Private IntervalMs As Integer = 1000
    Private ReadOnly Recordings As New List(Of Recording)
    Private ClockOffset As TimeSpan ' logger clock = computer clock + offset
    Private StartType As Byte
    Private DelaySeconds As Integer
    Private StartTemp As Short = 1500
    Private ReadOnly Began As Date = Now
    Private port As FileStream

    Public Sub Main(ByVal args() As String)
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: Logger.exe PORT [profile.csv ...]")
            Environment.Exit(2)
        End If
        If args.Length > 1 Then
            Dim cols = 0
            For Each f In args.Skip(1)
                Dim r = LoadCsv(f)
                Recordings.Add(r)
                cols = Math.Max(cols, r.Rows.Max(Function(x) x.Length))
            Next
            ChannelNum = cols
            If Recordings(0).IntervalMs > 0 Then IntervalMs = Recordings(0).IntervalMs
        Else
            Recordings.Add(Generate(Began.AddHours(-1), 360))
        End If
        ModelName = "SIM-" & ChannelNum
        Console.WriteLine("{0}: {1} channels, interval {2} ms, {3} recording(s)", ModelName, ChannelNum, IntervalMs, Recordings.Count)
        port = New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Dim rx As New List(Of Byte), buf(4095) As Byte
        Do
            Dim n = 0
            Try
                n = port.Read(buf, 0, buf.Length)
            Catch ex As IOException ' socat has gone: the pair is closed
            End Try
            If n <= 0 Then Exit Do
            rx.AddRange(buf.Take(n))
            Do
                Dim i = rx.IndexOf(CByte(&HAA))
                If i < 0 Then rx.Clear()
                If i < 0 OrElse rx.Count - i < 7 Then Exit Do
                rx.RemoveRange(0, i)
                If rx(6) <> &H55 Then
                    rx.RemoveAt(0)
                    Continue Do
                End If
                Dim f = rx.GetRange(0, 7).ToArray()
                rx.RemoveRange(0, 7)
                Answer(f(1), f(2), f(3), f(4), f(5))
            Loop
        Loop
        Console.WriteLine("port closed")
    End Sub

#Region "Requests"
    ''' <summary>Applies a write, then replies with the value now in effect (CMD numbers as in the README).</summary>
    Private Sub Answer(ByVal rw As Byte, ByVal cmd As Byte, ByVal d1 As Byte, ByVal d2 As Byte, ByVal d3 As Byte)
        Dim w = rw = Asc("X"), d As New List(Of Byte), v3 = (CInt(d1) << 16) Or (CInt(d2) << 8) Or d3
        Select Case cmd
            Case 0 ' Code
                d.Add(CByte(ChannelNum))
                d.AddRange(Encoding.UTF8.GetBytes(ModelName))
            Case 1 ' Interval
                If w Then IntervalMs = Math.Max(50, Math.Min(2000000, v3))
                d.AddRange(Three(IntervalMs))
            Case 2 ' ReadFileLength
                For Each r In Recordings
                    d.AddRange(Three(r.Rows.Count))
                    d.AddRange(Bcd(r.Start.Year Mod 100, r.Start.Month, r.Start.Day, r.Start.Hour, r.Start.Minute, r.Start.Second))
                Next
            Case 3 ' ReadData: channel after channel
                If d1 < Recordings.Count Then
                    For c = 0 To ChannelNum - 1
                        For Each row In Recordings(d1).Rows
                            d.AddRange(Two(If(c < row.Length, row(c), NoSensor)))
                        Next
                    Next
                End If
            Case 4 ' Clear
                If w Then Recordings.Clear()
            Case 5, 6 ' RWDate, RWTime
                Dim t = Now + ClockOffset
                If w AndAlso cmd = 5 Then t = New Date(2000 + UnBcd(d1), UnBcd(d2), UnBcd(d3)) + t.TimeOfDay
                If w AndAlso cmd = 6 Then t = t.Date + New TimeSpan(UnBcd(d1), UnBcd(d2), UnBcd(d3))
                ClockOffset = t - Now
                If cmd = 5 Then d.AddRange(Bcd(t.Year Mod 100, t.Month, t.Day)) Else d.AddRange(Bcd(t.Hour, t.Minute, t.Second))
            Case 7 ' AllTemp
                Dim s = (Now - Began).TotalSeconds
                For c = 0 To ChannelNum - 1
                    d.AddRange(Two(If(c = ChannelNum - 1, NoSensor, Curve(s Mod 420, c))))
                Next
            Case 8 ' InnerTemp
                d.AddRange(Two(CShort(280 + 20 * Math.Sin((Now - Began).TotalSeconds / 60))))
            Case 9 ' StartType
                If w Then StartType = d1
                d.Add(StartType)
            Case 10 ' DelayStart
                If w Then DelaySeconds = v3
                d.AddRange(Three(DelaySeconds))
            Case 11 ' TempStart
                If w Then StartTemp = BitConverter.ToInt16({d2, d1}, 0)
                d.AddRange(Two(StartTemp))
            Case 14 ' ReadBettey, mV
                d.AddRange(Two(CShort(Math.Max(3300, 4100 - (Now - Began).TotalMinutes))))
            Case Else
                Console.WriteLine("{0} {1}: not a command, no reply", ChrW(rw), cmd)
                Return
        End Select
        Console.WriteLine("{0} {1,-2} {2:X2} {3:X2} {4:X2} -> {5} data bytes", ChrW(rw), cmd, d1, d2, d3, d.Count)
        Dim reply As New List(Of Byte) From {&HAA, rw, cmd}
        reply.AddRange(Three(d.Count))
        reply.AddRange(d)
        reply.Add(&H55)
        port.Write(reply.ToArray(), 0, reply.Count)
        port.Flush()
    End Sub

    Private Function Three(ByVal v As Integer) As Byte()
        Return {CByte((v >> 16) And 255), CByte((v >> 8) And 255), CByte(v And 255)}
    End Function

    Private Function Two(ByVal v As Short) As Byte()
        Return {CByte((v >> 8) And 255), CByte(v And 255)}
    End Function

    Private Function Bcd(ByVal ParamArray v() As Integer) As Byte()
        Return v.Select(Function(x) CByte((x \ 10) * 16 + x Mod 10)).ToArray()
    End Function

    Private Function UnBcd(ByVal b As Byte) As Integer
        Return (b >> 4) * 10 + (b And 15)
    End Function
#End Region

#Region "Recordings"
    ''' <summary>
    ''' A reflow profile in tenths of °C at second s: preheat to 150, soak to 185, peak 245, cooling;
    ''' channel c runs a little cooler than channel 0.
    ''' </summary>
    Private Function Curve(ByVal s As Double, ByVal c As Integer) As Short
        Dim ts() As Double = {0, 90, 180, 225, 250, 360, 420}, tv() As Double = {25, 150, 185, 245, 245, 60, 25}
        Dim k = 1
        While k < ts.Length - 1 AndAlso s > ts(k)
            k += 1
        End While
        Dim t = tv(k - 1) + (tv(k) - tv(k - 1)) * Math.Min(1, (s - ts(k - 1)) / (ts(k) - ts(k - 1)))
        Return CShort(Math.Round((25 + (t - 25) * (1 - 0.04 * c)) * 10))
    End Function

    Private Function Generate(ByVal start As Date, ByVal seconds As Integer) As Recording
        Dim r As New Recording With {.Start = start.AddTicks(-(start.Ticks Mod TimeSpan.TicksPerSecond))}
        For i = 0 To seconds * 1000 \ IntervalMs - 1
            Dim s = i * IntervalMs / 1000
            r.Rows.Add(Enumerable.Range(0, ChannelNum).Select(Function(c) Curve(s, c)).ToArray())
        Next
        Return r
    End Function

    ''' <summary>A profile's rows; its interval is the time between its first two rows.</summary>
    Private Function LoadCsv(ByVal fn As String) As Recording
        Dim r As New Recording, times As New List(Of Date)
        For Each l In File.ReadAllLines(fn).Where(Function(x) x.Trim <> "")
            Dim f = l.Split(","c)
            times.Add(Date.ParseExact(f(0) & " " & f(1), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))
            r.Rows.Add(f.Skip(2).Select(Function(x) CShort(Math.Round(Double.Parse(x, CultureInfo.InvariantCulture) * 10))).ToArray())
        Next
        r.Start = times(0)
        If times.Count > 1 Then r.IntervalMs = CInt((times(1) - times(0)).TotalMilliseconds)
        Return r
    End Function
#End Region
End Module
