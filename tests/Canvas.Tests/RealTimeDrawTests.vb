Imports System.Reflection
Imports System.Threading
Imports Canvas
Imports Model

' The real-time chart of frmReal: curves sit at the heights their axis gives them.
Public Class RealTimeDrawTests
    ''' <summary>
    ''' Tests the RealTimeDraw chart by feeding readings through AddData and reading its private
    ''' fields img, MinTin and StartTime by reflection. Drawing tests dock the chart in a shown form
    ''' and add 31 readings, with a pause before the last so that a redraw reaches img. They then
    ''' search pixel column 100 for a red pixel. The other tests check how a high reading widens the
    ''' axis, and check the saved CSV and the byte export.
    ''' </summary>
    <Fact>
    Public Sub CurveSitsAtItsAxisHeight_WhenAChannelReadsNoSensor()
        Using f As New Form With {.ClientSize = New Size(600, 240)}
            Dim rd As New RealTimeDraw With {.Dock = DockStyle.Fill, .MinDisplayDataLen = 100, .FirstMaxTempDisplay = 100}
            rd.Channel = {New ChannelInfo With {.Color = Color.Red}, New ChannelInfo With {.Color = Color.Blue}}
            f.Controls.Add(rd)
            f.Show()
            rd.LineNum = 2
            For k = 0 To 30
                If k = 30 Then Thread.Sleep(60) ' the chart redraws at most every 50 ms
                ' Channel 2 reads -100 every time, and the red channel 1 curve at 25 must still
                ' sit at its own axis height.
                rd.AddData({25D, -100D})
            Next
            Dim img = CType(GetType(RealTimeDraw).GetField("img", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(rd), Bitmap)
            ' Finds the first row from the top whose pixel is strongly red with little green; the
            ' red channel gives such a pixel and the blue one does not.
            Dim y = Enumerable.Range(0, img.Height).First(Function(i) img.GetPixel(100, i).R > 150 AndAlso img.GetPixel(100, i).G < 100)
            ' 10 px top margin, then Height - 40 px from the axis top to its bottom
            Dim axis = 10 + (rd.FirstMaxTempDisplay - 25) / (rd.FirstMaxTempDisplay - rd.FirstMinTempDisplay) * (rd.Height - 40)
            Assert.InRange(y, axis - 6, axis + 6)
        End Using
    End Sub

    Private Shared Function Field(rd As RealTimeDraw, name As String) As FieldInfo
        Return GetType(RealTimeDraw).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    <Fact>
    Public Sub RangePastTwoHundredGetsAWiderTickStep()
        ' No form is needed here, since AddData rescales the axis without the chart being shown.
        Dim rd As New RealTimeDraw With {.Channel = {New ChannelInfo}}
        rd.LineNum = 1
        rd.AddData({1150D})
        Assert.Equal(1200, rd.FirstMaxTempDisplay)
        Assert.Equal(200, Field(rd, "MinTin").GetValue(rd))
    End Sub

    <Fact>
    Public Sub CurvesAreDrawnInTheirListColour_WithoutAChannelArrayAndAfterClear()
        Using f As New Form With {.ClientSize = New Size(600, 240)}
            Dim rd As New RealTimeDraw With {.Dock = DockStyle.Fill, .MinDisplayDataLen = 100, .FirstMaxTempDisplay = 100}
            f.Controls.Add(rd)
            f.Show()
            ' The colour comes from AddLine, because no Channel array is set.
            rd.AddLine(Color.Red, "T1")
            For k = 0 To 30
                If k = 30 Then Thread.Sleep(60)
                rd.AddData({25D})
            Next
            Dim img = CType(Field(rd, "img").GetValue(rd), Bitmap)
            Assert.Contains(Enumerable.Range(0, img.Height), Function(i) img.GetPixel(100, i).R > 150 AndAlso img.GetPixel(100, i).G < 100)
            ' Clear empties the list; readings that come before it is filled again are kept.
            rd.Clear()
            Thread.Sleep(60)
            rd.AddData({25D})
            Assert.Equal(1, rd.DataNum)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAndBinaryPutEachReadingAtItsOwnSampleAndHour()
        ' With Speed 1 the saved times step 1 s per sample from StartTime.
        Dim rd As New RealTimeDraw With {.Channel = {New ChannelInfo, New ChannelInfo}, .Speed = 1}
        rd.LineNum = 2
        Field(rd, "StartTime").SetValue(rd, #2024-05-06 13:00:00#)
        ' Channel 2 reads 0 at the second sample, which is not stored.
        For Each s In {({25D, 30D}), ({26D, 0D}), ({27D, 31D})}
            rd.AddData(s)
        Next
        Dim fn = Path.GetTempFileName()
        rd.Save(fn)
        Assert.Equal({"2024-05-06,13:00:00,25,30", "2024-05-06,13:00:01,26,", "2024-05-06,13:00:02,27,31"}, File.ReadAllLines(fn))
        Dim b As New ByteArray
        ' The expected bytes run channel by channel in tenths: channel 1's 250, 260, 270, then
        ' channel 2's 300, 0, 310. So the binary keeps the zero that the CSV leaves empty.
        For Each v In {250, 260, 270, 300, 0, 310} : b.WriteShort(CShort(v)) : Next
        Assert.Equal(b.ToArray, rd.ToByteArray)
    End Sub
End Class
