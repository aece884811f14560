Imports Model
Imports XMLDB

' Mono's first use of its configuration system, of Windows Forms and of libgdiplus is not safe from several
' threads at once (an XmlSerializer reading the configuration while a NumTextBox was made failed the test, or
' crashed the test host), so test classes run one at a time, as Canvas's and MyData's do.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The settings store as the program uses it, and the .dat profile file.
''' </summary>
Public Class XmlDataBaseTests
    ''' <summary>
    ''' Uses MyDataBase as the program does, storing ovens, recipes and real-time settings in a new
    ''' folder and reading them back by name. It also round-trips a DataFile through XmlDataBase as
    ''' text in a file. Insert, Update and Delete return how many records they changed, and the test
    ''' checks that count at each step.
    ''' </summary>
    <Fact>
    Public Sub OvenTechAndRealConfigAreStoredByKey()
        ' DATAPATH is shared, and a new GUID folder keeps earlier runs' records out of the counts.
        MyDataBase.DATAPATH = Path.Combine(Path.GetTempPath(), "db" & Guid.NewGuid().ToString("N"))
        Dim o As New Oven With {.Name = "A", .Speed = 80, .HaveBottomZone = True, .IsCurr = True}
        o.Zone.Add(New ZoneInfo("1#", 60, 150, 140))
        o.Zone.Add(New ZoneInfo(40, 200))
        Assert.Equal(1, MyDataBase.Insert(o))
        ' Inserting the same oven a second time stores nothing and gives 0.
        Assert.Equal(0, MyDataBase.Insert(o))
        Assert.Equal(1, MyDataBase.Insert(New Oven With {.Name = "B"}))
        Dim a = MyDataBase.Select(Of Oven)("A")
        Assert.Equal(o.ObjKey, a.ObjKey)
        ' IsCurr does not come back from the store: it reads False though it was set True.
        Assert.False(a.IsCurr)
        ' Length 100 is the sum of the two zone lengths, 60 + 40.
        Assert.Equal(100D, a.Length)
        ' The two-argument ZoneInfo has no name, and the four-argument one carries the 140 that
        ' comes back as Temp2.
        Assert.Equal({"1#", Nothing}, a.Zone.Select(Function(z) z.Name))
        Assert.Equal({150D, 200D}, a.Zone.Select(Function(z) z.Temp))
        Assert.Equal(140D, a.Zone(0).Temp2)
        a.Name = "C" : a.Speed = 90
        Assert.Equal(1, MyDataBase.Update(a))
        ' Update still finds the renamed oven, so the record under A is replaced rather than
        ' copied.
        Assert.Null(MyDataBase.Select(Of Oven)("A"))
        Assert.Equal(90D, MyDataBase.Select(Of Oven)("C").Speed)
        Assert.Equal(1, MyDataBase.Delete(a))
        Assert.Equal({"B"}, MyDataBase.SelectAll(Of Oven).Select(Function(x) x.Name))

        Dim t As New Tech With {.Name = "T", .type = 2, .Tinning = 183}
        t.Items.Add(New TechItem(TechStyle.降温段) With {.SlopeFrom = -3})
        Assert.Equal(1, MyDataBase.Insert(t))
        Dim s = MyDataBase.Select(Of Tech)("T")
        Assert.Equal({t.ObjKey, "2", "183"}, {s.ObjKey, CStr(s.type), CStr(s.Tinning)})
        Assert.Equal(TechStyle.降温段, s.Items.Single.Style)
        s.Items.Add(New TechItem(TechStyle.升温段))
        Assert.Equal(1, MyDataBase.Update(s))
        ' Update replaces the stored item list, so one item becomes two.
        Assert.Equal(2, MyDataBase.SelectAll(Of Tech).Single.Items.Count)
        Assert.Equal(1, MyDataBase.Delete(s))
        Assert.Empty(MyDataBase.SelectAll(Of Tech))

        ' frmRealConfig: Update finds nothing the first time, so the settings are inserted.
        Dim rc As New RealConfig With {.MaxTemp = 250, .MinTemp = 20, .ToTemp = 217, .UpTemp = 183}
        Assert.Equal(0, MyDataBase.Update(rc))
        MyDataBase.Insert(rc)
        Assert.Equal(217D, MyDataBase.SelectAll(Of RealConfig).Single.ToTemp)
    End Sub

    <Fact>
    Public Sub DataFileRoundTripsThroughXmlFile()
        Dim t As New Tech With {.Name = "T", .type = 2, .Tinning = 183, .MaxPWI = 50}
        t.Items.Add(New TechItem(TechStyle.主波峰值) With {.FirstWaveTempFrom = 240})
        Dim o As New Oven With {.Name = "O", .Speed = 75, .InTime = 12, .HaveBottomZone = True}
        o.Zone.Add(New ZoneInfo("1#", 50, 120, 110))
        Dim df As New DataFile With {.CurrOven = o, .CurrOvenKey = o.ObjKey, .CurrTech = t, .CurrTechkey = t.ObjKey, .SplitIndex = 7,
            .Data = New Model.FileInfo With {.Temp = {&HFB, &H2E, 0, 1}, .Length = 2, .ChannelNum = 1, .Inteval = 0.5D, .StartTm = #1/2/2024 3:04:05 AM#}}
        Dim fn = Path.GetTempFileName()
        ' The file is written and read as UTF-8, so the XML text keeps the same encoding both
        ' ways.
        File.WriteAllText(fn, XmlDataBase.XmlSerializer(df), Text.Encoding.UTF8)
        Dim d = XmlDataBase.XmlDeserialize(Of DataFile)(File.ReadAllText(fn, Text.Encoding.UTF8))
        Assert.Equal(df.Data.Temp, d.Data.Temp)
        ' The interval is compared in the invariant culture, so the decimal point does not depend
        ' on the machine's culture.
        Assert.Equal({"2", "1", "0.5", "7"}, {CStr(d.Data.Length), CStr(d.Data.ChannelNum), d.Data.Inteval.ToString(Globalization.CultureInfo.InvariantCulture), CStr(d.SplitIndex)})
        Assert.Equal(df.Data.StartTm, d.Data.StartTm)
        Assert.Equal({o.ObjKey, "75", "12", "110"}, {d.CurrOven.ObjKey, CStr(d.CurrOven.Speed), CStr(d.CurrOven.InTime), CStr(d.CurrOven.Zone(0).Temp2)})
        Assert.True(d.CurrOven.HaveBottomZone)
        Assert.Equal(o.ObjKey, d.CurrOvenKey)
        ' MaxPWI was set to 50 but reads back as 0 from the file.
        Assert.Equal({t.ObjKey, "T", "2", "183", "0"}, {d.CurrTech.ObjKey, d.CurrTech.Name, CStr(d.CurrTech.type), CStr(d.CurrTech.Tinning), CStr(d.CurrTech.MaxPWI)})
        Assert.Equal(240D, d.CurrTech.Items.Single.FirstWaveTempFrom)
        Assert.Equal(TechStyle.主波峰值, d.CurrTech.Items(0).Style)
    End Sub
End Class
