Imports System.Reflection
Imports Model
Imports MyData
Imports XMLDB
Imports MyDataTests.CanvasJobsTests

' Jobs of printing, the exports, the report settings and the Help menu, run through the forms' own code.
Public Class PrintJobsTests
    Private Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "PrintJobs" & Guid.NewGuid().ToString("N"))).FullName

    ' Runs act while a timer answers every modal dialog it opens (message boxes are closed).
    Friend Shared Sub Answering(act As Action, Optional answer As Action(Of Form) = Nothing)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                                       If answer Is Nothing Then d.Close() Else answer(d)
                                   Next
                               End Sub
            t.Start()
            act()
            t.Stop()
        End Using
    End Sub

    Private Shared Function Report(f As frmCanvas) As Bitmap
        Dim p As New printer(f)
        p.init()
        Dim fn = Path.Combine(Dir, Guid.NewGuid().ToString("N") & ".png")
        p.PrintTobmp(fn)
        Return New Bitmap(New MemoryStream(File.ReadAllBytes(fn)))
    End Function

    Private Shared Function Pr(f As frmCanvas) As printer
        Return CType(GetType(frmCanvas).GetField("pr", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), printer)
    End Function

    ' Stores recipe R1, whose peak-temperature step gives the analysis grid a column to print.
    Private Shared Sub StoreRecipe()
        Dim t As New Tech With {.Name = "R1"}
        t.Items.Add(New TechItem(TechStyle.峰值温度) With {.TempFrom = 235, .TempTo = 245})
        MyDataBase.Insert(Of Tech)(t)
    End Sub

    ' Prints f's report through its PrintPage handler, 9 pages at most, each page drawn on the one
    ' Graphics, as Mono's printer hands it out (Print itself needs a printer); gives each page's scale.
    Private Shared Function PrintedScales(f As frmCanvas) As List(Of Single)
        Using b As New Bitmap(1024, 724), g = Graphics.FromImage(b)
            Dim doc = Friendly(Of Printing.PrintDocument)(f, "PDocument"), scales As New List(Of Single), e As Printing.PrintPageEventArgs
            doc.PrintController = New Printing.StandardPrintController
            Pr(f).init()
            Do
                e = New Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 924, 624), New Rectangle(0, 0, 1024, 724), Nothing)
                Run(f, "PDocument_PrintPage", doc, e)
                scales.Add(g.Transform.Elements(0))
            Loop While e.HasMorePages AndAlso scales.Count < 9
            Return scales
        End Using
    End Function

    Private Shared Function Dark(b As Bitmap, x As Integer, y As Integer) As Boolean
        Return b.GetPixel(x, y).GetBrightness() < 0.5
    End Function

    <Fact>
    Public Sub PrintAfterPreviewGoesToThePrinter()
        Using f = FileReportJobsTests.StartMain()
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            Dim doc = Friendly(Of Printing.PrintDocument)(f, "PDocument")
            Using p As New pdilog(Pr(f))
                Friendly(Of PrintPreviewControl)(p, "PPC1").Document = doc
                Answering(Sub()
                              p.Show()
                              For i = 1 To 5 : Application.DoEvents() : Next
                          End Sub)
                Assert.True(doc.PrintController.IsPreview)
                ' The preview's Print button, its print dialog cancelled: nothing is printed.
                Answering(Sub() Friendly(Of ToolStripButton)(p, "ToolStripButton1").PerformClick())
                Assert.True(doc.PrintController.IsPreview)
            End Using
            Using p As New pdilog(Pr(f))
                Friendly(Of PrintPreviewControl)(p, "PPC1").Document = doc
                Answering(Sub() p.Show())
                ' Its print dialog answered OK: the page goes to the printer.
                Answering(Sub() Friendly(Of ToolStripButton)(p, "ToolStripButton1").PerformClick(), Sub(d) d.AcceptButton.PerformClick())
                Assert.False(doc.PrintController.IsPreview)
            End Using
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PrintFromTheFileMenuLeavesTheChartAtItsOwnSize()
        Using f = FileReportJobsTests.StartMain()
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            ' The print dialog answered OK: the report goes to the installed printer (.ci/run adds a PDF printer).
            Answering(Sub() Friendly(Of ToolStripMenuItem)(f, "tsmPrint").PerformClick(), Sub(d) d.AcceptButton.PerformClick())
            Assert.True(Pr(f).imgPrinted)
            Dim hb = FileReportJobsTests.HB(f)
            Assert.Equal(hb.CVS.Size, hb.DisplayImg.Size)
            Assert.Equal(New Rectangle(50, 20, hb.CVS.Width - 60, hb.CVS.Height - 70), hb.DrawRect)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WheelOverThePreviewPageZooms()
        Using f = FileReportJobsTests.StartMain()
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            Using p As New pdilog(Pr(f))
                Dim ppc = Friendly(Of PrintPreviewControl)(p, "PPC1")
                ppc.Document = Friendly(Of Printing.PrintDocument)(f, "PDocument")
                Dim openedFocused, focused As Boolean, zoom As Double
                ' Mono sends the wheel to the focused control. The page is focused once drawn (Mono's status dialog for
                ' the drawing leaves nothing focused), and again when the pointer comes onto it after the focus moved.
                Answering(Sub() p.ShowDialog(), Sub(d)
                                                    For i = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(10) : Next
                                                    openedFocused = ppc.Focused
                                                    Dim other As New TextBox : d.Controls.Add(other) : other.Focus()
                                                    Run(ppc, "OnMouseEnter", EventArgs.Empty)
                                                    focused = ppc.Focused : zoom = ppc.Zoom
                                                    Run(ppc, "WndProc", Message.Create(ppc.Handle, &H20A, New IntPtr(120 << 16), New IntPtr(&H500050)))
                                                    d.Close()
                                                End Sub)
                Assert.True(openedFocused)
                Assert.True(focused)
                Assert.Equal(zoom + 0.1, ppc.Zoom, 6)
            End Using
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PressDragAndReleaseOnThePreviewPageLeaveItInUse()
        Using f = FileReportJobsTests.StartMain()
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            Using p As New pdilog(Pr(f))
                Dim ppc = Friendly(Of PrintPreviewControl)(p, "PPC1")
                ppc.Document = Friendly(Of Printing.PrintDocument)(f, "PDocument")
                p.Show()
                ' Left button down at (80, 80), moved and released at (64, 70), as the window system sends them.
                For Each m In {(&H201, &H500050), (&H200, &H460040), (&H202, &H460040)}
                    Run(ppc, "WndProc", Message.Create(ppc.Handle, m.Item1, New IntPtr(1), New IntPtr(m.Item2)))
                Next
                Assert.False(ppc.Capture)
                Friendly(Of ToolStripButton)(p, "tsbcancel").PerformClick()
                Assert.False(p.Visible)
            End Using
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LaterPrintedPagesHaveTheFirstPagesScale()
        Using f = FileReportJobsTests.StartMain()
            StoreRecipe()
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            ' The analysis block fills the band below the chart, so the two-point block goes to page 2.
            frmmodule.cfg.RptTwoPoint = True
            Dim scales = PrintedScales(f)
            Assert.Equal(2, scales.Count)
            Assert.Equal(scales(0), scales(1))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TwoPointTableTooTallForTheBandIsPrintedOnTheNextPage()
        For Each channels In {12, 24}
            Using f = FileReportJobsTests.StartMain()
                StoreRecipe()
                f.OpenCSVFile(FileReportJobsTests.Csv(channels))
                Dim hb = FileReportJobsTests.HB(f)
                hb.LstTwoPoint.Add(New TwoPointInfo With {.StartX = 10, .EndX = 40})
                frmmodule.FillTwoPoint(hb, Friendly(Of myMultiColHeaderDgv.MultiColHeaderDgv)(f, "dgvTwoPoint"), hb.LstTwoPoint)
                frmmodule.cfg.RptGeneral = False : frmmodule.cfg.RptTwoPoint = True
                ' 12 rows fit a 624 px page but not the band below the chart; 24 rows (665 px) fit no page.
                Assert.Equal(2, PrintedScales(f).Count)
                ' The analysis block ends where its frame does: its rows, title and header below where it started.
                Dim p As New printer(f)
                p.init() : p.CurrY = 300
                p.PrintGrid()
                Assert.Equal(300 + (p.analyRow_E + 1) * p.CellH + 75, p.CurrY)
                f.Close()
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ReportHoldsTheBlocksTheSwitchesChoose()
        Using f = FileReportJobsTests.StartMain()
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            frmmodule.cfg.RptOven = True
            Dim withOven = Report(f)
            Dim chartWithOven = FileReportJobsTests.HB(f).DrawRect.Height
            frmmodule.cfg.RptOven = False : frmmodule.cfg.RptGeneral = False
            Dim bare = Report(f)
            ' The chart gives up 85 px for the oven table, whose left border stands below it
            ' (2 rows of the analysis grid: the band below the chart starts at y 652).
            Assert.Equal(FileReportJobsTests.HB(f).DrawRect.Height - 85, chartWithOven)
            Assert.True(Enumerable.Range(588, 52).All(Function(y) Dark(withOven, 62, y)))
            Assert.False(Enumerable.Range(588, 52).All(Function(y) Dark(bare, 62, y)))
            ' The analysis block's frame and title fill the band below the chart; without it the band stays empty.
            Assert.True(Enumerable.Range(653, 120).Any(Function(y) Dark(withOven, 600, y)))
            Assert.False(Enumerable.Range(653, 120).Any(Function(y) Dark(bare, 600, y)))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PdfAndWordExportsHoldTheReportPicture()
        Using f = FileReportJobsTests.StartMain()
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            Dim pdf = Path.Combine(Dir, "r.pdf"), doc = Path.Combine(Dir, "r.doc")
            Answering(Sub() OutPutHelper.SaveToPdf(pdf, f))
            Answering(Sub() OutPutHelper.SavetoDoc(doc, f))
            Assert.Contains("/Subtype/Image", File.ReadAllText(pdf, Text.Encoding.ASCII))
            Assert.Contains("{\pict\pngblip", File.ReadAllText(doc))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReportTitleAndLogoStandInTheReport()
        Dim img = Path.Combine(Path.GetDirectoryName(GetType(frmCanvas).Assembly.Location), "img")
        Directory.CreateDirectory(img)
        Using b As New Bitmap(20, 10)
            Using g = Graphics.FromImage(b) : g.Clear(Color.Magenta) : End Using
            b.Save(Path.Combine(img, "logoM.png"), Imaging.ImageFormat.Png)
        End Using
        Using f = FileReportJobsTests.StartMain("logoM.png")
            f.OpenCSVFile(FileReportJobsTests.Csv(2))
            Dim before = Report(f)
            Answering(Sub() Friendly(Of ToolStripMenuItem)(f, "报表名称ToolStripMenuItem").PerformClick(),
                      Sub(d)
                          Friendly(Of TextBox)(d, "TextBox1").Text = "ACME Reflow Ltd"
                          Friendly(Of Button)(d, "OK_Button").PerformClick()
                      End Sub)
            Assert.Equal("ACME Reflow Ltd", MyDataBase.SelectAll(Of Config)()(0).Title)
            Dim after = Report(f)
            ' The company cell is the third quarter of the 25 px header line.
            Assert.True(Enumerable.Range(585, 260).Any(Function(x) Enumerable.Range(52, 22).Any(Function(y) before.GetPixel(x, y) <> after.GetPixel(x, y))))
            ' The logo box is in the details column, the right quarter.
            Assert.True(Enumerable.Range(852, 265).Any(Function(x) Enumerable.Range(75, 550).Any(Function(y) after.GetPixel(x, y).ToArgb = Color.Magenta.ToArgb)))
            ' Channel 1's numbered box stands on the logo, also while a modal dialog (under Mono the preview) disables the window.
            ' Placed on the middle of the 20 x 10 logo (picLogo shows it unscaled), the box is printed there.
            Friendly(Of PictureBox)(f, "picLogo").Controls("box1").Location = New Point(10, 5)
            f.Enabled = False
            Dim boxed = Report(f), box = FileReportJobsTests.HB(f).CurrChannel(0).color.ToArgb
            f.Enabled = True
            Dim logo = (From x In Enumerable.Range(852, 265) From y In Enumerable.Range(75, 550) Where after.GetPixel(x, y).ToArgb = Color.Magenta.ToArgb Select New Point(x, y)).ToList()
            Dim onBox = (From x In Enumerable.Range(852, 265) From y In Enumerable.Range(75, 550) Where boxed.GetPixel(x, y).ToArgb = box Select New Point(x, y)).First()
            Assert.InRange(onBox.X - (logo.Min(Function(p) p.X) + logo.Max(Function(p) p.X)) \ 2, -1, 3)
            Assert.InRange(onBox.Y - (logo.Min(Function(p) p.Y) + logo.Max(Function(p) p.Y)) \ 2, -1, 3)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TwoPointRowsArePrintedInTheirOwnChannelsColour()
        Using f = FileReportJobsTests.StartMain()
            f.OpenCSVFile(FileReportJobsTests.Csv(3))
            Dim hb = FileReportJobsTests.HB(f)
            hb.pnChannel.Controls.OfType(Of CheckBox).First(Function(c) CInt(c.Tag) = 1).Checked = False
            frmmodule.cfg.RptGeneral = False : frmmodule.cfg.RptTwoPoint = True
            ' The two-point block fills the band below the chart; its rows are CH1 and CH3.
            Dim page = Report(f), band = From x In Enumerable.Range(0, 1169) From y In Enumerable.Range(653, 170) Select page.GetPixel(x, y).ToArgb
            Assert.Contains(hb.Lines(2).Color.ToArgb, band)
            Assert.DoesNotContain(hb.Lines(1).Color.ToArgb, band)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RecipeIsCreatedEditedAndSaved()
        Using f = FileReportJobsTests.StartMain(), t As New frmTech
            t.Show()
            Application.DoEvents()
            Answering(Sub() Friendly(Of Button)(t, "btnCreate").PerformClick(),
                      Sub(d)
                          If TypeOf d IsNot frmEditName Then d.Close() : Return
                          Friendly(Of TextBox)(d, "TextBox1").Text = "Lead-free"
                          Friendly(Of Button)(d, "OK_Button").PerformClick()
                      End Sub)
            Assert.Equal("Lead-free", MyDataBase.SelectAll(Of Tech)().Single().Name)
            ' The third default step is the peak temperature; its lower limit is edited and saved.
            Friendly(Of ListView)(t, "lvtech").Items(2).Selected = True
            Application.DoEvents()
            Friendly(Of TextBox)(t, "txtTempFrom").Text = "235"
            Answering(Sub() Friendly(Of Button)(t, "OK_Button").PerformClick())
            Dim saved = MyDataBase.SelectAll(Of Tech)().Single()
            Assert.Equal(TechStyle.峰值温度, saved.Items(2).Style)
            Assert.Equal(235D, saved.Items(2).TempFrom)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SystemSettingsAreKeptInConfig()
        Using f = FileReportJobsTests.StartMain(), c As New frmConfig
            c.Show()
            Application.DoEvents()
            Friendly(Of ComboBox)(c, "cbxTimeUnit").SelectedIndex = frmmodule.TimeUnit.HHMMSS
            Friendly(Of CheckBox)(c, "chkPWI").Checked = True
            Friendly(Of CheckBox)(c, "chkYuJing").Checked = True
            Friendly(Of Button)(c, "OK_Button").PerformClick()
            Dim kept = MyDataBase.SelectAll(Of Config)()(0)
            Assert.Equal(frmmodule.TimeUnit.HHMMSS, kept.CurrTimeUnit)
            Assert.True(kept.PWI And kept.YuJing)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationRefusesAMadeUpKey()
        Dim reg = Path.Combine(Path.GetDirectoryName(GetType(RegForm).Assembly.Location), "reg.dat")
        File.WriteAllText(reg, New String("A"c, 256) & New String("B"c, 32) & "SN-12345678")
        Try
            Using r As New RegForm
                r.Show()
                Assert.False(frmmodule.Reged)
            End Using
        Finally
            File.Delete(reg)
        End Try
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheAssemblyTitle()
        Dim title = GetType(frmAbout).Assembly.GetCustomAttribute(Of AssemblyTitleAttribute)().Title
        Using a As New frmAbout
            a.Show()
            Assert.Equal(title, Friendly(Of Label)(a, "LabelProductName").Text)
        End Using
    End Sub
End Class
