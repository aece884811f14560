''' <summary>
''' Attribute that tags a member with a title, unit, merge flag and draw flag.
''' </summary>
Public Class Attr
    Inherits Attribute

    Public Sub New()
    End Sub
    Public Property Title As String
    Public Property Merge As Boolean
    Public Property Unit As String
    Public Property NeedDraw As Boolean
End Class
