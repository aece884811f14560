Imports Model
Imports Model.pub
Imports Canvas
Imports MyData
Imports XMLDB
Imports MyDataTests.CanvasJobsTests

' The chart's right-click jobs, run as the program joins them: the main window's menu handlers,
' the canvas's mouse handlers with synthetic mouse events, and the dialogs they open answered as a
' user would.
Public Class ChartJobsTests
    ' Sub main's start with a CSV open: four channels 1 s apart, channel c at sample i reads
    ' min(30 + 2 i, 150) - 10 c, so each climbs 2 ℃/s up to sample 60, then stays flat.
    Private Shared Function Start() As frmCanvas
        Dim f = FileReportJobsTests.StartMain()
        Dim fn = Path.Combine(MyDataBase.DATAPATH, "p.csv")
        File.WriteAllText(fn, String.Concat(Enumerable.Range(0, 101).Select(Function(i) $"2024-03-01,10:{i \ 60:00}:{i Mod 60:00}" &
            String.Concat(Enumerable.Range(0, 4).Select(Function(c) "," & (Math.Min(30 + 2 * i, 150) - 10 * c))) & vbCrLf)))
        f.OpenCSVFile(fn)
        Return f
    End Function

    ' A menu item clicked: a cms1 item raises cms1.ItemClicked, then its Click; a submenu item's
    ' PerformClick raises its owner's DropDownItemClicked, then its Click, as a mouse click does.
    Private Shared Sub Pick(f As frmCanvas, item As String)
        Dim it = Friendly(Of ToolStripItem)(f, item)
        If it.OwnerItem Is Nothing Then Run(f, "cms1_ItemClicked", it.Owner, New ToolStripItemClickedEventArgs(it))
        it.PerformClick()
    End Sub

    ' The pixel of sample i at temperature y.
    Private Shared Function Px(hb As MyCanvas, i As Single, y As Single) As Point
        Return New Point(CInt(hb.DrawRect.Left + (i - hb.CRect.X) * hb.Xbei), CInt(hb.DrawRect.Bottom - (y - hb.CRect.Y) * hb.Ybei))
    End Function

    ' A gesture on the chart: down at the first point, moving through the rest, up at the last.
    Private Shared Sub Drag(hb As MyCanvas, b As MouseButtons, ParamArray pts() As Point)
        Run(hb, "PictureBox1_MouseDown", Nothing, New MouseEventArgs(b, 1, pts(0).X, pts(0).Y, 0))
        For Each p In pts.Skip(1)
            Run(hb, "PictureBox1_MouseMove", Nothing, New MouseEventArgs(b, 0, p.X, p.Y, 0))
        Next
        Run(hb, "PictureBox1_MouseUp", Nothing, New MouseEventArgs(b, 1, pts.Last.X, pts.Last.Y, 0))
    End Sub
    Private Shared Sub Hover(hb As MyCanvas, p As Point)
        Run(hb, "PictureBox1_MouseMove", Nothing, New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0))
    End Sub

    ' Answers the next modal dialog (a form or a message box) with answer, once it shows and,
    ' where given, once ready says its Load has filled it: Mono makes a dialog visible before its
    ' Load, and a Load that calls DoEvents lets this timer tick in the middle of it.
    Private Shared Sub OnDialog(answer As Action(Of Form), Optional ready As Func(Of Form, Boolean) = Nothing)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                               If d Is Nothing OrElse (ready IsNot Nothing AndAlso Not ready(d)) Then Exit Sub
                               t.Dispose()
                               answer(d)
                           End Sub
        t.Start()
    End Sub
    Private Shared Sub Press(d As Form, button As String)
        CType(d.Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub ZoomToARectangleAndBackThenPanWithTheMiddleButton()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            Dim whole = hb.CRect
            Pick(f, "tsmZoom")
            Drag(hb, MouseButtons.Left, Px(hb, 20, 120), Px(hb, 30, 100), Px(hb, 40, 60))
            Assert.Equal(20, hb.CRect.X, 0)
            Assert.Equal(40, hb.CRect.Right, 0)
            Drag(hb, MouseButtons.Left, Px(hb, 30, 80), Px(hb, 25, 100))
            Assert.Equal(whole, hb.CRect)
            Dim from = Px(hb, 50, 100)
            Drag(hb, MouseButtons.Middle, from, New Point(CInt(from.X - 10 * hb.Xbei), from.Y))
            Assert.Equal(10, hb.CRect.X, 0)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CutAnsweredNoLeavesTheCurvesWholeAndYesCuts()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            f.OnHotKey(Keys.F2)
            Dim before = hb.MouseOperate
            Dim at = Px(hb, 20, 100)
            OnDialog(Sub(d) d.DialogResult = DialogResult.No)
            Pick(f, "tsmDelLeft")
            Assert.Equal(before, hb.MouseOperate)
            Drag(hb, MouseButtons.Left, at, at)
            Assert.Equal(101, hb.Lines(0).Line.Length)
            OnDialog(Sub(d) d.DialogResult = DialogResult.Yes)
            Pick(f, "tsmDelLeft")
            Drag(hb, MouseButtons.Left, at, at)
            Assert.Equal(70, hb.Lines(0).Line(0).Y)
            ' Pressed past the last sample, the right cut keeps every sample; pressed left of the
            ' plot, so does the left cut.
            For Each cut In {("tsmDelRight", hb.DrawRect.Right), ("tsmDelLeft", hb.DrawRect.Left - 20)}
                OnDialog(Sub(d) d.DialogResult = DialogResult.Yes)
                Pick(f, cut.Item1)
                Drag(hb, MouseButtons.Left, New Point(cut.Item2, at.Y), New Point(cut.Item2, at.Y))
                Assert.Equal(81, hb.Lines(0).Line.Length)
            Next
            ' Closing, the save answered Yes, where the CSV can't be written: the error is shown
            ' and the window stays open.
            File.Delete(hb.CurrFileInfo.FullFileName)
            Directory.CreateDirectory(hb.CurrFileInfo.FullFileName)
            Dim seen As New List(Of Form)
            PrintJobsTests.Answering(Sub() f.Close(), Sub(d)
                                                          If seen.Contains(d) Then Return
                                                          seen.Add(d)
                                                          If seen.Count = 1 Then d.DialogResult = DialogResult.Yes Else d.Close()
                                                      End Sub)
            Assert.Equal(2, seen.Count)
            Assert.True(f.Visible)
            hb.CurrFileInfo.LineChanged = False
            f.Close()
        End Using
    End Sub
    <Fact>
    Public Sub RateBetweenTwoTemperaturesListsEachCurve()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            Dim rows As DataGridViewRow() = Nothing
            OnDialog(Sub(d)
                         rows = CType(d.Controls.Find("DataGridView1", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).ToArray
                         d.Close()
                     End Sub)
            Pick(f, "tsmShenWeiSpeed_Wen")
            ' From 61 to 101 ℃: each curve takes 20 s, from its sample at 62 to its sample at 102.
            Drag(hb, MouseButtons.Left, Px(hb, 10, 61), Px(hb, 40, 101))
            Assert.Equal({"20.0", "20.0", "20.0", "20.0"}, rows.Select(Function(r) CStr(r.Cells(0).Value)))
            Assert.All(rows, Sub(r) Assert.InRange(CDbl(r.Cells(1).Value), 1.95, 2.05))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LabelsAreAddedAndDeleted()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            For Each item In {"tsmWenDuLable", "tsmTimeLabel", "tsmXieLuLabel", "tsmTextLabel"}
                If item = "tsmTextLabel" Then OnDialog(Sub(d)
                                                           d.Controls.Find("txtInput", True)(0).Text = "peak"
                                                           Press(d, "OK_Button")
                                                       End Sub)
                Pick(f, item)
                ' From sample 10 at 50 ℃ to sample 30 at 90 ℃ on channel 1's curve.
                Drag(hb, MouseButtons.Left, Px(hb, 10, 50), Px(hb, 20, 70), Px(hb, 30, 90))
            Next
            Dim l = hb.LstLabels
            Assert.EndsWith("℃ 10s", l(0).StringValue)
            Assert.InRange(Val(l(0).StringValue), 49.5, 50.5)
            Assert.Equal("20s", l(1).StringValue)
            Assert.InRange(Val(l(2).StringValue), 1.95, 2.05)
            Assert.Equal("peak", l(3).Info)
            Pick(f, "tsmDelPreLabel")
            Assert.Equal(3, l.Count)
            Pick(f, "tsmDelAllLabel")
            Assert.Empty(l)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TwoPointRangeIsAddedAndEditedInItsDialog()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            Pick(f, "tsmAddTwoPoint")
            Drag(hb, MouseButtons.Left, Px(hb, 10, 100), Px(hb, 20, 100), Px(hb, 30, 100))
            Dim tp = hb.LstTwoPoint.Single
            Assert.Equal({10, 30}, {tp.StartX, tp.EndX})
            Assert.Equal(4, Friendly(Of DataGridView)(f, "dgvTwoPoint").Rows.Count)
            ' The boxes edit the selected row; Load selects it only after a DoEvents.
            OnDialog(Sub(d)
                         d.Controls.Find("txtEnd", True)(0).Text = "40"
                         Press(d, "btnSave")
                     End Sub, Function(d) CType(d.Controls.Find("lv", True)(0), DataGridView).SelectedRows.Count > 0)
            Pick(f, "tsmManageTwoPoint")
            Assert.Equal(40, hb.LstTwoPoint.Single.EndX)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GuideLinesAreAddedWhereClicked()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            Pick(f, "tsmAddHLine")
            Drag(hb, MouseButtons.Left, Px(hb, 50, 120), Px(hb, 50, 120))
            Pick(f, "tsmAddVLine")
            Drag(hb, MouseButtons.Left, Px(hb, 40, 120), Px(hb, 40, 120))
            Dim h = hb.LstAssistLine(0), v = hb.LstAssistLine(1)
            Assert.Equal({14, 15, 120}, {CInt(h.Tp), CInt(v.Tp), CInt(h.PT(0).Y)})
            Assert.InRange(v.PT(0).X, 39.9, 40.1)
            Assert.True(hb.DisplayHorizontalLine And hb.DisplayVerticalLine)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ZoneOverlayIsDraggedAndPlacedByAStartTemperature()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            ' An oven with zones made current, as frmOven's button does.
            hb.CurrOven = New Oven With {.Name = "Z", .Speed = 60, .Zone = New List(Of ZoneInfo) From {New ZoneInfo(30, 100), New ZoneInfo(30, 150)}}
            Pick(f, "tsmMoveZoneline")
            Dim t0 = hb.CurrOven.InTime
            Dim from = Px(hb, 50, 100)
            Drag(hb, MouseButtons.Left, from, New Point(CInt(from.X + 10 * hb.Xbei), from.Y))
            Assert.Equal(t0 + 10, hb.CurrOven.InTime)
            OnDialog(Sub(d)
                         d.Controls.Find("txtInput", True)(0).Text = "100"
                         Press(d, "OK_Button")
                     End Sub)
            Pick(f, "tsmMoveZoneToTemp")
            ' Channel 1 is the first to reach 100 ℃, at sample 35.
            Assert.Equal(35, hb.CurrOven.InTime)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CrossHairShowsTheValuesUnderTheMouse()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            Pick(f, "tsmVecLine")
            Hover(hb, Px(hb, 10, 100))
            Assert.Equal({"■ 50℃", "■ 40℃", "■ 30℃", "■ 20℃", "▲ 30℃"}, hb.GetInfos(hb.LocInfo).Select(Function(g) g.str))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CurveEditMovesAndStraightensPointsShiftsAllAndEnds()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            Dim editMenu = Friendly(Of ToolStripItem)(f, "tsmEditLine"), title = f.Text
            Run(f, "ProcessCmdKey", New Message, Keys.F2)
            Assert.True(editMenu.Available)
            Pick(f, "tsmEdit")
            ' Channel 2's sample 10 (40 ℃) dragged up by 10 ℃.
            Dim p = Px(hb, 10, 40)
            Hover(hb, p)
            Drag(hb, MouseButtons.Left, p, New Point(p.X, CInt(p.Y - 10 * hb.Ybei)))
            Assert.InRange(hb.Lines(1).Line(10).Y, 49.5, 50.5)
            ' Box-selected and straightened with the Delete key: back on the line.
            Drag(hb, MouseButtons.Left, Px(hb, 9.5, 60), Px(hb, 10, 50), Px(hb, 10.5, 45))
            Run(f, "ProcessCmdKey", New Message, Keys.Delete)
            Assert.Equal(40, hb.Lines(1).Line(10).Y)
            OnDialog(Sub(d)
                         CType(d.Controls.Find("NumericUpDown1", True)(0), NumericUpDown).Value = 5
                         Press(d, "OK_Button")
                     End Sub)
            Friendly(Of ToolStripItem)(f, "tsmTiaoZhen").PerformClick()
            Assert.Equal({55.0F, 45, 35, 25}, hb.Lines.Select(Function(l) l.Line(10).Y))
            Friendly(Of ToolStripItem)(f, "tsmExitEditMode").PerformClick()
            Assert.Equal({CInt(CanvasModule.OpareteModule.正常), CInt(MO.DragRect)}, {CInt(hb.OM), CInt(hb.MouseOperate)})
            Assert.Equal(title, f.Text)
            Run(f, "ProcessCmdKey", New Message, Keys.F2)
            Assert.False(editMenu.Available)
            hb.CurrFileInfo.LineChanged = False
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TestStartTimeRewritesTheCsv()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            OnDialog(Sub(d)
                         CType(d.Controls.Find("dtp1", True)(0), DateTimePicker).Value = New Date(2025, 1, 2)
                         CType(d.Controls.Find("dtp2", True)(0), DateTimePicker).Value = New Date(2025, 1, 2, 8, 30, 0)
                         Press(d, "OK_Button")
                     End Sub)
            Pick(f, "tsmEditTestTime")
            Assert.Equal("2025-01-02,08:30:00,30,20,10,0", File.ReadLines(hb.CurrFileInfo.FullFileName).First)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LegendBoxHidesACurveAndItsLabelMakesItBold()
        Using f = Start()
            Dim hb = FileReportJobsTests.HB(f)
            hb.pnChannel.Controls.OfType(Of CheckBox).First(Function(c) CInt(c.Tag) = 1).Checked = False
            Assert.False(hb.Lines(1).Display)
            Assert.False(Friendly(Of PictureBox)(f, "picLogo").Controls("box2").Enabled)
            ' Time, three shown channels, spread.
            Assert.Equal(5, Friendly(Of DataGridView)(f, "dgvData").ColumnCount)
            Run(hb, "lbl_Click", hb.pnChannel.Controls.OfType(Of Label).First, EventArgs.Empty)
            Assert.Equal(2.5, hb.Lines(0).PenWidth)
            f.Close()
        End Using
    End Sub
End Class
