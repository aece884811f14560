''' <summary>
''' Holds serializable data of a recorded file: ChannelInfo describes how a channel is drawn,
''' DataFile ties the raw FileInfo to oven, tech and attributes, and FileInfo keeps samples in one
''' byte array with channels laid end to end, Length two-byte samples each. RemoveChannel and Fix
''' both rewrite that array through a memory stream.
''' </summary>
<Serializable()>
Public Class ChannelInfo
    Sub New()

    End Sub
    Public Property Title As String = String.Empty
    Public Property Color As Color
    Public Property Width As Single
        Get
            Return _wd
        End Get
        Set(value As Single)
            ' Once DrawWidth has moved away from Width, a new width keeps the three-point
            ' widening: Width 2 with DrawWidth 5, set to 3, gives DrawWidth 6.
            If Me.DrawWidth = Me.Width Or Me.DrawWidth = 0 Or _wd = 0 Then
                Me.DrawWidth = value
            Else
                Me.DrawWidth = value + 3
            End If
            _wd = value
        End Set
    End Property
    Private _wd As Single
    ''' <summary>
    ''' Not serialized, so a deserialized instance has 0 here, and the next Width assignment copies
    ''' the width exactly.
    ''' </summary>
    <NonSerialized()>
    Public DrawWidth As Single = 1
    Public Property Index As Integer
    Public Property Visible As Boolean

    Public Property Locate As PointF
    Public Property Display As Boolean

End Class
<Serializable()>
Public Class DataFile
    Public Property Data As FileInfo
    <NonSerialized()>
    Public CurrOven As Oven
    Public Property CurrOvenKey As String
    Public Property CurrTech As Tech
    Public Property CurrTechkey As String
    Public Property DownloadTm As DateTime
    Public Property Attrib As New List(Of KeyValuePair(Of String, String))

    <NonSerialized()>
    Public FileName As String
    Public Property SplitIndex As Integer

    Public Sub RemoveChannel(index As Integer)
        Dim ms As New ByteArray
        ' With Length 100, removing index 1 sets pos to 200 and skips bytes 200 to 399.
        Dim pos As Integer = index * Me.Data.Length * 2
        ms.Write(Data.Temp, 0, pos)
        ms.Write(Data.Temp, pos + Data.Length * 2, Data.Temp.Length - pos - Data.Length * 2)
        Data.Temp = ms.ToArray
        Data.ChannelNum -= 1
    End Sub
End Class
<Serializable()>
Public Class FileInfo
    Public Sub New()
        Length = 0
    End Sub
    Public Property Temp As Byte()
    Public Property Length As Integer
    Public Property StartTm As DateTime
    Public Property ChannelNum As Integer
    Public Property Inteval As Decimal

    Public Sub Fix(saveC As List(Of Integer))

        Dim pos As Integer = 0
        Dim cn As Integer = 0
        Using fs As New IO.MemoryStream
            For i = 0 To ChannelNum - 1
                If saveC.Contains(i) Then
                    fs.Write(Temp, pos, Length * 2)
                Else
                    ' Channels not in saveC are zero-filled rather than removed, so cn ends equal
                    ' to ChannelNum.
                    For j = 0 To Length * 2 - 1
                        fs.WriteByte(0)
                    Next
                End If
                cn += 1
                pos += Length * 2
            Next

            ChannelNum = cn
            Temp = fs.ToArray
        End Using
    End Sub
End Class
