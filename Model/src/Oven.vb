''' <summary>
''' Oven profile: zones in conveyor order, belt speed in cm/min.
''' </summary>
<Serializable()>
Public Class Oven
    Inherits ModelBase
    Public Property Zone As New List(Of ZoneInfo)
    ''' <summary>
    ''' Single, so a speed of 0 divides to Infinity instead of throwing (frmOven shows a new oven).
    ''' </summary>
    Public Property Speed As Single
    ''' <summary>
    ''' Sample where the board enters the first zone; 0 = not set yet.
    ''' </summary>
    Public Property InTime As Integer
    Public Property HaveBottomZone As Boolean
    ''' <summary>
    ''' Sum of the zone lengths, cm.
    ''' </summary>
    Public ReadOnly Property Length As Decimal
        Get
            Return Zone.Sum(Function(z) z.Len)
        End Get
    End Property
End Class
''' <summary>
''' One heating zone: length in cm, upper (Temp) and lower (Temp2) set temperature in °C.
''' </summary>
<Serializable()>
Public Class ZoneInfo
    Public Property Name As String
    Public Property Len As Decimal
    Public Property Temp As Decimal
    Public Property Temp2 As Decimal
    Public Sub New()
    End Sub
    Public Sub New(len As Decimal, temp As Decimal)
        Me.Len = len
        Me.Temp = temp
    End Sub
    Public Sub New(name As String, len As Decimal, temp As Decimal, temp2 As Decimal)
        Me.New(len, temp)
        Me.Name = name
        Me.Temp2 = temp2
    End Sub
End Class
''' <summary>
''' Analysis profile (recipe): items in display order; type 2 = wave soldering, 0 = reflow.
''' </summary>
<Serializable()>
Public Class Tech
    Inherits ModelBase
    Implements ICloneable
    Public Property Items As New List(Of TechItem)
    Public Property type As Integer
    Public Property Tinning As Decimal
    ''' <summary>
    ''' Signed PWI of largest magnitude, written by the analysis; not stored.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public Property MaxPWI As Decimal
    ''' <summary>
    ''' Deep copy: same ObjKey, own list of item copies.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim t As Tech = CType(MemberwiseClone(), Tech)
        t.Items = Items.Select(Function(i) CType(i.Clone, TechItem)).ToList
        Return t
    End Function
End Class
''' <summary>
''' Thresholds of the real-time statistics, °C.
''' </summary>
<Serializable()>
Public Class RealConfig
    Inherits ModelBase
    Public Property MaxTemp As Decimal
    Public Property MinTemp As Decimal
    Public Property ToTemp As Decimal
    Public Property UpTemp As Decimal
End Class
