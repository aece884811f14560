''' <summary>
''' Enumerations that name analysis kinds and process parameters. Members of TechStyle and
''' TechStyleEx carry a StringValue text, and explicit values split them into numbered groups.
''' </summary>
<Serializable()> _
Public Enum AnalyType
    TempZone
    TempUp
End Enum
Public Enum TechStyle
    <StringValue("升温段")> 升温段
    <StringValue("以上时间")> 以上时间
    <StringValue("峰值温度")> 峰值温度
    <StringValue("升温斜率")> 升温斜率 = 4
    <StringValue("降温斜率")> 降温段 = 3

    <StringValue("预热区峰值")> 预热区峰值 = 100
    <StringValue("主波峰值")> 主波峰值
    <StringValue("副波峰值")> 副波峰值
    <StringValue("主波浸锡时间")> 主波浸锡时间
    <StringValue("副波浸锡时间")> 副波浸锡时间
End Enum
''' <summary>
''' 工艺参数 每个工艺都对应一个扩展的类型
''' </summary>
Public Enum TechStyleEx
    <StringValue("预热区")> Reflow预热区

    <StringValue("恒温区")> Reflow恒温区
    <StringValue("回流区")> Reflow回流区
    <StringValue("峰值温度")> Reflow峰值温度
    <StringValue("降温区")> Reflow降温区
    <StringValue("最大正斜率和负斜率")> Reflow最大正斜率和负斜率
    <StringValue("温度段分析")> Reflow温度段分析
    <StringValue("回流区2")> Reflow回流区2

    ''' <summary>
    ''' The groups start at 0 for Reflow (0 to 7), 100 for Wave (100 to 102) and 200 for Global (200
    ''' to 204).
    ''' </summary>
    <StringValue("预热区")> Wave预热区 = 100
    <StringValue("波峰区")> Wave波峰区
    <StringValue("峰谷区")> Wave峰谷区

    <StringValue("升温区")> Global升温区 = 200
    <StringValue("保温区")> Global保温区
    <StringValue("区间温度")> Global区间温度
    <StringValue("峰值温度")> Global峰值温度
    <StringValue("降温段")> Global降温段

End Enum
