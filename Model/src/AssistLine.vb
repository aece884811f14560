''' <summary>
''' Defines cloneable assist-line data and a channel colour setting. AssistBase.Clone gets its copy
''' from the overridable CreateInstance, so cloning an AssistLine yields an AssistLine with points
''' and strings filled in before Tp is added. ChannelSet also exposes its colour as an ARGB integer.
''' </summary>
<Serializable()>
Public Class AssistBase
    Public Property PT() As PointF()

    Public Property Info As String = String.Empty

    Public Property StringValue As String = String.Empty

    ''' <summary>
    ''' assistline uses a method to CLONE itself so any new members in child class need to override this method, according programmer`s experince. 
    ''' </summary>
    Public Overridable Function Clone() As AssistBase
        Dim a As AssistBase = CreateInstance()
        ' PT must be set before cloning; the copied array holds PointF values, so the clone's
        ' points change independently.
        a.PT = Me.PT.Clone()
        If Info <> Nothing Then a.Info = Info.Clone()
        If StringValue <> Nothing Then a.StringValue = StringValue.Clone()

        Return a
    End Function
    Protected Overridable Function CreateInstance() As AssistBase
        Return New AssistBase
    End Function
End Class
Public Class ChannelSet
    Inherits ModelBase
    Public color As System.Drawing.Color

    Private _ci As Integer
    Public Property Title As String
    ''' <summary>
    ''' Reads are computed from color, not _ci, so assigning the color field directly also changes
    ''' this value.
    ''' </summary>
    Public Property colorInt() As Integer
        Get
            Return color.ToArgb
        End Get
        Set(ByVal value As Integer)
            _ci = value
            Me.color = System.Drawing.Color.FromArgb(value)
        End Set
    End Property
    Public Property LineTp As Integer
End Class
<Serializable()>
Public Class AssistLine
    Inherits AssistBase
    Public Property Tp As Integer
    Sub New()
        ReDim PT(0)
    End Sub
    Public Property SingleValue As Single
        Get
            ' Alarm_Down lines keep their value in the point's Y; every other type uses X.
            If Tp = AssistLineEnum.Alarm_Down Then
                Return PT(0).Y
            Else
                Return PT(0).X
            End If
        End Get
        Set(value As Single)
            If Tp = AssistLineEnum.Alarm_Down Then
                PT(0).Y = value
            Else
                PT(0).X = value
            End If
        End Set
    End Property
    Public Shadows Function Clone() As Object
        Dim ret As New AssistLine
        ' MyBase.Clone calls the overridden CreateInstance, so the object it returns is an
        ' AssistLine and the conversion holds; Tp is then copied onto it.
        ret = MyBase.Clone()
        ret.Tp = Tp

        Return ret
    End Function
    Protected Overrides Function CreateInstance() As AssistBase
        Return New AssistLine
    End Function
End Class
