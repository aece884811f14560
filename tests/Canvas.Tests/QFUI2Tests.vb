Imports QFUI2

Public Class QFUI2Tests
    <Fact>
    Public Sub BaseFormPaintsItsFirstFrame()
        Using f As New BaseForm With {.FormColor = Color.SteelBlue}, bmp As New Bitmap(f.Width, f.Height)
            f.DrawToBitmap(bmp, New Rectangle(Point.Empty, f.Size))
            Assert.Equal(Color.SteelBlue.ToArgb(), bmp.GetPixel(0, f.Height \ 2).ToArgb())
        End Using
    End Sub
End Class
