''' <summary>
''' 工艺条目
''' </summary>
<Serializable()> _
Public Class TechItem
    Inherits ModelBase
    Implements ICloneable
#Region "基础信息"
    ''' <summary>
    ''' Title is the only property tagged with Attr, here with Merge off and an empty unit.
    ''' </summary>
    <Attr(Merge:=False, Title:="名称", Unit:="")> _
    Public Property Title As String
    ''' <summary>
    ''' Style and StyleEx are set separately, and nothing here keeps them consistent.
    ''' </summary>
    Public Property Style As TechStyle
    Public Property StyleEx As TechStyleEx
#End Region

#Region "峰值温度"

    Public Property Temp As Decimal
#End Region

#Region "开始温度 用于降温段"

    Public Property StartTemp As Decimal
#End Region


#Region "区间温度"

    Public Property TempFrom As Decimal
    Public Property TempTo As Decimal
#End Region

#Region "计算密度"

    Public Property CalcInteval As Decimal

#End Region

#Region "以上时间"


    Public Property TimeFrom As Decimal
    Public Property TimeTo As Decimal
    Public Property TimeLen As Decimal
#End Region

#Region "斜率"
    Public Property SlopeFrom As Decimal
    Public Property SlopeTo As Decimal
#End Region

#Region "峰谷差值"
    Public Property WavePeekDiff As Decimal
#End Region

#Region "波形参数"
    Public Property FirstWaveTimeFrom As Decimal
    Public Property FirstWaveTimeTo As Decimal
    Public Property FirstWaveTempFrom As Decimal
    Public Property FirstWaveTempTo As Decimal
    Public Property SecondWaveTimeFrom As Decimal
    Public Property SecondWaveTimeTo As Decimal
    Public Property SecondWaveTempFrom As Decimal
    Public Property SecondWaveTempTo As Decimal
#End Region

#Region "最大正负斜率"
    Public Property MaxTempFrom As Decimal
    Public Property MaxTempTo As Decimal
    Public Property MaxStartTemp As Decimal
    Public Property MaxTempDiff As Decimal
#End Region

#Region "检查区间"
    ''' <summary>
    ''' Both checks are on by default for a new item.
    ''' </summary>
    Public Property EnableMaxMinSlope As Boolean = True

    Public Property EnableSlope As Boolean = True
#End Region

    ''' <summary>
    ''' Starts as an empty list, so callers can add sub items without a null check.
    ''' </summary>
    Public Property Subs As List(Of TechSubItem) = New List(Of TechSubItem)

    Public Property Visible As Boolean

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Sets only Style, so StyleEx keeps its default Reflow预热区 (value 0).
    ''' </summary>
    Public Sub New(ByVal t As TechStyle)
        Style = t
    End Sub
    ''' <summary>
    ''' Returns the StyleEx member name, such as Reflow回流区, not its StringValue text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return StyleEx.ToString
    End Function

    ''' <summary>
    ''' Copies each public property, inherited ones included, onto a new TechItem by reflection.
    ''' Reference values such as Subs are shared, so editing the clone's list also changes the
    ''' original's. The Tag field is not a property and is not copied.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim item As New TechItem
        Dim itemType As Type = Me.GetType
        For Each prop In itemType.GetProperties
            prop.SetValue(item, prop.GetValue(Me, Nothing), Nothing)
        Next
        Return item
    End Function

    ''' <summary>
    ''' Excluded from serialization, so it is Nothing on a deserialized or cloned item.
    ''' </summary>
    <NonSerialized()> _
    Public Tag As Object
End Class
''' <summary>
''' 此类保存基本方法体系中的信息
''' </summary>
<Serializable()> _
Public Class TechSubItem
    Inherits ModelBase

    Public Sub New()

    End Sub

    ''' <summary>
    ''' All TechSubItem values start at False or zero until they are set.
    ''' </summary>
    Public Property IsOpen As Boolean = False
    Public Property OpenSlope As Boolean = False

    Public Property Temp As Decimal = 0
    Public Property TempFrom As Decimal = 0
    Public Property TempTo As Decimal = 0

    Public Property TimeFrom As Decimal = 0
    Public Property TimeTo As Decimal = 0

    Public Property SlopeFrom As Decimal = 0
    Public Property SlopeTo As Decimal = 0

End Class
