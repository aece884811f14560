Imports System.Reflection
Imports Model
Imports Canvas
Imports MyData
Imports XMLDB

' The forms share static state (frmCanvas.Ins, the DATA folder, cfg), so test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Jobs of the Settings menu and the canvas mouse operations, run through the forms' own code.
Public Class CanvasJobsTests
    ''' <summary>
    ''' Reads a non-public instance property, such as a form's Friend control, by name and casts it
    ''' to T. A misspelt name makes GetProperty return Nothing, so the call throws.
    ''' </summary>
    Friend Shared Function Friendly(Of T)(o As Object, name As String) As T
        Return CType(o.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o), T)
    End Function
    ' Runs a handler or other non-public method as the program's events call it.
    Friend Shared Sub Run(o As Object, name As String, ParamArray args() As Object)
        ' Only non-public instance methods are found. The arguments are passed in order, so a
        ' handler takes (sender, e).
        o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Sub

    ''' <summary>
    ''' Builds a one-channel canvas whose samples are 1 s apart, so sample i sits at x = i.
    ''' </summary>
    Private Shared Function Canvas(ParamArray ys() As Single) As MyCanvas
        Dim hb As New MyCanvas
        hb.CurrFileInfo.FileName = "p.csv" : hb.CurrFileInfo.Interval = 1
        hb.Lines.Add(New LineInfo With {.Line = ys.Select(Function(y, i) New PointF(i, y)).ToArray, .Display = True})
        hb.CurrChannel(0) = New ChannelSet With {.Title = "T1", .color = Color.Red}
        Return hb
    End Function

    <Fact>
    Public Sub FreshDataFolderGetsVisibleChannelsThatTheChannelDialogEdits()
        Using f = FileReportJobsTests.StartMain()
            ' An alpha of 255 shows that the start stored opaque channel colours in the fresh
            ' folder.
            Assert.Equal(255, Friendly(Of MyCanvas)(f, "HB").CurrChannel(0).color.A)
            ' The start filled the empty folder with 24 ChannelSet rows.
            Assert.Equal(24, MyDataBase.SelectAll(Of ChannelSet)().Count)
            Using dlg As New frmChannel
                dlg.Show()
                ' The first TextBox edits the title of channel "0". The AcceptButton then saves
                ' it, as the read-back below checks.
                dlg.Controls(0).Controls.OfType(Of TextBox)().First().Text = "Top"
                CType(dlg.AcceptButton, Button).PerformClick()
            End Using
            Assert.Equal("Top", MyDataBase.SelectAll(Of ChannelSet)().First(Function(c) c.Name = "0").Title)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RateBetweenTwoTimesReadsTheSamplesUnderTheMouse()
        Dim hb = Canvas(100, 110, 120, 130, 140)
        Dim dgv As New DataGridView
        For c = 0 To 6 : dgv.Columns.Add("c" & c, "") : Next
        ' The x values 0.8 and 3.3 land on samples 1 and 3, so cells 2, 3 and 4 hold 110, 130 and
        ' their difference, 20.
        frmmodule.FillTime2FenXi(hb, dgv, New PointF(0.8, 125), New PointF(3.3, 125))
        Assert.Equal({"110", "130", "20"}, {2, 3, 4}.Select(Function(c) CStr(dgv.Rows(0).Cells(c).Value)))
    End Sub

    <Fact>
    Public Sub GuideLineEditorShowsTimesThatParseBack()
        frmmodule.cfg = New Config With {.CurrTimeUnit = TimeUnit.Minute}
        Dim v As New AssistLine With {.Tp = 15}
        v.PT(0).X = 30
        ' With x at 30 and the dialog's last argument 2, the time cell must parse back through
        ' CDate as 60 s after midnight.
        Using dlg As New frmEditGuidesLine(15, New List(Of AssistLine) From {v}, 2)
            Dim cell = Friendly(Of DataGridView)(dlg, "dgv").Rows(0).Cells(2).Value
            Assert.Equal(60.0, CDate(cell).Subtract(New DateTime).TotalSeconds)
        End Using
    End Sub

    <Fact>
    Public Sub CuttingLeftOfTheMouseKeepsTheRightPart()
        Dim hb As New MyCanvas
        hb.CurrChannel(0) = New ChannelSet With {.color = Color.Red}
        Dim fn = Path.GetTempFileName()
        ' Five CSV rows one second apart, reading 100 to 140.
        File.WriteAllText(fn, String.Concat({100, 110, 120, 130, 140}.Select(Function(y, i) $"2024-03-01,10:00:0{i},{y}" & vbCrLf)))
        ' The canvas is sized first so that DrawRect and Xbei exist before a sample is turned into
        ' a pixel.
        hb.ReSizeCanvas(New Size(610, 370))
        Assert.True(hb.LoadCSVFile(fn))
        hb.MouseOperate = pub.MO.SubClipCurveLeft
        ' The press lands on the pixel of sample 2.
        Dim at As New MouseEventArgs(MouseButtons.Left, 1, CInt(hb.DrawRect.Left + 2 * hb.Xbei), hb.DrawRect.Top + 10, 0)
        For Each h In {"PictureBox1_MouseDown", "PictureBox1_MouseUp"} : Run(hb, h, Nothing, at) : Next
        ' The cut left of sample 2 leaves 120 as the first sample.
        Assert.Equal(120, hb.Lines(0).Line(0).Y)
        ' In a compare opened after a .dat file, a cut leaves that file's samples whole.
        Dim b As New ByteArray
        ' Ten readings, 250 to 259, make one channel of length 10.
        For i = 0 To 9 : b.WriteShort(CShort(250 + i)) : Next
        Dim d As New DataFile With {.Data = New Model.FileInfo With {.Temp = b.ToArray, .Length = 10, .ChannelNum = 1, .Inteval = 1}}
        hb.LoadDataFile(d, "one.dat")
        ' The compare shows the CSV's curve while the .dat file stays loaded. The cut that follows
        ' must not shorten d.Data.
        Assert.True(hb.LoadDuiBiFile(New ArrayList From {fn}, New List(Of Integer) From {0}))
        hb.MouseOperate = pub.MO.DelLeft
        For Each h In {"PictureBox1_MouseDown", "PictureBox1_MouseUp"} : Run(hb, h, Nothing, at) : Next
        Assert.Equal(10, d.Data.Length)
    End Sub

    <Fact>
    Public Sub NewOvenWithoutSpeedStillTotalsItsZones()
        Using f As New frmOven
            ' Zones of 50 and 60 total 110. Setting the speed afterwards must still show that
            ' total.
            f.LoadLZdataToTB(New Oven With {.Zone = New List(Of ZoneInfo) From {New ZoneInfo(50, 150), New ZoneInfo(60, 170)}})
            Friendly(Of NumericUpDown)(f, "nudSpeed").Value = 70
            Assert.Equal("110", Friendly(Of Label)(f, "lblLength").Text)
        End Using
    End Sub
End Class
