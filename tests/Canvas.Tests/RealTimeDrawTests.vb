Imports System.Reflection
Imports System.Threading
Imports Canvas
Imports Model

' The real-time chart of frmReal: curves sit at the heights their axis gives them.
Public Class RealTimeDrawTests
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
                rd.AddData({25D, -100D})
            Next
            Dim img = CType(GetType(RealTimeDraw).GetField("img", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(rd), Bitmap)
            Dim y = Enumerable.Range(0, img.Height).First(Function(i) img.GetPixel(100, i).R > 150 AndAlso img.GetPixel(100, i).G < 100)
            ' 10 px top margin, then Height - 40 px from the axis top to its bottom
            Dim axis = 10 + (rd.FirstMaxTempDisplay - 25) / (rd.FirstMaxTempDisplay - rd.FirstMinTempDisplay) * (rd.Height - 40)
            Assert.InRange(y, axis - 6, axis + 6)
        End Using
    End Sub
End Class
