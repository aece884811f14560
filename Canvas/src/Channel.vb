''' <summary>
''' One row of ChannelList. Rect, CheckRect and ColorRect are set while painting and used for hit-testing.
''' </summary>
Public Class Channel
    Public Property Text As String = ""
    Public Property Name As String
    ''' <summary>Line index of the channel.</summary>
    Public Property Tag As Object
    ''' <summary>Colour swatch, i.e. the channel colour.</summary>
    Public Property BackColor As Color
    Public Property ForeColor As Color
    ''' <summary>Visible.</summary>
    Public Property Checked As Boolean
    ''' <summary>Drawn bold, line drawn wider.</summary>
    Public Property Selected As Boolean
    ''' <summary>A Title row has no check box.</summary>
    Public Property tp As ChannelType = ChannelType.Channel
    Public Property Rect As Rectangle
    Public Property CheckRect As Rectangle
    Public Property ColorRect As Rectangle
End Class
