Imports Model

''' <summary>
''' Checks rules of the Model types on small inputs. It covers how ChannelInfo's drawing width
''' follows its width, how channel blocks are dropped or zero-filled in sample bytes, ByteArray's
''' BCD dates and byte order, guide line values, enum display text, and deep cloning of a Tech.
''' </summary>
Public Class ModelRulesTests
    <Fact>
    Public Sub DrawWidthFollowsWidthUnlessBold()
        Dim c As New ChannelInfo
        c.Width = 2
        Assert.Equal(2.0F, c.DrawWidth)
        c.DrawWidth = 5
        c.Width = 4
        ' The 3 px that DrawWidth 5 added above Width 2 carries over to Width 4, giving 7.
        ' DrawWidth 4 equals Width, which ends the extra, so Width 3 gives 3.
        Assert.Equal(7.0F, c.DrawWidth)
        c.DrawWidth = 4
        c.Width = 3
        Assert.Equal(3.0F, c.DrawWidth)
    End Sub

    <Fact>
    Public Sub RemoveChannelDropsAndFixZeroFillsChannels()
        Dim bytes As Byte() = Enumerable.Range(1, 12).Select(Function(i) CByte(i)).ToArray
        ' The 12 bytes are 3 channels × 2 samples × 2 bytes, stored channel by channel.
        Dim df As New DataFile With {.Data = New Model.FileInfo With {.Temp = bytes, .Length = 2, .ChannelNum = 3}}
        df.RemoveChannel(1)
        ' Removing channel 1 drops its block, bytes 5 to 8.
        Assert.Equal(New Byte() {1, 2, 3, 4, 9, 10, 11, 12}, df.Data.Temp)
        Assert.Equal(2, df.Data.ChannelNum)
        Dim fi As New Model.FileInfo With {.Temp = bytes, .Length = 2, .ChannelNum = 3}
        fi.Fix(New List(Of Integer) From {0, 2})
        ' Fix keeps the listed channels 0 and 2 and zeroes the block of channel 1, leaving
        ' ChannelNum at 3.
        Assert.Equal(New Byte() {1, 2, 3, 4, 0, 0, 0, 0, 9, 10, 11, 12}, fi.Temp)
        Assert.Equal(3, fi.ChannelNum)
    End Sub

    <Fact>
    Public Sub ByteArrayReadsBcdDatesAndKeepsByteOrder()
        ' Each byte holds two BCD digits: 23 12 31 23 59 58 reads as year 2023, month 12, day 31,
        ' 23:59:58.
        Assert.Equal(#12/31/2023 11:59:58 PM#, New ByteArray(New Byte() {&H23, &H12, &H31, &H23, &H59, &H58}).ReadDate)
        ' Month 0 makes no valid date, so ReadDate gives Date.MinValue.
        Assert.Equal(Date.MinValue, New ByteArray(New Byte() {&H23, 0, 1, 0, 0, 0}).ReadDate)
        Assert.Equal(CByte(&H25), ByteArray.Int2Bcd(25))
        Assert.Equal(25, ByteArray.Bcd2Int(&H25))
        ' Samples: big-endian Int16 tenths of a degree.
        Assert.Equal(-1234S, New ByteArray(New Byte() {&HFB, &H2E}).ReadShort)
        Dim b As New ByteArray : b.WriteShort(-1234) : b.WriteInt(&H1020304)
        Assert.Equal(New Byte() {&HFB, &H2E, 1, 2, 3, 4}, b.ToArray)
        Dim l As New ByteArray(endianEnum.littleEndian) : l.WriteShort(-1234)
        Assert.Equal(New Byte() {&H2E, &HFB}, l.ToArray)
        ' GetThreeByte keeps the low three bytes of &H12345, in the order the endian asks for.
        Assert.Equal(New Byte() {1, &H23, &H45}, ByteArray.GetThreeByte(&H12345, endianEnum.bigEndian))
        Assert.Equal(New Byte() {&H45, &H23, 1}, ByteArray.GetThreeByte(&H12345, endianEnum.littleEndian))
        Assert.Equal(&H12345, New ByteArray(New Byte() {1, &H23, &H45}).ReadThree)
        Assert.Equal(&H12345, New ByteArray(New Byte() {&H45, &H23, 1}) With {.Endian = endianEnum.littleEndian}.ReadThree)
    End Sub

    <Fact>
    Public Sub HorizontalGuideLineKeepsItsValueInY()
        Dim h As New AssistLine With {.Tp = pub.MO.HorizontalLine}
        h.SingleValue = 217
        Assert.Equal(New PointF(0, 217), h.PT(0))
        Dim v = CType(New AssistLine With {.Tp = pub.MO.VerticalLine, .SingleValue = 30}.Clone, AssistLine)
        ' A vertical line keeps its value in X, and Clone carries SingleValue over.
        Assert.Equal(New PointF(30, 0), v.PT(0))
        Assert.Equal(30.0F, v.SingleValue)
    End Sub

    <Fact>
    Public Sub StringValueGivesAttributeTextElseName()
        Assert.Equal("降温斜率", StringValue.GetValue(TechStyle.降温段))
        Assert.Equal("主波浸锡时间", StringValue.GetValue(TechStyle.主波浸锡时间))
        Assert.Equal("Hand", StringValue.GetValue(pub.MO.Hand))
        ' A value with no attribute text gives its name, and an undefined value gives its number.
        Assert.Equal("7", StringValue.GetValue(CType(7, TechStyle)))
        ' frmSelectTechItem lists every TechStyle value once.
        Dim vals = [Enum].GetValues(GetType(TechStyle)).Cast(Of Integer).ToArray
        Assert.Equal({0, 1, 2, 3, 4, 100, 101, 102, 103, 104}, vals.OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub TechCloneIsDeepAndKeepsKey()
        Dim t As New Tech With {.Name = "T", .Tinning = 183, .IsCurr = True}
        t.Items.Add(New TechItem(TechStyle.升温段) With {.TempFrom = 150})
        Dim c = CType(t.Clone, Tech)
        Assert.Equal({t.ObjKey, "T", "183", "True"}, {c.ObjKey, c.Name, CStr(c.Tinning), CStr(c.IsCurr)})
        Assert.NotEqual(t.ObjKey, New Tech().ObjKey)
        ' Items are copied, so changing or adding to the clone's items leaves the original list as
        ' it was.
        Assert.NotSame(t.Items(0), c.Items(0))
        Assert.Equal(150D, c.Items(0).TempFrom)
        c.Items(0).TempFrom = 160
        c.Items.Add(New TechItem)
        Assert.Equal(150D, t.Items.Single.TempFrom)
    End Sub
End Class
