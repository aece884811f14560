' Stand-in for Microsoft Word's interop assembly (Word is a host program that is not to be had here):
' only the members OutPutHelper.SavetoDoc calls. SaveAs writes the document as RTF with each
' picture embedded as a JPEG (or PNG).
Imports System.IO
Imports System.Text

''' <summary>
''' Imitates the Word interop members used to add pictures to a document and save it.
''' </summary>
Public Enum WdUnits
    wdStory = 6
End Enum

Public Enum WdParagraphAlignment
    wdAlignParagraphLeft = 0
    wdAlignParagraphCenter = 1
    wdAlignParagraphRight = 2
End Enum

Public Class Application
    Public ReadOnly Property Documents As New Documents(Me)
    Public ReadOnly Property Selection As New Selection
    Public Property ActiveDocument As Document

    Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        ActiveDocument = Nothing
    End Sub
End Class

Public Class Documents
    Private ReadOnly app As Application

    Friend Sub New(app As Application)
        Me.app = app
    End Sub

    Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing, Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Document
        app.ActiveDocument = New Document(app)
        Return app.ActiveDocument
    End Function
End Class

Public Class Selection
    Public ReadOnly Property Range As New Range
    Public ReadOnly Property ParagraphFormat As New ParagraphFormat
End Class

Public Class Range
End Class

Public Class ParagraphFormat
    Public Property Alignment As WdParagraphAlignment
End Class

Public Class InlineShape
    Friend Data As Byte()
    Public Property Width As Single
    Public Property Height As Single
End Class

Public Class InlineShapes
    Inherits List(Of InlineShape)

    Public Function AddPicture(FileName As String, Optional LinkToFile As Object = Nothing, Optional SaveWithDocument As Object = Nothing, Optional Range As Object = Nothing) As InlineShape
        Dim s As New InlineShape With {.Data = File.ReadAllBytes(FileName)}
        Using img = System.Drawing.Image.FromStream(New MemoryStream(s.Data))
            s.Width = img.Width * 72.0F / img.HorizontalResolution
            s.Height = img.Height * 72.0F / img.VerticalResolution
        End Using
        Add(s)
        Return s
    End Function

    ''' <summary>Word counts shapes from 1.</summary>
    Default Public Shadows ReadOnly Property Item(Index As Integer) As InlineShape
        Get
            Return MyBase.Item(Index - 1)
        End Get
    End Property
End Class

Public Class Document
    Public ReadOnly Property Application As Application
    Public ReadOnly Property InlineShapes As New InlineShapes

    Friend Sub New(app As Application)
        Application = app
    End Sub

    ''' <summary>
    ''' Word's SaveAs takes its format from its arguments, but this one ignores all of them except
    ''' the file name and always writes RTF.
    ''' </summary>
    Public Sub SaveAs(FileName As Object, ParamArray Rest() As Object)
        Dim sb As New StringBuilder("{\rtf1\ansi\deff0")
        Dim align = {"\ql", "\qc", "\qr"}(Application.Selection.ParagraphFormat.Alignment)
        For Each s In InlineShapes
            sb.Append("{\pard" & align & "{\pict" & If(s.Data(0) = &H89, "\pngblip", "\jpegblip") & "\picwgoal" & CInt(s.Width * 20) & "\pichgoal" & CInt(s.Height * 20) & " ")
            sb.Append(BitConverter.ToString(s.Data).Replace("-", "")).Append("}\par}")
        Next
        File.WriteAllText(CStr(FileName), sb.Append("}").ToString(), Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' The body is empty here, while Word's Close closes the document.
    ''' </summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
    End Sub
End Class
