' Helpers for a chart canvas: they turn pixel positions on a CanvasBase into time and temperature
' readouts, format second counts as clock text, pick a contrasting colour and convert a mouse
' selection into a rectangle relative to the drawing area. MakeBiaoZhuStr maps points through the
' canvas's DrawRect, CRect, Xbei, Ybei and the current file's Interval, then passes seconds to
' Secend2Time. FormatRect uses the same DrawRect for its aspect ratio and offset.
Imports Model.pub
Public Module CanvasModule
    Public MaxLowTemp As Object = -45
    Public Structure WenQuInfo
        Public Len As Integer
        Public Wendu As Integer
        Public InTime As String
    End Structure

    Public Structure BiaoZhuInfo
        Public P1 As PointF '曲线坐标点A
        Public P2locate As Point '曲线坐标点B 用于设置tip显示位置
        Public p2 As PointF '用于绘制的第二点，可能为空
        Public S As String '用于标识的文字
    End Structure

    ''' <summary>
    ''' Only three distinct values exist and every later name is an alias, so an equality test
    ''' cannot tell CurveAdjust from 曲线分析.
    ''' </summary>
    Public Enum OpareteModule
        正常
        曲线编辑
        文件对比
        ' Names MyData uses for the same modes.
        Generel = 正常
        SetCurrLine = 正常
        分析 = 正常
        曲线 = 正常
        CurveAdjust = 曲线编辑
        曲线分析 = 曲线编辑
        DuiBi = 文件对比
        AddDuiBiWduFile = 文件对比
    End Enum

    Public Structure GetInfo
        Public index As Integer
        Public value As Decimal
        Public str As String
        Public color As Color
        ''' <summary>
        ''' Only index and str are set, so value stays zero and color stays Color.Empty.
        ''' </summary>
        Sub New(ByVal i As Integer, ByVal s As String)
            index = i
            Me.str = s
        End Sub
    End Structure

    ''' <summary>
    ''' Each channel is inverted as 255 minus its value, but a channel from 111 to 137 becomes 0
    ''' because inverting it would land close to itself (128 would give 127). Alpha is not passed
    ''' on, so the result is opaque.
    ''' </summary>
    Function GetFanColor(ByVal c As Color) As Color

        Dim i As Integer = Not c.ToArgb
        Dim r1, g1, b1 As Byte
        If c.R > 110 And c.R < 138 Then
            r1 = 0
        Else
            r1 = 255 - c.R
        End If

        If c.G > 110 And c.G < 138 Then
            g1 = 0
        Else
            g1 = 255 - c.G
        End If


        If c.B > 110 And c.B < 138 Then
            b1 = 0
        Else
            b1 = 255 - c.B
        End If
        Return Color.FromArgb(CInt(r1), CInt(g1), CInt(b1))
    End Function

    Function MakeBiaoZhuStr(ByVal hb As CanvasBase, ByVal e2 As PointF, ByVal mp As PointF, ByVal mo As Model.pub.MO) As String
        Dim strTimeLast As String
        strTimeLast = ""
        Dim firstP As PointF
        ' X is made relative to DrawRect, divided by Xbei, offset by CRect.X, rounded to a whole
        ' sample and multiplied by the interval to give seconds. For example, X 150 with
        ' DrawRect.X 50, Xbei 2, CRect.X 10 and interval 0.5 gives 30.
        firstP.X = CInt((mp.X - hb.DrawRect.X) / hb.Xbei + hb.CRect.X) * Val(hb.CurrFileInfo.Interval)
        ' Y is measured up from DrawRect.Bottom because screen Y grows downward.
        firstP.Y = (hb.DrawRect.Bottom - mp.Y) / hb.Ybei + hb.CRect.Location.Y
        Dim secondP As PointF
        secondP.X = CInt((e2.X - hb.DrawRect.X) / hb.Xbei + hb.CRect.X) * Val(hb.CurrFileInfo.Interval)
        secondP.Y = (hb.DrawRect.Bottom - e2.Y) / hb.Ybei + hb.CRect.Y
        Select Case mo
            Case MO.标绘温度
                strTimeLast = Secend2Time(firstP.X)
                Return Math.Round(firstP.Y, 1) & "℃ " & strTimeLast & "s"
            Case MO.标绘时间
                strTimeLast = Secend2Time(Math.Abs(firstP.X - secondP.X))
                Return strTimeLast & "s"
            Case MO.标绘斜率
                ' When both points fall on the same sample the divisor is zero, and the Single
                ' division yields infinity or NaN rather than throwing.
                strTimeLast = (Math.Round(((secondP.Y - firstP.Y) / Math.Abs(firstP.X - secondP.X)), 4)).ToString
                Return strTimeLast & "℃" & "/s"
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Whole seconds become HH:MM:SS from one hour up, MM:SS from one minute, and SS otherwise. For
    ''' example, 45 gives 45, 75 gives 01:15 and 90000 gives 25:00:00, since days are folded into
    ''' hours. A negative count throws, because the date would fall before its minimum.
    ''' </summary>
    Function Secend2Time(ByVal i As Integer) As String
        Dim d As New Date(0)
        d = d.AddSeconds(i)
        Dim ts = d.Subtract(New Date(0))
        If ts.TotalHours >= 1 Then
            Return String.Format("{0}:{1}:{2}", (ts.Days * 24 + ts.Hours).ToString("00"), ts.Minutes.ToString("00"), ts.Seconds.ToString("00"))
        Else
            If d.Minute > 0 Then
                Return String.Format("{0}:{1}", ts.Minutes.ToString("00"), ts.Seconds.ToString("00"))
            Else
                Return String.Format("{0}", ts.Seconds.ToString("00"))
            End If
        End If

    End Function

    Public Class CSVFileInfo
        Public Property FileName As String
        Public Property FullFileName As String
        Public Property Interval As Decimal
        Public Property StartTm As Date
        Public ReadOnly Property EndTm As Date
            Get
                ' This is recomputed on each read, so 3600 points at 0.5 s end 30 minutes after
                ' StartTm.
                Return StartTm.AddSeconds(PointNum * Interval)
            End Get
        End Property
        Public Property OperateMan As String
        Public Property BroadName As String
        Public Property index As String
        Public Property info As String
        Public Property CurrentDate As Date
        Public Property Test As String
        Public Property ShenHe As String
        Public Property LineChanged As Boolean '表明多次操作，是否改变与原文件的相同
        Public Property PointNum As Integer
        Public Property SplitIndex As Integer
    End Class
    ''' <summary>
    ''' Sizes are signed differences, so p1 must be the upper-left corner for the rectangle to have
    ''' a positive width and height.
    ''' </summary>
    Function FormatRect(ByVal hb As CanvasBase, ByVal p1 As Point, ByVal p2 As Point, Optional YueShuScale As Boolean = False) As Rectangle
        Dim ScalePer As Single = Math.Abs(p1.X - p2.X) / hb.DrawRect.Width

        Dim ScalePerY As Single = Math.Abs(p1.Y - p2.Y) / hb.DrawRect.Height

        Dim re As Rectangle
        Dim rewidthHeight As Integer
        Dim reHeigtWidth As Integer
        Dim halfCha As Integer
        If YueShuScale Then
            If ScalePer >= ScalePerY Then
                '将选择高度 增加相应量，保持原宽度比，在选区中间显示
                rewidthHeight = (p2.X - p1.X) * hb.DrawRect.Height / hb.DrawRect.Width
                halfCha = (p2.Y - p1.Y - rewidthHeight) / 2
                p1.Y += halfCha
                p2.Y -= halfCha
            Else
                reHeigtWidth = (p2.Y - p1.Y) * hb.DrawRect.Width / hb.DrawRect.Height
                halfCha = (p2.X - p1.X - reHeigtWidth) / 2
                p1.X += halfCha
                p2.X -= halfCha
            End If

        Else
            '不保持宽高比例
        End If
        re = New Rectangle(p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y)
        re.X -= hb.DrawRect.X
        re.Y -= hb.DrawRect.Y
        Return re
    End Function

End Module

Public Enum ChannelType
    Channel
    Title
End Enum
