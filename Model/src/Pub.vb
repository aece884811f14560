''' <summary>
''' Guide-line codes kept in AssistLine.Tp: 14 is a horizontal line (value in Y).
''' </summary>
Public Enum AssistLineEnum
    Alarm_Down = 14
End Enum
''' <summary>
''' Mouse operations and curve styles under every name the canvases and MyData use; the numbers are
''' those of PlotEnums and of the menu item Tags (1-15), stored in files as AssistLine.Tp.
''' </summary>
Public Module pub
    Public Enum MO
        DragRect = 1 : Zoom = 1 : Edit = 1 : Normal = 1 : FunctionButton = 1
        WenTimeUpLine = 2 : 时间温度 = 2
        WenUpLine = 3 : 温度 = 3
        CaleMaxTemp = 4 : wenqu = 4 : 标绘温度 = 4
        TimeNoTempUp = 5 : 标绘时间 = 5
        CaleSlopeTemp = 6 : slope = 6 : 标绘斜率 = 6
        ResizeTemp = 7 : 调整区间 = 7 : 区间 = 7 : CanvasFocusArea = 7
        Revise = 8 : 钳子 = 8 : CurveAdjust = 8
        TextLabel = 9 : wenben = 9
        ' The canvases name a cut by the part kept: DelRight keeps the right part (删除鼠标左侧曲线, 10).
        DelRight = 10 : ClearFromRight = 10 : SubClipCurveLeft = 10
        DelLeft = 11 : ClearFromLeft = 11 : SubClipCurveRight = 11
        CLineSelectTemp = 12 : TwoPoint = 12
        Hand = 13
        HorizontalLine = 14 : Temp = 14
        VertiacalLine = 15 : VerticalLine = 15 : MO = 15
    End Enum
    Public Enum DrawType
        Smooth_Line = 1 : dashline = 1 : Normal = 1 : BARs = 1 : Line = 1
        Simple_Line = 2 : dashrect = 2 : POINTs = 2
        SucessiveLine = 3
    End Enum
End Module
