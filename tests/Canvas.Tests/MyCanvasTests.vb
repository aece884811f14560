Imports Canvas
Imports Model

' Mono's drawing (libgdiplus with pango) is not safe from several threads at once, so test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests MyCanvas on small CSV profiles written to temp files. Loading fills CurrFileInfo and
''' Lines, saving writes the same text back, and the canvas converts between samples, degrees and
''' pixels. NewCanvas gives every channel slot a colour and sizes the canvas before any load.
''' </summary>
Public Class MyCanvasTests
    ' A canvas as frmCanvas holds it: 24 channel slots, DrawRect 550 x 300 px.
    Private Function NewCanvas() As MyCanvas
        Dim hb As New MyCanvas
        For i = 0 To hb.CurrChannel.Length - 1
            hb.CurrChannel(i) = New ChannelSet With {.color = Color.Red}
        Next
        hb.ReSizeCanvas(New Size(610, 370))
        Return hb
    End Function

    Private Function Csv(ParamArray rows() As String) As String
        ' Every row gets the same date and a CRLF ending, so a saved file can be compared with the
        ' input text as one string.
        Return String.Concat(rows.Select(Function(r) "2024-03-01," & r & vbCrLf))
    End Function

    Private Function Load(hb As MyCanvas, text As String) As Boolean
        Dim fn = Path.GetTempFileName()
        File.WriteAllText(fn, text)
        Return hb.LoadCSVFile(fn)
    End Function

    <Fact>
    Public Sub CsvProfileLoadsAndSavesBack()
        Dim text = Csv("10:00:00,25.5,30", "10:00:02,26.5,31", "10:00:04,27.5,32")
        Dim hb = NewCanvas()
        Assert.True(Load(hb, text))
        Assert.Equal(2D, hb.CurrFileInfo.Interval)
        Assert.Equal(3, hb.CurrFileInfo.PointNum)
        Assert.Equal(New Date(2024, 3, 1, 10, 0, 0), hb.CurrFileInfo.StartTm)
        Assert.Equal(2, hb.Lines.Count)
        ' Each value column becomes one line, so Lines(1) is the second column; its point (1, 31)
        ' has the sample index as X and the reading as Y.
        Assert.Equal(New PointF(1, 31), hb.Lines(1).Line(1))
        Dim fn = Path.GetTempFileName()
        Assert.True(hb.SaveToCSV(fn))
        Assert.Equal(text, File.ReadAllText(fn))
    End Sub

    <Fact>
    Public Sub IntervalIsTimeSpanOverStepsRoundedToTenths()
        Dim hb = NewCanvas()
        Assert.True(Load(hb, Csv("10:00:00,25", "10:00:00,25", "10:00:01,25", "10:00:01,25")))
        ' Four rows span 1 s in three steps: 1 / 3 = 0.333, kept to one decimal as 0.3.
        Assert.Equal(0.3D, hb.CurrFileInfo.Interval)
    End Sub

    <Fact>
    Public Sub ChannelsWithoutReadingsAreInvalidAndSavedEmpty()
        Dim hb = NewCanvas()
        Assert.True(Load(hb, Csv("10:00:00,25,0,,5", "10:00:01,26,0,,", "10:00:02,27,0,,")))
        ' Column by column: 25, 26, 27 is valid; all zeros and all empty are invalid; a 5 in the
        ' first row only still keeps the last column valid.
        Assert.Equal({False, True, True, False}, hb.Lines.Select(Function(l) l.Invalid).ToArray())
        Dim fn = Path.GetTempFileName()
        hb.SaveToCSV(fn)
        ' Invalid channels are saved as empty fields, so the all-zero column is not written back
        ' as 0.
        Assert.StartsWith("2024-03-01,10:00:00,25,,,5" & vbCrLf, File.ReadAllText(fn))
    End Sub

    <Fact>
    Public Sub PixelsConvertToSamplesAndDegrees()
        Dim hb = NewCanvas()
        Assert.True(Load(hb, Csv("10:00:00,25", "10:00:02,60", "10:00:04,30")))
        Dim r = hb.DrawRect
        ' The whole profile fits the drawing area.
        Assert.InRange(2 * hb.Xbei, 0, r.Width)
        Assert.InRange(60 * hb.Ybei, 0, r.Height)
        ' The point at sample 1 and 60 degrees, in pixels from the bottom-left of DrawRect, must
        ' map back to within one pixel's worth of each value.
        Dim v = hb.GetPointRealValue(New Point(CInt(r.Left + 1 * hb.Xbei), CInt(r.Bottom - 60 * hb.Ybei)))
        Assert.InRange(v.X, 1 - 1 / hb.Xbei, 1 + 1 / hb.Xbei)
        Assert.InRange(v.Y, 60 - 1 / hb.Ybei, 60 + 1 / hb.Ybei)
        ' A time label counts whole samples between the two points, times the interval.
        Dim p0 As New PointF(r.Left, r.Top), p2 As New PointF(r.Left + 2 * hb.Xbei, r.Top)
        ' p2 is two samples right of p0, and 2 samples × 2 s gives the 04s label.
        Assert.Equal("04s", CanvasModule.MakeBiaoZhuStr(hb, p2, p0, pub.MO.标绘时间))
    End Sub

    <Fact>
    Public Sub DraggingTheSplitLineMovesItByTheDraggedSamples()
        Dim hb = NewCanvas()
        Assert.True(Load(hb, Csv("10:00:00,25", "10:00:02,60", "10:00:04,30", "10:00:06,30")))
        hb.DisplaySplitLine = True
        hb.CurrFileInfo.SplitIndex = 1
        Dim down As New Point(CInt(hb.DrawRect.Left + hb.Xbei), hb.DrawRect.Top + 10)
        Dim so = hb.CheckCanSelectObject(down)
        ' The mouse goes down on the split line at sample 1 and moves one sample's width to the
        ' right.
        hb.CaleSelectObject(so, New Point(CInt(down.X + hb.Xbei), down.Y), down, True)
        Assert.Equal(2, hb.CurrFileInfo.SplitIndex)
    End Sub
End Class
