' Exports the canvas of a frmCanvas as a Word document, a PDF or an image. Each export first
' renders the form through printer.init and PrintTobmp. The Word and PDF exports render to a
' temporary image in the application folder, embed it and delete it, while SaveToJPG writes
' straight to the target path. Outcomes are shown in message boxes, with success text localized
' through LanManage.GetString.
Imports System.Reflection
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Canvas
Imports Microsoft.Office.Interop
Public Class OutPutHelper

    ''' <summary>
    ''' Drives Word through COM: it adds a blank document, inserts the rendered t.jpg as an inline
    ''' picture, sizes it to 420 by 360 points, saves to FileName, quits Word and deletes t.jpg.
    ''' </summary>
    Public Shared Sub SavetoDoc(FileName As String, frm As frmCanvas)
        Dim word As Microsoft.Office.Interop.Word.Application = Nothing
        Try
            Dim p As New printer(frm)
            p.init()
            p.PrintTobmp(My.Application.Info.DirectoryPath & "\t.jpg")


            word = New Microsoft.Office.Interop.Word.Application
            Dim WordDocument As Word.Document
            ' Missing.Value fills each optional COM argument so Word applies its own default for
            ' it.
            Dim obj = System.Reflection.Missing.Value
            WordDocument = word.Documents.Add(obj, obj, obj, obj)

            Dim mstart = Microsoft.Office.Interop.Word.WdUnits.wdStory
            Dim fl = My.Application.Info.DirectoryPath & "\t.jpg"
            Dim link As Object = False
            Dim save As Object = True
            Dim an As Object = WordDocument.Application.Selection.Range
            Dim top As Object = 0
            Dim lef As Object = 0
            Dim w As Object = 420
            Dim h As Object = 360
            Dim rng As Object = word.Selection.Range


            ' LinkToFile False with SaveWithDocument True embeds the image, so deleting t.jpg
            ' afterwards does not break the saved document.
            WordDocument.Application.ActiveDocument.InlineShapes.AddPicture(fl, link, save, rng)
            ' Word collections are 1-based, so index 1 is the first inline shape in the document.
            WordDocument.Application.ActiveDocument.InlineShapes(1).Width = 420
            WordDocument.Application.ActiveDocument.InlineShapes(1).Height = 360

            word.Selection.ParagraphFormat.Alignment = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphRight

            WordDocument.SaveAs(FileName, obj, obj, obj, obj, obj, obj, obj, obj, obj, obj, obj, obj, obj, obj, obj)
            WordDocument.Close(obj, obj, obj)
            word.Quit(obj, obj, obj)
            word = Nothing
            My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\t.jpg")
            MessageBox.Show(LanManage.Ins.GetString("Word文件保存成功"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception
            ' On failure the Word instance started here is asked to quit without saving. Errors
            ' from Quit itself are swallowed so the original message is still shown.
            If word IsNot Nothing Then
                Try
                    word.Quit(False, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
                Catch
                End Try
            End If
            If IO.File.Exists(My.Application.Info.DirectoryPath & "\t.jpg") Then My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\t.jpg")
            MessageBox.Show(ex.Message.ToString, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Only DocumentException and IOException are caught here. If the export did not complete, the
    ''' Finally block closes the stream, deletes the partial PDF and removes the temporary image.
    ''' </summary>
    Public Shared Sub SaveToPdf(fl As String, frm As frmCanvas)

        Dim document As New Document()
        Dim tmpfile As String = Nothing
        Dim fs As System.IO.FileStream = Nothing
        Dim ok As Boolean = False
        Try
            Dim p As New printer(frm)
            p.init()

            ' A random file name in the application folder keeps this temporary render apart from
            ' SavetoDoc's fixed t.jpg.
            tmpfile = IO.Path.GetRandomFileName()
            p.PrintTobmp(My.Application.Info.DirectoryPath & "\" & tmpfile)
            document.SetPageSize(New iTextSharp.text.Rectangle(0, 0, 665, 495))

            document.SetPageSize(PageSize.A4)


            document.SetPageSize(New iTextSharp.text.Rectangle(0, 0, 842, 1000))

            document.SetPageSize(New iTextSharp.text.Rectangle(0, 0, 1169, 827))
            fs = New System.IO.FileStream(fl, IO.FileMode.Create)
            ' Binding a PdfWriter to the document sends everything added after Open into fs.
            PdfWriter.GetInstance(document, fs)
            Dim img As iTextSharp.text.Image

            img = iTextSharp.text.Image.GetInstance(My.Application.Info.DirectoryPath & "\" & tmpfile)

            ' Only this last size set before Open applies to the page. The page is half the image
            ' size plus 15 wide and 45 high, so a 1200 by 800 image gives a 615 by 445 page.
            document.SetPageSize(New iTextSharp.text.Rectangle(0, 0, CLng(img.Width) \ 2 + 15, CLng(img.Height) \ 2 + 45))

            document.Open()
            ' At 45 percent that example image is drawn at 540 by 360, which fits inside the page
            ' after iTextSharp's default 36-point margins.
            img.ScalePercent(45)

            document.Add(img)

            My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\" & tmpfile)
            ' ok is set only after the image is added and the temporary file deleted. Any earlier
            ' throw leaves it False, so Finally removes the output.
            ok = True
            MessageBox.Show(LanManage.Ins.GetString("PDF文档保存成功"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch de As DocumentException
            MessageBox.Show(de.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ioe As System.IO.IOException
            MessageBox.Show(ioe.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The document is closed in every case, including when Open was never reached.
            document.Close()
            If Not ok Then
                If fs IsNot Nothing Then
                    fs.Close()
                    If IO.File.Exists(fl) Then IO.File.Delete(fl)
                End If
                If tmpfile IsNot Nothing AndAlso IO.File.Exists(My.Application.Info.DirectoryPath & "\" & tmpfile) Then My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\" & tmpfile)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Renders straight to the chosen path with no temporary file. Any exception is shown in a
    ''' message box and not rethrown.
    ''' </summary>
    Public Shared Sub SaveToJPG(fl As String, frm As frmCanvas)
        Try
            Dim p As New printer(frm)
            p.init()
            p.PrintTobmp(fl)
            MessageBox.Show(LanManage.Ins.GetString("图片文件保存成功"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
End Class
