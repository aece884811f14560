''' <summary>
''' Defines a language enum and a start-type enum whose members carry LanValue attributes mapping an
''' integer index to display text. GetEnumLanValue reads that attribute by reflection and returns
''' the text for a given Language.
''' </summary>
Public Module Module1
    Public Enum Language
        <LanValue({0, 1, 2}, {"English", "English", "英語"})> En
        <LanValue({0, 1, 2}, {"中文-简体", "中文-简体", "中文-簡體"})> CN
    End Enum

    Public Enum StartType As Byte
        <LanValue({0, 1, 2}, {"Press Key Start", "按键触发启动", "按鍵觸發啟動"})> 按键启动
        <LanValue({0, 1, 2}, {"Time Triggered", "时间触发启动", "時間觸發啟動"})> 时间触发
        <LanValue({0, 1, 2}, {"Temperature Trigger", "温度触发启动", "溫度觸發啟動"})> 温度触发
    End Enum


    ''' <summary>
    ''' Language values En (0) and CN (1) become dictionary keys 0 and 1. For example,
    ''' StartType.时间触发 with Language.CN returns "时间触发启动".
    ''' </summary>
    Public Function GetEnumLanValue(ByVal ev As [Enum], ByVal lan As Language) As String

        ' ToString gives the member name, so a value that matches no named member finds no field,
        ' and the function returns String.Empty.
        Dim fieldnfo As System.Reflection.FieldInfo = ev.GetType().GetField(ev.ToString())
        If Not fieldnfo Is Nothing Then
            Dim att As LanValue = _
            CType(fieldnfo.GetCustomAttributes( _
                GetType(LanValue), False)(0), LanValue)
            If (Not att Is Nothing) Then
                Return att.att(lan)
            End If
        End If

        Return String.Empty
    End Function
    Public Class LanValue
        Inherits System.Attribute
        Public att As Dictionary(Of Integer, String)
        Public Sub New(ByVal a As Integer, ByVal v As String)
            att = New Dictionary(Of Integer, String)
            att.Add(a, v)
        End Sub
        ''' <summary>
        ''' Keys and texts are paired by position, and Dictionary.Add throws if a key appears twice
        ''' in a.
        ''' </summary>
        Public Sub New(ByVal a As Integer(), ByVal v As String())
            att = New Dictionary(Of Integer, String)
            For i = 0 To a.Length - 1
                att.Add(a(i), v(i))
            Next
        End Sub
    End Class
End Module
