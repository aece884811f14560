''' <summary>
''' Declares byte-order choices and, in a module, numbered mouse-operation and drawing-style choices
''' for plotting.
''' </summary>
Public Enum endianEnum
    bigEndian
    littleEndian
End Enum
Public Module PlotEnums
    ''' <summary>
    ''' Values start at 1; 水平线 is fixed at 14, leaving 13 unused, so 垂直线 becomes 15.
    ''' </summary>
    Public Enum MouseOperation
        缩放 = 1
        两时刻间升温速率
        两温度间升温速率
        温度标注
        时间标注
        斜率标注
        温区线调整
        曲线调整
        文字标注
        删除鼠标左侧曲线
        删除鼠标右侧曲线
        添加截取分析
        水平线 = 14
        垂直线

    End Enum
    Public Enum DrawType
        曲线 = 1
        折线
        路径
    End Enum
End Module
