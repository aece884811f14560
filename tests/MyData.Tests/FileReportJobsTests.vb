Imports System.Reflection
Imports Model
Imports Canvas
Imports MyData
Imports XMLDB

' Jobs of the File menu and the report, run through the main window's own code.
Public Class FileReportJobsTests
    Friend Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "FileJobs" & Guid.NewGuid().ToString("N"))

    Friend Shared Function Csv(channels As Integer) As String
        Dim fn = Path.Combine(Dir, channels & ".csv")
        File.WriteAllText(fn, String.Concat(Enumerable.Range(0, 60).Select(Function(i) $"2024-05-06,09:{i \ 60:00}:{i Mod 60:00}" &
            String.Concat(Enumerable.Range(0, channels).Select(Function(c) "," & (25 + 3 * i - c))) & vbCrLf)))
        Return fn
    End Function

    ' The one Helper that Sub main makes for the process. Each Helper runs a worker thread for good and,
    ' once a main window loads, a loop probing the serial ports, so a new one per start left some 80
    ' threads running to the end of the run.
    Friend Shared ReadOnly Hlp As New Helper

    ' Sub main's start on an empty DATA folder: no oven, recipe or channel rows stored.
    Friend Shared Function StartMain(Optional logo As String = Nothing) As frmCanvas
        Directory.CreateDirectory(Dir)
        MyDataBase.DATAPATH = Path.Combine(Dir, "DATA" & Guid.NewGuid().ToString("N"))
        frmmodule.ModbusHlp = Hlp
        frmmodule.cfg = New Config With {.Logo = logo, .RptGeneral = True}
        MyDataBase.Insert(Of Config)(frmmodule.cfg)
        Dim f As New frmCanvas
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Friend Shared Function Friendly(Of T)(f As frmCanvas, name As String) As T
        Return CType(GetType(frmCanvas).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), T)
    End Function
    Friend Shared Function HB(f As frmCanvas) As MyCanvas
        Return Friendly(Of MyCanvas)(f, "HB")
    End Function

    <Fact>
    Public Sub FreshDataFolderOpensACsv()
        Using f = StartMain()
            Assert.NotNull(HB(f).CurrOven)
            f.OpenCSVFile(Csv(3))
            Assert.Equal(3, Friendly(Of DataGridView)(f, "dgvFenxi").Rows.Count)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReportImageHoldsTheWideChartAndTheLogo()
        Dim img = Path.Combine(Path.GetDirectoryName(GetType(frmCanvas).Assembly.Location), "img")
        Directory.CreateDirectory(img)
        Using b As New Bitmap(20, 10) : b.Save(Path.Combine(img, "logo9.png"), Imaging.ImageFormat.Png) : End Using
        Using f = StartMain("logo9.png")
            Assert.NotNull(Friendly(Of PictureBox)(f, "picLogo").Image)
            f.OpenCSVFile(Csv(2))
            Dim p As New printer(f)
            p.init()
            ' Joined with a backslash, as the PDF and Word exports join theirs.
            p.PrintTobmp(Dir & "\report.png")
            ' The chart takes the left three quarters of the 1069 px print area, less its margins.
            Assert.Equal((1069 \ 4) * 3 - 4 - 60, HB(f).DrawRect.Width)
            Using r = Image.FromStream(New MemoryStream(File.ReadAllBytes(Path.Combine(Dir, "report.png"))))
                Assert.Equal(New Size(1169, 827), r.Size)
            End Using
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CompareOfMixedFilesOffersTheMostChannels()
        Directory.CreateDirectory(Dir)
        Dim b As New ByteArray
        For i = 0 To 2 * 10 - 1 : b.WriteShort(CShort(250 + i)) : Next
        Dim d As New DataFile With {.Data = New Model.FileInfo With {.Temp = b.ToArray, .Length = 10, .ChannelNum = 2, .Inteval = 1}}
        Dim dat = Path.Combine(Dir, "two.dat")
        File.WriteAllText(dat, XmlDataBase.XmlSerializer(d))
        Dim csv4 = Csv(4)
        Assert.Equal(4, frmmodule.GetTongDaoNum({csv4, dat}))
        Dim hb As New MyCanvas
        For i = 0 To hb.CurrChannel.Length - 1 : hb.CurrChannel(i) = New ChannelSet : Next
        ' Channel 3 exists only in the CSV; the .dat gives its channel 1 alone.
        Assert.True(hb.LoadDuiBiFile(New ArrayList From {csv4, d}, New List(Of Integer) From {0, 2}))
        Assert.Equal(3, hb.Lines.Count)
    End Sub
End Class
