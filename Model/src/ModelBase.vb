''' <summary>
''' Base of every stored record. XMLDB keys records on ObjKey, so each new instance gets its own
''' key; deserializing or cloning keeps the stored one.
''' </summary>
<Serializable()>
Public Class ModelBase
    Public Property ObjKey As String = Guid.NewGuid.ToString("N")
    Public Property Name As String
    ''' <summary>
    ''' Marks the profile used by the open data file; set after loading, never stored.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public Property IsCurr As Boolean

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
''' <summary>
''' Display text of an enum member; GetValue gives the member name when the attribute is missing.
''' </summary>
Public Class StringValue
    Inherits Attribute
    Public ReadOnly Property Value As String
    Public Sub New(value As String)
        Me.Value = value
    End Sub
    Public Shared Function GetValue(e As [Enum]) As String
        Dim fi = e.GetType.GetField(e.ToString)
        Dim attr As StringValue = If(fi Is Nothing, Nothing, CType(Attribute.GetCustomAttribute(fi, GetType(StringValue)), StringValue))
        Return If(attr Is Nothing, e.ToString, attr.Value)
    End Function
End Class
