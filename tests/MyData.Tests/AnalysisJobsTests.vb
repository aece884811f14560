Imports Model
Imports Canvas
Imports MyData
Imports XMLDB
Imports Jobs = MyDataTests.FileReportJobsTests

' Jobs of the analysis, info, oven, two-point and data tabs on saved reflow profiles, run through
' the main window's own code.
Public Class AnalysisJobsTests
    ' Rise from y to 150 °C at 1.56 °C/s, soak to 185 °C at 0.39 °C/s, 1.5 °C/s to the peak, cooling at
    ' -2.5 °C/s to 60 °C; one sample every dt seconds.
    Private Shared Function Reflow(dt As Single, peak As Single, y As Single) As Single()
        ' Drives the main window through FileReportJobsTests' StartMain, Friendly and HB. Each
        ' test opens generated .dat or CSV profiles and reads the grids of the analysis, info,
        ' oven, two-point and data tabs. Reflow builds a temperature curve segment by segment, Dat
        ' writes two such curves as an XML .dat in the shared Dir, and Recipe gives a Tech whose
        ' items fill the analysis columns. Each window test starts the window, opens a file,
        ' checks cells and closes the window.
        Dim ys As New List(Of Single)
        For Each r In {(1.56F, 150.0F), (0.39F, 185.0F), (1.5F, peak), (-2.5F, 60.0F)}
            ' Each segment adds samples while y is still short of its target, stepping by slope ×
            ' dt. With y 25 and dt 1, the first segment adds 25 + 1.56 k for k from 0 to 80
            ' (149.8), which is 81 samples, because 151.36 would pass 150.
            Do While If(r.Item1 > 0, y < r.Item2, y > r.Item2)
                ys.Add(y) : y += r.Item1 * dt
            Loop
            ' Snapping to the target starts the next segment exactly at 150, 185 or the peak. The
            ' cooling segment then adds the peak itself as its first sample, so each curve's
            ' maximum is exactly its peak.
            y = r.Item2
        Next
        Return ys.ToArray
    End Function

    ' A downloaded profile as the logger gives it (tenths of °C, big-endian), two channels.
    Private Shared Function Dat(dt As Single, Optional tech As Tech = Nothing, Optional oven As Oven = Nothing) As String
        ' The two curves start at 25 and 27 and peak at 245 and 250, so their lengths differ; both
        ' are cut to the shorter length n.
        Dim c = {Reflow(dt, 245, 25), Reflow(dt, 250, 27)}, n = c.Min(Function(l) l.Length), b As New ByteArray
        ' Samples go channel by channel as big-endian Int16 tenths of a degree.
        For Each l In c : For i = 0 To n - 1 : b.WriteShort(CShort(l(i) * 10)) : Next : Next
        Dim d As New DataFile With {.CurrTech = tech, .CurrOven = oven, .Data = New Model.FileInfo With {
            .Temp = b.ToArray, .Length = n, .ChannelNum = 2, .Inteval = CDec(dt), .StartTm = New Date(2024, 5, 6, 9, 0, 0)}}
        Dim fn = Path.Combine(Jobs.Dir, "reflow" & Guid.NewGuid().ToString("N") & ".dat")
        File.WriteAllText(fn, XmlDataBase.XmlSerializer(d))
        Return fn
    End Function

    ' Soak time 150 -> 185 °C (60-120 s), heating slope there, cooling slope 220 -> 100 °C, peak.
    Private Shared Function Recipe() As Tech
        Dim t As New Tech With {.Name = "R1"}
        t.Items.Add(New TechItem(TechStyle.升温段) With {.TempFrom = 150, .TempTo = 185, .TimeFrom = 60, .TimeTo = 120, .EnableSlope = False})
        t.Items.Add(New TechItem(TechStyle.升温斜率) With {.TempFrom = 150, .TempTo = 185, .SlopeFrom = 0.3D, .SlopeTo = 0.5D})
        ' The profile cools at -2.5 °C/s, inside this -3 to -2 range.
        t.Items.Add(New TechItem(TechStyle.降温段) With {.TempFrom = 220, .TempTo = 100, .SlopeFrom = -3, .SlopeTo = -2})
        t.Items.Add(New TechItem(TechStyle.峰值温度) With {.TempFrom = 235, .TempTo = 245})
        Return t
    End Function

    Private Shared Function Cells(g As DataGridView, r As Integer) As String()
        Return Enumerable.Range(0, g.ColumnCount).Select(Function(c) CStr(g.Rows(r).Cells(c).Value)).ToArray
    End Function

    <Fact>
    Public Sub FreshDataFolderOpensADatWithoutOvenOrRecipe()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(0.5))
            ' A file with neither oven nor recipe still leaves the canvas with a CurrOven and a
            ' CurrTech, and the analysis grid has one row per channel.
            Assert.NotNull(Jobs.HB(f).CurrOven)
            Assert.NotNull(Jobs.HB(f).CurrTech)
            Assert.Equal(2, Jobs.Friendly(Of DataGridView)(f, "dgvFenxi").Rows.Count)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ZoneLinesWithTheFreshOvenKeepLaterOpens()
        Using f = Jobs.StartMain()
            f.OpenCSVFile(Jobs.Csv(3))
            Jobs.Friendly(Of CheckBox)(f, "cbxWQline").Checked = True
            f.OpenCSVFile(Jobs.Csv(4))
            Assert.Equal(4, Jobs.Friendly(Of DataGridView)(f, "dgvFenxi").Rows.Count)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SlopeItemsMeasureHeatingAndCooling()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(1, Recipe()))
            Dim g = Jobs.Friendly(Of DataGridView)(f, "dgvFenxi")
            ' Row 0 is CH1. Columns 2 and 3 hold its heating slope over 150-185 °C, where the 0.39
            ' °C/s soak shows as 0.4, and its cooling slope.
            Assert.Equal({"0.4", "-2.5"}, Cells(g, 0).Skip(2).Take(2))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SlopeAtHalfSecondSamplesCountsSeconds()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(0.5, Recipe()))
            ' At 0.5 s per sample each step falls 1.25 °C, which is still -2.5 per second.
            Assert.Equal("-2.5", Cells(Jobs.Friendly(Of DataGridView)(f, "dgvFenxi"), 1)(3))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CompareGivesEachLineItsOwnPeakAndColour()
        Directory.CreateDirectory(Jobs.Dir)
        Dim hb As New MyCanvas
        ' Each slot's red part equals its index, so a line's colour shows which slot it took.
        For i = 0 To hb.CurrChannel.Length - 1 : hb.CurrChannel(i) = New ChannelSet With {.color = Color.FromArgb(255, i, 0, 0)} : Next
        Dim d = XmlDataBase.XmlDeserialize(Of DataFile)(File.ReadAllText(Dat(1)))
        Assert.True(hb.LoadDuiBiFile(New ArrayList From {Jobs.Csv(2), d}, New List(Of Integer) From {0, 1}))
        ' The .dat lines peak at exactly 245 and 250, the Reflow peaks.
        Assert.Equal({202D, 201D, 245D, 250D}, hb.Lines.Select(Function(l) l.MaxTemp))
        Assert.Equal({0, 1, 2, 3}, hb.Lines.Select(Function(l) CInt(l.Color.R)))
        ' In the main window, past the CSV's 60 samples the data tab leaves its column empty and
        ' the spread stays in the last column.
        Using f = Jobs.StartMain()
            Dim m = Jobs.Friendly(Of ToolStripMenuItem)(f, "tsmDuiBi")
            m.Checked = True
            CanvasJobsTests.Run(f, "tsmDuiBi_Click", m, EventArgs.Empty)
            For Each fn In {Jobs.Csv(2), Dat(1)}
                Jobs.Friendly(Of ListView)(f, "lbxFileList").Items.Add(New ListViewItem With {.Tag = fn})
            Next
            CanvasJobsTests.Run(f, "LoadDuibiChannel")
            Jobs.Friendly(Of ListBox)(f, "TDlist").SetSelected(0, True)
            Dim row = Cells(Jobs.Friendly(Of DataGridView)(f, "dgvData"), 61)
            Assert.Equal({Nothing, CStr(Jobs.HB(f).Lines(1).Line(61).Y), "0.0"}, row.Skip(1))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InfoTabRowsAreTallEnoughForTheirText()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(0.5))
            Dim g = Jobs.Friendly(Of DataGridView)(f, "dgvInfo")
            Assert.Equal("0.5", CStr(g.Rows(2).Cells(1).Value))
            For Each r As DataGridViewRow In g.Rows
                Assert.True(r.Height >= r.GetPreferredHeight(r.Index, DataGridViewAutoSizeRowMode.AllCells, True), CStr(r.Cells(0).Value))
            Next
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OpenDatBringsBackCurvesOvenAndRecipe()
        Dim ov As New Oven With {.Name = "L1", .Speed = 70, .Zone = New List(Of ZoneInfo) From {New ZoneInfo("Z1", 50, 150, 0), New ZoneInfo("Z2", 60, 200, 0)}}
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(1, Recipe(), ov))
            Assert.Equal(2, Jobs.HB(f).Lines.Count)
            Assert.Equal({"L1", "R1"}, {Jobs.HB(f).CurrOven.Name, Jobs.HB(f).CurrTech.Name})
            ' Row 1 is CH2. Its soak time is 1.5 min because the 150-185 °C segment takes 90
            ' one-second samples at 0.39 °C/s (the 90th is 150 + 0.39 × 89 = 184.7). The row then
            ' gives the heating slope, the cooling slope and the 250 peak.
            Assert.Equal({"CH2", "1.5", "0.4", "-2.5", "250"}, Cells(Jobs.Friendly(Of DataGridView)(f, "dgvFenxi"), 1))
            Dim o = Jobs.Friendly(Of DataGridView)(f, "dgvDevice")
            ' Column 1 of the oven grid is zone Z1: name, length 50 and temperature 150, with the
            ' line speed 70 in row 5; column 2 is Z2.
            Assert.Equal({"Z1", "50", "150", "2", "70"}, {o(1, 0), o(1, 1), o(1, 2), o(1, 4), o(1, 5)}.Select(Function(c) CStr(c.Value)))
            Assert.Equal("200", CStr(o(2, 2).Value))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TwoPointRangeDraggedOnTheChartFillsItsTab()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(1))
            CanvasJobsTests.Run(f, "cms1_ItemClicked", Nothing, New ToolStripItemClickedEventArgs(Jobs.Friendly(Of ToolStripItem)(f, "tsmAddTwoPoint")))
            Dim hb = Jobs.HB(f)
            For Each x In {(100, "PictureBox1_MouseDown"), (190, "PictureBox1_MouseUp")}
                ' The mouse goes down at sample 100 and up at sample 190, each placed at
                ' DrawRect.Left + sample × Xbei.
                CanvasJobsTests.Run(hb, x.Item2, Nothing, New MouseEventArgs(MouseButtons.Left, 1, CInt(hb.DrawRect.Left + x.Item1 * hb.Xbei), hb.DrawRect.Top + 10, 0))
            Next
            ' Start, end and heating time (minutes), start and end temperature of CH1.
            Assert.Equal({"CH1", "1.7", "3.2", "1.5", "157.4", "213.5"}, Cells(Jobs.Friendly(Of DataGridView)(f, "dgvTwoPoint"), 0).Take(6))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DataTabListsTheSamplesAndExportsThemAsCsv()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(0.5))
            Dim g = Jobs.Friendly(Of DataGridView)(f, "dgvData")
            Assert.Equal(Jobs.HB(f).CurrFileInfo.PointNum, g.Rows.Count)
            ' Row 2 is 1 s in at 0.5 s per sample. CH1 is 25 + 2 × 0.78 = 26.56 and CH2 is 27 + 2
            ' × 0.78 = 28.56, stored in tenths as 26.6 and 28.6, with the 2.0 between them in the
            ' last column.
            Assert.Equal({"2024-05-06 09:00:01", "26.6", "28.6", "2.0"}, Cells(g, 2))
            ' With the data line shown, the selected row marks its own sample on the chart.
            Jobs.Friendly(Of CheckBox)(f, "cbxDisplayDataLine").Checked = True
            g.CurrentCell = g(0, 2)
            ' Selecting row 2 moves the canvas's data mark to sample 2.
            Assert.Equal(2, Jobs.HB(f).CurrDataP.CurrDataRow)
            Dim fn = Path.Combine(Jobs.Dir, "export.csv")
            Jobs.HB(f).SaveToCSV(fn, 1)
            Assert.Equal("2024-05-06,09:00:01,26.6,28.6", File.ReadAllLines(fn)(2))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TimeUnitReformatsTheAnalysisTimes()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(1, Recipe()))
            CanvasJobsTests.Run(f, "tsmTimeUnit_DropDownItemClicked", Nothing, New ToolStripItemClickedEventArgs(Jobs.Friendly(Of ToolStripItem)(f, "tsmSecond")))
            ' The 90-sample soak time shows as 90 when seconds are the unit.
            Assert.Equal("90", CStr(Jobs.Friendly(Of DataGridView)(f, "dgvFenxi")(1, 0).Value))
            Assert.Equal(TimeUnit.Second, MyDataBase.SelectAll(Of Config)()(0).CurrTimeUnit)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PwiColumnsAndWarningColourFollowTheLimits()
        Using f = Jobs.StartMain()
            f.OpenDataFile(Dat(1, Recipe()))
            Jobs.Friendly(Of ToolStripMenuItem)(f, "tsmPWI").PerformClick()
            Dim yj = Jobs.Friendly(Of CheckBox)(f, "cbxYuJing")
            yj.Focus()
            yj.Checked = True
            Dim g = Jobs.Friendly(Of DataGridView)(f, "dgvFenxi")
            ' Peak 245 and 250 °C against 235-245 °C: 100 % (green) and 200 % (red, yellow cell).
            Assert.Equal({"245", "100%", "250", "200%"}, {g(7, 0), g(8, 0), g(7, 1), g(8, 1)}.Select(Function(c) CStr(c.Value)))
            Assert.Equal({Color.Green, Color.Red}, {g(8, 0).Style.ForeColor, g(8, 1).Style.ForeColor})
            Assert.Equal({Color.Empty, Color.Yellow}, {g(7, 0).Style.BackColor, g(7, 1).Style.BackColor})
            f.Close()
        End Using
    End Sub
End Class
