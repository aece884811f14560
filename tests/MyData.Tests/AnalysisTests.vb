Imports Model
Imports Canvas
Imports MyData
Imports XMLDB

Public Class AnalysisTests
    <Fact>
    Public Sub WaveTechFillsPreheatPeakAndBothWaves()
        ' Points the database at a temporary folder, so the analysis never reads or writes the
        ' program's own DATA folder.
        MyDataBase.DATAPATH = Path.Combine(Path.GetTempPath(), "MyDataTests")
        frmmodule.cfg = New Config
        Dim hb As New MyCanvas
        hb.CurrFileInfo.FileName = "wave.csv"
        hb.CurrFileInfo.Interval = 1
        ' This channel is the first curve capped at 120, so it never reaches Tinning (183). Its
        ' row keeps the same 113.5 preheat peak but shows "-" in every wave column.
        Dim cold = WaveTests.Curve().Select(Function(p) New PointF(p.X, Math.Min(p.Y, 120))).ToArray
        hb.Lines.Add(New LineInfo With {.Line = WaveTests.Curve(), .Display = True, .MaxTemp = 250})
        hb.Lines.Add(New LineInfo With {.Line = cold, .Display = True, .MaxTemp = 120})
        hb.CurrChannel(0) = New ChannelSet With {.Title = "T1"}
        hb.CurrChannel(1) = New ChannelSet With {.Title = "T2"}
        ' Tinning is the threshold for the two dwell-time items: only samples at or above 183
        ' count toward them.
        Dim fx As New Tech With {.type = 2, .Tinning = 183}
        For Each s In {TechStyle.预热区峰值, TechStyle.主波峰值, TechStyle.副波峰值, TechStyle.主波浸锡时间, TechStyle.副波浸锡时间}
            fx.Items.Add(New TechItem(s))
        Next
        Dim g As New myMultiColHeaderDgv.MultiColHeaderDgv
        Dim pn As New Panel
        pn.Controls.Add(g)

        frmmodule.FillDGV1(hb, g, fx)

        ' The split was computed and stored; preheat peak, main wave (second), chip wave (first),
        ' and the samples at or above Tinning in the main and the chip wave.
        Assert.Equal(59, hb.CurrFileInfo.SplitIndex)
        ' Reads the first six cell values of row r as strings: the channel title, then one column
        ' for each TechItem, in the order the items were added.
        Dim cells = Function(r As Integer) Enumerable.Range(0, 6).Select(Function(c) CStr(g.Rows(r).Cells(c).Value))
        Assert.Equal({"T1", "113.5", "250", "240", "7.0", "5.0"}, cells(0))
        Assert.Equal({"T2", "113.5", "-", "-", "-", "-"}, cells(1))
        ' Six header nodes: one for the channel title plus one for each of the five items.
        Assert.Equal(6, g.myColHeaderTreeView.Nodes.Count)
    End Sub

    <Fact>
    Public Sub RisingSlopeCountsAClippedLastStepOverItsOwnTime()
        frmmodule.cfg = New Config
        Dim hb As New MyCanvas
        hb.CurrFileInfo.FileName = "ramp.csv"
        hb.CurrFileInfo.Interval = 1
        ' 1 ℃/s from 99 to 110, then 3 ℃/s to 116: steps of 5 s from 100 (sample 1) give 1, 1,
        ' and a last step of 2 s at 3.
        Dim ys = Enumerable.Range(0, 12).Select(Function(i) 99 + i).Concat({113, 116, 116, 116})
        ' With Interval 1, a sample's index is its time in seconds.
        hb.Lines.Add(New LineInfo With {.Line = ys.Select(Function(y, i) New PointF(i, y)).ToArray, .Display = True, .MaxTemp = 116})
        hb.CurrChannel(0) = New ChannelSet With {.Title = "T1"}
        Dim fx As New Tech
        fx.Items.Add(New TechItem(TechStyle.升温斜率) With {.TempFrom = 100, .TempTo = 116, .TimeLen = 5})
        Dim g As New myMultiColHeaderDgv.MultiColHeaderDgv
        Dim pn As New Panel
        pn.Controls.Add(g)
        frmmodule.FillDGV1(hb, g, fx)
        ' The result is 3 because the clipped last step is divided by its own 2 s (6 ℃ / 2 s).
        ' Dividing by the 5 s TimeLen would give 1.2.
        Assert.Equal("3", CStr(g.Rows(0).Cells(1).Value))
    End Sub

    <Fact>
    Public Sub ThreePartTimesReadTheHourOnTheClock()
        ' 13:05:00 must give 47100 and 12:00:00 must give 43200 rather than 0, so the hour is read
        ' on a 24-hour clock.
        Assert.Equal(13 * 3600 + 5 * 60, frmmodule.Time2Secend("13:05:00"))
        Assert.Equal(12 * 3600, frmmodule.Time2Secend("12:00:00"))
    End Sub
End Class
