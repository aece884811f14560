Imports QFUI2

''' <summary>
''' Draws a BaseForm into bitmaps and checks its pixels: the first paint fills with FormColor, and a
''' second paint matches the first at the chosen points.
''' </summary>
Public Class QFUI2Tests
    <Fact>
    Public Sub BaseFormPaintsItsFirstFrame()
        Using f As New BaseForm With {.FormColor = Color.SteelBlue}, bmp As New Bitmap(f.Width, f.Height)
            f.DrawToBitmap(bmp, New Rectangle(Point.Empty, f.Size))
            ' The pixel at x 0 and half the height lies on the form's left edge.
            Assert.Equal(Color.SteelBlue.ToArgb(), bmp.GetPixel(0, f.Height \ 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub BaseFormRepaintsLikeItsFirstPaint()
        Using f As New BaseForm With {.FormColor = Color.SteelBlue}, first As New Bitmap(f.Width, f.Height), second As New Bitmap(f.Width, f.Height)
            f.DrawToBitmap(first, New Rectangle(Point.Empty, f.Size))
            f.DrawToBitmap(second, New Rectangle(Point.Empty, f.Size))
            ' The points are near the top-right, at the centre and near the bottom-right corner.
            For Each p In {New Point(f.Width - 2, 10), New Point(f.Width \ 2, f.Height \ 2), New Point(f.Width - 2, f.Height - 2)}
                Assert.Equal(first.GetPixel(p.X, p.Y).ToArgb(), second.GetPixel(p.X, p.Y).ToArgb())
            Next
        End Using
    End Sub
End Class
