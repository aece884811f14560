''' <summary>
''' One channel curve: X = sample index, Y = °C.
''' </summary>
Public Class LineInfo
    Public Property Line As PointF()
    Public Property ForeCastLine As PointF()
    Public Property Color As Color
    Public Property Display As Boolean
    ''' <summary>
    ''' No data: every sample is 0.
    ''' </summary>
    Public Property Invalid As Boolean
    Public Property PenWidth As Single
    Public Property GP As Drawing2D.GraphicsPath
    Public Property Drawtype As pub.DrawType
    Public Property MaxTemp As Decimal
    Public Property MinTemp As Decimal
End Class
''' <summary>
''' Sample index of the draggable data line.
''' </summary>
Public Class DataPostion
    Public Property CurrDataRow As Integer
End Class
''' <summary>
''' Two-point range: StartX and EndX are the X of PT(0) and PT(1), so dragging PT moves them.
''' </summary>
<Serializable()>
Public Class TwoPointInfo
    Inherits AssistBase
    Public Property MiddleTemp As Decimal
    Public Sub New()
        ReDim PT(1)
    End Sub
    Public Property StartX As Single
        Get
            Return PT(0).X
        End Get
        Set(value As Single)
            PT(0).X = value
        End Set
    End Property
    Public Property EndX As Single
        Get
            Return PT(1).X
        End Get
        Set(value As Single)
            PT(1).X = value
        End Set
    End Property
    Public Overrides Function Clone() As AssistBase
        Dim t As TwoPointInfo = MyBase.Clone()
        t.MiddleTemp = MiddleTemp
        Return t
    End Function
    Protected Overrides Function CreateInstance() As AssistBase
        Return New TwoPointInfo
    End Function
End Class
''' <summary>
''' Canvas label from P1 (PT(0)) to p2 (PT(1)); Tp is the MO that made it.
''' </summary>
<Serializable()>
Public Class LabelInfo
    Inherits AssistBase
    Public Property Tp As Integer
    Public Sub New()
        ReDim PT(1)
    End Sub
    Public Property P1 As PointF
        Get
            Return PT(0)
        End Get
        Set(value As PointF)
            PT(0) = value
        End Set
    End Property
    Public Property p2 As PointF
        Get
            Return PT(1)
        End Get
        Set(value As PointF)
            PT(1) = value
        End Set
    End Property
    Public Overrides Function Clone() As AssistBase
        Dim l As LabelInfo = MyBase.Clone()
        l.Tp = Tp
        Return l
    End Function
    Protected Overrides Function CreateInstance() As AssistBase
        Return New LabelInfo
    End Function
End Class
