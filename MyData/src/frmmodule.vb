' Holds the program's shared state and start-up, and turns recorded temperature curves into report
' grids and summary text. main installs exception logging, loads or creates the single Config row
' into cfg, then runs frmCanvas; the other routines read cfg, so none may run before that. Curves
' arrive as HB.Lines, arrays of PointF whose Y is a temperature; a sample count times
' HB.CurrFileInfo.Interval gives seconds. FillDGV1 and FillDGV2 build a grouped header tree and
' one row per displayed, valid line from a Tech definition, using the crossing, slope and PWI
' helpers below. FillTwoPoint, FillTime2FenXi and FillWenduUpSpeed report on chosen spans, and
' durations appear in the unit cfg.CurrTimeUnit selects.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.ComponentModel
Imports XMLDB
Imports Model
Imports Canvas

Public Module frmmodule
    ''' <summary>
    ''' Standard Win32 values for the WM_DEVICECHANGE message and its DBT_ event and device-type
    ''' codes, for comparing against Message.Msg, WParam and the broadcast header in a window
    ''' procedure.
    ''' </summary>
    Public Const WM_DEVICECHANGE As Integer = &H219 'see msdn site
    Public Const DBT_DEVICEARRIVAL As Integer = &H8000
    Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    Public Const DBT_DEVTYP_VOLUME As Integer = &H2
    Public Const DBT_DEVTYP_PORT As Integer = &H3
    Public Const DBT_DEVTYP_DEVICEINTERFACE As UInt32 = 5

    Public DB As New MyDataBase
    Public Mykeyhex As String = "YOUR_KEY_HEX"
    Public pub As String = "ECF151A75D8B6B86A9186D1BD11F5BF0DE816D2A4B9E54174FEBA3A82423F875EBF11B1A0D8FA62B294C232D3F0A4A370137B910350BC19C2D606ED55B459586AAA76972BDC87CC530C70E70B40F36973A585459A285F62F6A6DEE89968D7361F376CBB573F129EFBE7640A32C584BE1D94F96B80BCD37960A2171CFC610EBF70D91C5DF2BBAE20CC6F287D7C3CE2F54AFA57302C596EEB011D28D013F25960C8ACE810AA1A9620894FAC3AF90DABFE4D93DC713937CE187B34ADD2743ECD45A417A45355AE8B01C853321C5900E96DF25540392A84E38248CCA998A3D2D77E6A2FBE19ECDBDCE18229D6A68D2905A2FCDAA6E129BBE11B1"
    Public rsa As New MyRSA
    Public Reged As Boolean = False
    Public RegCode As String
    Public SerialNumber As String
    ''' <summary>
    ''' The one Config record, filled by main before the first form opens. OutputTime, the
    ''' unit-suffix helpers and the Fill routines all read it without a null check.
    ''' </summary>
    Public cfg As Config
    Public ModbusHlp As Helper
    ''' <summary>Running under Mono, whose serial port, printing and preview need their own paths.</summary>
    Friend ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    ''' <summary>
    ''' Chooses how durations are presented. OutputTime and GetTimeUnitShort handle all four values;
    ''' SecondTo and ToSecond have no HHMMSS branch and return 0 for it, and GetTimeUnitShort2 gives
    ''' an empty suffix for it.
    ''' </summary>
    Public Enum TimeUnit
        Second
        Minute
        Hour
        HHMMSS
    End Enum

    ''' <summary>
    ''' Both exception handlers are installed first, so failures while the configuration loads are
    ''' logged too. DATAPATH is set before the first SelectAll so the store is read from the DATA
    ''' folder beside the executable; Application.Run then blocks until frmCanvas closes.
    ''' </summary>
    <STAThread>
    Sub main()
        Application.EnableVisualStyles()
        AddHandler Application.ThreadException, AddressOf ThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException

        ModbusHlp = New Helper
        ModbusHlp.BetteyVer = 2

        MyDataBase.DATAPATH = My.Application.Info.DirectoryPath & "\DATA"
        ' The first stored Config is used. On an empty store a default is created and inserted, so
        ' the store holds a Config row from the first run on.
        Dim lstCfg = MyDataBase.SelectAll(Of Config)
        If lstCfg.Count > 0 Then
            cfg = lstCfg(0)
        Else
            cfg = New Config()
            MyDataBase.Insert(Of Config)(cfg)
        End If

        Application.Run(New frmCanvas)
    End Sub

    ''' <summary>
    ''' Exceptions raised on the UI thread are appended to ThreadError.txt. Handling
    ''' Application.ThreadException replaces the default WinForms error dialog, so the application
    ''' keeps running after the failing event.
    ''' </summary>
    Public Sub ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        writelog("ThreadError.txt", e.Exception.ToString)
    End Sub
    ''' <summary>
    ''' Exceptions from other threads go to UnhandError.txt; IsTerminating is written first so the
    ''' log shows whether the runtime was ending the process.
    ''' </summary>
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        writelog("UnhandError.txt", e.IsTerminating.ToString & vbTab & e.ExceptionObject.ToString)
    End Sub
    ''' <summary>
    ''' Appends one line, stamped with Now, to the named file in the startup folder, creating it if
    ''' needed. Any write error is swallowed, so calling this from the exception handlers cannot
    ''' raise a second exception.
    ''' </summary>
    Public Sub writelog(ByVal fn As String, ByVal s As String)
        Try
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\" & fn, Now.ToString & " - " & s & vbCrLf, True)
        Catch ex As Exception

        End Try
    End Sub
    Public Structure CalcTempObj
        Dim flag As Integer
        Dim tFrom As Decimal
        Dim tTo As Decimal
        Dim FromCrossTemp As Decimal
        Dim FromCrossTime As Integer
        Dim ToCrossTemp As Decimal
        Dim ToCrossTime As Decimal
    End Structure

    ''' <summary>
    ''' Builds a random ARGB colour whose four components each take one of nine levels: 0, 32, 64 up
    ''' to 224, or 255. The first byte becomes alpha, so the colour can come out partly or fully
    ''' transparent.
    ''' </summary>
    Public Function RndColor() As Color
        Dim k As Byte
        Dim Tmp(3) As Byte
        For k = 0 To 3
            Randomize()
            ' Rnd returns a value in [0, 1), and the Single product is rounded when converted to
            ' Byte, giving 0 to 8. For example 0.53 gives 4.24, stored as 4 and scaled to 128
            ' below; only a product of 7.5 or more reaches 8, which maps to 255.
            Dim RV As Byte = Rnd() * 8
            If RV < 8 Then
                Tmp(k) = RV * 32
            Else
                Tmp(k) = 255
            End If
        Next

        Return Color.FromArgb(Tmp(0), Tmp(1), Tmp(2), Tmp(3))
    End Function
    ''' <summary>
    ''' Formats a number of seconds by its size. Over a day the hours include the days, so 90000
    ''' gives 25:00:00; from one hour it is HH:MM:SS, from one minute MM:SS (75 gives 01:15), and
    ''' below a minute the total seconds with one decimal (12.34 gives 12.3).
    ''' </summary>
    Public Function Secend2Time(ByVal a As Decimal) As String
        Dim tmp As Date = Nothing
        Dim span As New TimeSpan
        span = TimeSpan.FromSeconds(a)
        Dim rt As String = ""
        If span.Days > 0 Then
            Return String.Format("{0:00}", span.Hours + span.Days * 24) & ":" & String.Format("{0:00}", span.Minutes) & ":" & String.Format("{0:00}", span.Seconds)
        ElseIf span.Hours > 0 Then
            Return String.Format("{0:00}", span.Hours) & ":" & String.Format("{0:00}", span.Minutes) & ":" & String.Format("{0:00}", span.Seconds)
        ElseIf span.Minutes > 0 Then
            Return String.Format("{0:00}", span.Minutes) & ":" & String.Format("{0:00}", span.Seconds)
        Else
            Return String.Format("{0:0.0}", span.TotalSeconds)
        End If
    End Function
    ''' <summary>
    ''' Turns an "H:m:s", "m:s" or "ss" string into whole seconds, choosing the format by the number
    ''' of colon-separated parts; "1:02:03" gives 3723. Hours above 23, or text that does not match
    ''' the chosen format, make ParseExact throw.
    ''' </summary>
    Public Function Time2Secend(ByVal s As String) As Integer
        Dim endT As Date = Nothing

        Dim tArr() As String = Split(s, ":")

        Select Case tArr.Length
            Case 3
                endT = Date.ParseExact(s, "H:m:s", Nothing)
            Case 2
                endT = Date.ParseExact(s, "m:s", Nothing)
            Case 1
                endT = Date.ParseExact(s, "ss", Nothing)
        End Select

        ' Both parses take today's date for their date part, so the subtraction leaves only the
        ' parsed time of day.
        Dim startT As Date = Date.ParseExact("00", "ss", Nothing)


        Dim ret As TimeSpan = endT.Subtract(startT)

        Return ret.TotalSeconds
    End Function
    Public Delegate Sub deConnet(ByVal state As Boolean, ByVal str As String)
    Public Delegate Sub deDataChange(ByVal e As pubdef.DataType, ByVal obj As Object)

    ''' <summary>
    ''' Searches a curve for the first passage through startV and then the next passage through
    ''' endV, returning (samples between, from index, to index) when both are found. Reaching the
    ''' final sample with only the start found gives (-1, from, last); no start gives (-1, 0, 0); a
    ''' null line gives (0, 0, 0). Callers accept only a positive first item. A passage is a sample
    ''' equal to the level or a step from i to i+1 that strictly crosses it. Example: Y 20, 60, 110,
    ''' 160, 200 with levels 100 and 150 gives (1, 1, 2).
    ''' </summary>
    Private Function CheckCross(startV As Decimal, endV As Decimal, Line() As PointF) As Tuple(Of Integer, Integer, Integer)
        If Line Is Nothing Then
            Return New Tuple(Of Integer, Integer, Integer)(0, 0, 0)
        End If
        Dim cFrom As Integer = -1
        Dim cTo As Integer = -1

        For i As Integer = 0 To Line.Length - 1
            ' The first sample is only tested for lying above startV, not for equality or a
            ' crossing.
            If i = 0 Then
                If Line(i).Y > startV Then  '第一个点就比标记的点高 那么不可能存在保温
                    cFrom = i
                End If
            Else
                ' The last index is handled before any search, so it can never itself become the
                ' start or the end passage.
                If i = Line.Length - 1 Then
                    If Not cFrom = -1 Then
                        cTo = i
                        Return New Tuple(Of Integer, Integer, Integer)(-1, cFrom, cTo)
                    Else
                        Exit For
                    End If
                End If
                If cFrom = -1 Then
                    If Line(i).Y = startV Then
                        cFrom = i
                    Else
                        If i + 1 < Line.Length Then
                            If ((Line(i).Y > startV And Line(i + 1).Y < startV) Or (Line(i).Y < startV And Line(i + 1).Y > startV)) Then
                                cFrom = i
                            End If
                        End If
                    End If
                Else
                    ' endV is first tested on the sample after the one that set cFrom, so start
                    ' and end never share an index.
                    If Line(i).Y = endV Then
                        cTo = i
                        Return New Tuple(Of Integer, Integer, Integer)(cTo - cFrom, cFrom, cTo)
                    Else
                        If i + 1 < Line.Length Then
                            If ((Line(i).Y > endV And Line(i + 1).Y < endV) Or (Line(i).Y < endV And Line(i + 1).Y > endV)) Then
                                cTo = i
                                Return New Tuple(Of Integer, Integer, Integer)(cTo - cFrom, cFrom, cTo)
                            End If
                        End If
                    End If
                End If
            End If
        Next
        Return New Tuple(Of Integer, Integer, Integer)(-1, 0, 0)
    End Function

    Public Sub FillFenXiData(ByRef dgv1 As myMultiColHeaderDgv.MultiColHeaderDgv, ByVal fx As Tech)
        FillDGV1(frmCanvas.Ins.HB, dgv1, fx)
    End Sub

    ''' <summary>
    ''' Like CheckCross, but searches only from the curve's highest sample onward, for a passage
    ''' after the peak. cFrom starts at the peak index and moves to each later passage through
    ''' startV; the first passage through endV on a sample that did not just match startV ends the
    ''' search with (to − from, from, to). No endV passage gives (-1, 0, 0), a null line (0, 0, 0).
    ''' Example: Y 100, 250, 220, 190, 160, 130 with 200 and 150: peak at 1, start crossing at 2,
    ''' end crossing at 4, result (2, 2, 4).
    ''' </summary>
    Private Function LastCheckCross(startV As Decimal, endV As Decimal, Line() As PointF) As Tuple(Of Integer, Integer, Integer)
        If Line Is Nothing Then
            Return New Tuple(Of Integer, Integer, Integer)(0, 0, 0)
        End If
        Dim cFrom As Integer
        Dim cTo As Integer
        Dim flagF As Boolean = False

        Dim maxtup = GetMaxIndex(Line)
        cFrom = maxtup.Item1

        ' The loop stops one short of the end, so Line(i + 1) is always in range.
        For i As Integer = maxtup.Item1 To Line.Length - 2
            If Line(i).Y = startV Then
                cFrom = i
            Else
                If i + 1 < Line.Length Then
                    If ((Line(i).Y > startV And Line(i + 1).Y < startV) Or (Line(i).Y < startV And Line(i + 1).Y > startV)) Then
                        cFrom = i
                        Continue For
                    End If
                End If
                If cTo > cFrom Then
                    Continue For
                End If
                If Line(i).Y = endV Then
                    cTo = i
                    Return New Tuple(Of Integer, Integer, Integer)(cTo - cFrom, cFrom, cTo)
                Else
                    If i + 1 < Line.Length Then
                        If ((Line(i).Y > endV And Line(i + 1).Y < endV) Or (Line(i).Y < endV And Line(i + 1).Y > endV)) Then
                            cTo = i
                            Return New Tuple(Of Integer, Integer, Integer)(cTo - cFrom, cFrom, cTo)
                        End If
                    End If
                End If
            End If

        Next
        Return New Tuple(Of Integer, Integer, Integer)(-1, 0, 0)
    End Function
    ''' <summary>
    ''' Highest Y from startI through endI, with endI capped at the last sample, rounded to one
    ''' decimal. The running maximum starts at 0, so a range with no positive value returns 0;
    ''' FillDGV1 passes 0 and spl to get the peak before the split point.
    ''' </summary>
    Public Function CalcMaxTemp(Line() As PointF, startI As Integer, endI As Integer) As Decimal
        Dim maxT As Decimal = 0
        For i As Integer = startI To Math.Min(Line.Length - 1, endI)
            If Line(i).Y > maxT Then
                maxT = Line(i).Y
            End If
        Next
        Return Math.Round(maxT, 1)
    End Function

    ''' <summary>
    ''' Builds the main analysis table for one Tech. The first pass adds one grid column per
    ''' reported value and, in a TreeView handed to the grid, a node per item whose leaves match
    ''' those columns. The second pass adds a row per displayed, valid line and fills cells left to
    ''' right with tcolindex. Both Select Case blocks must add the same cells in the same order for
    ''' each style, EnableSlope and cfg.PWI, or values land under the wrong heading. Every PWI
    ''' computed is compared with fx.MaxPWI, which this method raises but never resets.
    ''' </summary>
    Public Sub FillDGV1(ByVal HB As MyCanvas, ByRef dgv1 As myMultiColHeaderDgv.MultiColHeaderDgv, ByVal fx As Tech)
        dgv1.Columns.Clear()
        Dim title As String
        Dim tmpTime As Integer

        Dim columnW As Integer
        If cfg.PWI Then
            columnW = 80
        Else
            columnW = 120
        End If

        ' This 25-pixel header row height is what the final height formula multiplies by the
        ' number of header levels.
        dgv1.ColumnHeadersHeight = 25

        Dim headerTree As New TreeView
        Dim index As Integer
        dgv1.Rows.Clear() 'Columns
        title = LanManage.Ins.GetString("通道")
        dgv1.Columns.Add("td", title)
        headerTree.Nodes.Add(title)

        ' Any exception while building headers is discarded, and the method goes on to the data
        ' rows with whatever columns exist by then.
        Try
            For index = 0 To fx.Items.Count - 1
                title = fx.Items(index).Title
                If String.IsNullOrEmpty(title) Then
                    ' Items without their own title show the localized name of their style.
                    title = LanManage.Ins.GetString(StringValue.GetValue(fx.Items(index).Style))
                End If
                ' Each style adds a top node carrying its temperature range, then, with
                ' cfg.RptTech, a middle node with the target range, and finally leaf nodes in the
                ' same order as the columns it adds.
                Select Case fx.Items(index).Style
                    Case TechStyle.升温段  ' 升温时间
                        Dim tItem = fx.Items(index)
                        title &= String.Format("({0}->{1}℃)", tItem.TempFrom, tItem.TempTo)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}{2}", OutputTime(tItem.TimeFrom), OutputTime(tItem.TimeTo), GetTimeUnitShort2()))
                            t1Node.Nodes.Add(tt)
                            ' t1Node moves down to the target-range node so the leaves hang one
                            ' level deeper, giving the three header rows that the height formula
                            ' allows for when RptTech is on.
                            t1Node = tt
                        End If
                        title = LanManage.Ins.GetString("时间")
                        title = String.Format(title & "({0})", GetTimeUnitShort())
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, title)
                        If fx.Items(index).EnableSlope Then
                            title = LanManage.Ins.GetString("斜率") & "(℃/S)"
                            t1Node.Nodes.Add(title)
                            dgv1.Columns.Add(title & index, title)
                        End If
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If

                    Case TechStyle.升温斜率, TechStyle.降温段 ' 保温开始 And 保温结束
                        Dim tItem = fx.Items(index)
                        title &= String.Format("({0}->{1}℃)", tItem.TempFrom, tItem.TempTo)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}℃/S", tItem.SlopeFrom, tItem.SlopeTo))
                            t1Node.Nodes.Add(tt)
                            t1Node = tt
                        End If
                        title = LanManage.Ins.GetString("斜率") & "(℃/S)"
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, title)
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If

                    Case TechStyle.以上时间 ' 速凝时间
                        Dim tItem = fx.Items(index)
                        title &= String.Format("({0}℃)", tItem.Temp)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}{2}", OutputTime(tItem.TimeFrom), OutputTime(tItem.TimeTo), GetTimeUnitShort2()))
                            t1Node.Nodes.Add(tt)
                            t1Node = tt
                        End If
                        title = LanManage.Ins.GetString("时间")
                        title = String.Format(title & "({0})", GetTimeUnitShort())
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, "SJ")
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If

                    Case TechStyle.主波浸锡时间 ' 一次波峰时间
                        Dim tItem = fx.Items(index)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}S", tItem.FirstWaveTimeFrom, tItem.FirstWaveTimeTo))
                            t1Node.Nodes.Add(tt)
                            t1Node = tt
                        End If
                        title = LanManage.Ins.GetString("时间")
                        title = String.Format(title & "({0})", "S")
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, "SJ")
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If
                    Case TechStyle.副波浸锡时间 ' 二次波峰时间
                        Dim tItem = fx.Items(index)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}S", tItem.SecondWaveTimeFrom, tItem.SecondWaveTimeTo))
                            t1Node.Nodes.Add(tt)
                            t1Node = tt
                        End If
                        title = LanManage.Ins.GetString("时间")
                        title = String.Format(title & "({0})", "S")
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, "SJ")
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If
                    Case TechStyle.峰值温度, TechStyle.预热区峰值  ' 速凝温度  一次波峰顶点温度
                        Dim tItem = fx.Items(index)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}℃", tItem.TempFrom, tItem.TempTo))
                            t1Node.Nodes.Add(tt)
                            t1Node = tt
                        End If
                        title = String.Format("{0}(℃)", LanManage.Ins.GetString("温度"))
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, "WD")
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If
                    Case TechStyle.副波峰值  ' 二次波峰顶点温度
                        Dim tItem = fx.Items(index)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}℃", tItem.SecondWaveTempFrom, tItem.SecondWaveTempTo))
                            t1Node.Nodes.Add(tt)
                            t1Node = tt
                        End If
                        title = String.Format("{0}(℃)", LanManage.Ins.GetString("温度"))
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, "WD")
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If
                    Case TechStyle.主波峰值  ' 一次波峰顶点温度
                        Dim tItem = fx.Items(index)
                        Dim t1Node As New TreeNode(title)
                        headerTree.Nodes.Add(t1Node)
                        If cfg.RptTech Then
                            Dim tt As New TreeNode(String.Format("{0}->{1}℃", tItem.FirstWaveTempFrom, tItem.FirstWaveTempTo))
                            t1Node.Nodes.Add(tt)
                            t1Node = tt
                        End If
                        title = String.Format("{0}(℃)", LanManage.Ins.GetString("温度"))
                        t1Node.Nodes.Add(title)
                        dgv1.Columns.Add(title & index, "WD")
                        If cfg.PWI Then
                            dgv1.Columns.Add(title & index, "PWI")
                            t1Node.Nodes.Add("PWI")
                        End If
                End Select
            Next

            ' The tree is attached once all columns exist; its leaves were added in the same order
            ' as the columns.
            dgv1.myColHeaderTreeView = headerTree

            ' Sorting is switched off so the rows stay in the order of HB.Lines.
            For i As Integer = 0 To dgv1.Columns.Count - 1
                dgv1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Catch ex As Exception
        End Try
        ' Without a loaded data file or a file name there is no curve to analyse, so only the
        ' headers are shown.
        If HB.CurrDataFile Is Nothing AndAlso HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        Dim spl As Integer = 0

        ' The split index comes from the loaded DataFile when there is one, otherwise from the
        ' file info.
        If HB.CurrDataFile Is Nothing Then
            spl = HB.CurrFileInfo.SplitIndex
        Else
            spl = HB.CurrDataFile.SplitIndex
        End If
        ' One WaveData is reused for every line; its WaveLine and WaveList are replaced for each
        ' row before they are read.
        Dim FirstWave As New WaveData
        ' For a Tech of type 2, a split index of 0 or less, or at or beyond the longest line, is
        ' recomputed from all lines by WaveHelper.CalcSplitAnaly and written back to whichever
        ' object supplied it, so the next call reuses it. A result of 0 ends the method with
        ' headers only.
        If fx.type = 2 Then
            If spl <= 0 Or spl >= HB.Lines.Max(Function(x) x.Line.Length) Then
                spl = WaveHelper.CalcSplitAnaly(HB.Lines.ToArray(), HB.CurrFileInfo.Interval)
                If spl = 0 Then
                    Exit Sub
                End If
                If Not HB.CurrDataFile Is Nothing Then
                    HB.CurrDataFile.SplitIndex = spl
                Else
                    HB.CurrFileInfo.SplitIndex = spl
                End If
            End If
        End If

        Dim colIndex(6) As Integer '
        Dim tcolindex As Integer
        If HB.Lines Is Nothing Then Exit Sub
        Try
            For i = 0 To HB.Lines.Count - 1
                ' Hidden or invalid lines get no row. CurrChannel is indexed by the line index, so
                ' channel titles and colours follow HB.Lines.
                If HB.Lines(i).Display AndAlso Not HB.Lines(i).Invalid Then
                    Dim dr As Model.LineInfo = HB.Lines(i)
                    index = dgv1.Rows.Add()
                    Dim row As DataGridViewRow = dgv1.Rows(index)
                    row.Cells(0).Value = HB.CurrChannel(i).Title
                    row.Cells(0).Style.ForeColor = HB.CurrChannel(i).color
                    '首先获取该炉次的全部保温波峰 用于今后的计算用途
                    If HB.Lines(i).MaxTemp > 180 Then
                        ' Only lines whose MaxTemp is above 180 are searched for waves, in a copy
                        ' of the samples from spl to the end: a 500-sample line with spl 200 gives
                        ' 300 samples. Other lines get an empty list, so every wave-based cell on
                        ' their row shows "-".
                        ReDim FirstWave.WaveLine(HB.Lines(i).Line.Length - (spl) - 1)
                        Array.Copy(HB.Lines(i).Line, spl, FirstWave.WaveLine, 0, FirstWave.WaveLine.Length)
                        FirstWave.WaveList = WaveHelper.FindWave(HB.CurrFileInfo.Interval, FirstWave.WaveLine, fx.Tinning)
                    Else
                        FirstWave.WaveList = New List(Of Wave)
                    End If

                    '开始计算工艺参数
                    tcolindex = 1
                    Dim ss As DataGridViewCellStyle = row.DefaultCellStyle
                    ss.Alignment = DataGridViewContentAlignment.MiddleCenter
                    For fi = 0 To fx.Items.Count - 1
                        Dim tech = fx.Items(fi)
                        Select Case tech.Style
                            ' Peak before the split: the highest Y from index 0 through spl.
                            Case TechStyle.预热区峰值 ' 一次波峰顶点温度
                                Dim tmpUpp As Decimal = CalcMaxTemp(HB.Lines(i).Line, 0, spl)
                                row.Cells(tcolindex).Value = tmpUpp
                                Dim vp As Decimal = CalcPWI(tmpUpp, tech.TempFrom, tech.TempTo)
                                ' A larger magnitude replaces fx.MaxPWI with its sign kept, so it
                                ' ends as the worst deviation over all items and lines; the other
                                ' cases repeat this step.
                                If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                    fx.MaxPWI = vp
                                End If
                                If cfg.YuJing Then
                                    ' A PWI beyond ±100 means the value left the item's range (see
                                    ' CalcPWI); with cfg.YuJing the value cell is then shaded
                                    ' yellow.
                                    If Math.Abs(vp) > 100 Then
                                        row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                    End If
                                End If
                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                    ' The PWI cell is red when the value is outside the range and
                                    ' green inside it.
                                    row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.主波峰值 ' 一次波峰顶点温度
                                Dim vp As Decimal
                                ' With two or more waves the second wave's peak is reported, with
                                ' one wave the first; below fx.Tinning or without any wave the
                                ' cell shows "-".
                                If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count >= 1 Then
                                    Dim tmpUppX As Decimal
                                    If FirstWave.WaveList.Count > 1 Then '最近两个波峰 再次波峰时间=2的时间
                                        tmpUppX = FirstWave.WaveList(1).MaxP.Y
                                        row.Cells(tcolindex).Value = tmpUppX
                                    ElseIf FirstWave.WaveList.Count = 1 Then
                                        tmpUppX = FirstWave.WaveList(0).MaxP.Y
                                        row.Cells(tcolindex).Value = tmpUppX
                                    End If

                                    vp = CalcPWI(tmpUppX, tech.FirstWaveTempFrom, tech.FirstWaveTempTo)
                                    If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                        fx.MaxPWI = vp
                                    End If
                                    If cfg.YuJing Then
                                        If Math.Abs(vp) > 100 Then
                                            row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                        End If
                                    End If
                                Else
                                    row.Cells(tcolindex).Value = "-"
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count >= 1 Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.副波峰值  ' 二次波峰顶点温度
                                Dim vp As Decimal
                                ' Needs at least two waves and reports the first wave's peak.
                                If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count > 1 Then
                                    Dim tmpUppX As Single = FirstWave.WaveList(0).MaxP.Y
                                    row.Cells(tcolindex).Value = tmpUppX

                                    vp = CalcPWI(tmpUppX, tech.SecondWaveTempFrom, tech.SecondWaveTempTo)
                                    If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                        fx.MaxPWI = vp
                                    End If
                                    If cfg.YuJing Then
                                        If Math.Abs(vp) > 100 Then
                                            row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                        End If
                                    End If
                                Else
                                    row.Cells(tcolindex).Value = "-"
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count > 1 Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.主波浸锡时间 ' 一次波峰时间
                                Dim vp As Decimal
                                ' Counts consecutive samples at or above fx.Tinning from the
                                ' chosen wave's UpP.X onward: samples below it before the count
                                ' starts are skipped, and the first one below it afterwards ends
                                ' the count.
                                If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count >= 1 Then
                                    Dim tmpUppTime As Decimal = 0
                                    Dim tmp As Decimal
                                    If FirstWave.WaveList.Count > 1 Then '最近两个波峰 再次波峰时间=2的时间
                                        '第二个波峰向前推直至温度小于速凝温度
                                        For tmp = FirstWave.WaveList(1).UpP.X To HB.Lines(i).Line.Length - 1
                                            If HB.Lines(i).Line(tmp).Y >= fx.Tinning Then
                                                tmpUppTime += 1
                                            Else
                                                If tmpUppTime > 0 Then
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    ElseIf FirstWave.WaveList.Count = 1 Then
                                        '第一个波峰向前推直至温度小于速凝温度
                                        For tmp = FirstWave.WaveList(0).UpP.X To HB.Lines(i).Line.Length - 1
                                            If HB.Lines(i).Line(tmp).Y >= fx.Tinning Then
                                                tmpUppTime += 1
                                            Else
                                                If tmpUppTime > 0 Then
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' The sample count times Interval gives seconds: Y 240, 250,
                                    ' 245, 230 with fx.Tinning 235 counts 3, which at 0.5 s per
                                    ' sample is 1.5 s.
                                    tmpUppTime = tmpUppTime * HB.CurrFileInfo.Interval
                                    row.Cells(tcolindex).Value = tmpUppTime.ToString("0.0")

                                    vp = CalcPWI(tmpUppTime, tech.FirstWaveTimeFrom, tech.FirstWaveTimeTo)
                                    If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                        fx.MaxPWI = vp
                                    End If
                                    If cfg.YuJing Then
                                        If Math.Abs(vp) > 100 Then
                                            row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                        End If
                                    End If
                                Else
                                    row.Cells(tcolindex).Value = "-"
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count >= 1 Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.副波浸锡时间 ' 二次波峰时间 
                                '选择从启动到一次波峰最高点之间的二次波峰高点
                                Dim vp As Decimal
                                ' Same counting as for 主波浸锡时间, but limited to the span from the
                                ' first wave's UpP.X to the second's, and it needs at least two
                                ' waves.
                                If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count > 1 Then
                                    Dim tmpUppTime As Decimal = 0
                                    Dim tmp As Decimal
                                    '第二个波峰退后推直至温度小于速凝温度
                                    For tmp = FirstWave.WaveList(0).UpP.X To FirstWave.WaveList(1).UpP.X
                                        If HB.Lines(i).Line(tmp).Y >= fx.Tinning Then
                                            tmpUppTime += 1
                                        Else
                                            If tmpUppTime > 0 Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    tmpUppTime = tmpUppTime * HB.CurrFileInfo.Interval
                                    row.Cells(tcolindex).Value = tmpUppTime.ToString("0.0")

                                    vp = CalcPWI(tmpUppTime, tech.SecondWaveTimeFrom, tech.SecondWaveTimeTo)
                                    If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                        fx.MaxPWI = vp
                                    End If
                                    If cfg.YuJing Then
                                        If Math.Abs(vp) > 100 Then
                                            row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                        End If
                                    End If
                                Else
                                    row.Cells(tcolindex).Value = "-"
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If HB.Lines(i).MaxTemp >= fx.Tinning AndAlso Not FirstWave.WaveList Is Nothing AndAlso FirstWave.WaveList.Count > 1 Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.升温段  ' 首先检查是否存在保温

                                Dim rt As Tuple(Of Integer, Integer, Integer) = CheckCross(tech.TempFrom, tech.TempTo, HB.Lines(i).Line)
                                ' Only a positive sample count counts as found; the time is that
                                ' count times Interval, shown in the configured unit.
                                Dim statusF As Boolean = rt.Item1 > 0
                                row.Cells(tcolindex).Value = If(rt.Item1 > 0, OutputTime(rt.Item1 * HB.CurrFileInfo.Interval), "-")

                                Dim vp As Decimal
                                If statusF Then
                                    vp = CalcPWI(rt.Item1 * HB.CurrFileInfo.Interval, tech.TimeFrom, tech.TimeTo)
                                    If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                        fx.MaxPWI = vp
                                    End If
                                    If cfg.YuJing Then
                                        If Math.Abs(vp) > 100 Then
                                            row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                        End If
                                    End If
                                End If
                                If tech.EnableSlope Then
                                    tcolindex = tcolindex + 1
                                    If statusF Then
                                        ' Slope is the fixed temperature span over the crossing
                                        ' time: 100 to 150 ℃ crossed between indices 1 and 2 at 2
                                        ' s per sample gives 50 / 2 = 25.00 ℃/S.
                                        Dim slp As Decimal = (tech.TempTo - tech.TempFrom) / ((rt.Item3 - rt.Item2) * HB.CurrFileInfo.Interval)
                                        row.Cells(tcolindex).Value = slp.ToString("0.00")
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If statusF Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.降温段  '保温开始
                                ' Uses the part after the peak and reports the smallest step slope
                                ' (Desc False). 升温斜率 below uses the first crossings and the
                                ' largest step slope.
                                Dim rt As Tuple(Of Integer, Integer, Integer) = LastCheckCross(tech.TempFrom, tech.TempTo, HB.Lines(i).Line)
                                ' When no passage is found the slope cell is left empty, while the
                                ' PWI cell shows "-".
                                Dim statusF As Boolean = rt.Item1 > 0
                                Dim slp As Decimal
                                If statusF Then
                                    ' Step slopes after the peak are negative on a falling curve,
                                    ' so taking the smallest here picks the steepest fall.
                                    slp = CalcSlope(HB.Lines(i).Line, tech.TimeLen, HB.CurrFileInfo.Interval, rt.Item2, rt.Item3, False)
                                    row.Cells(tcolindex).Value = slp
                                End If

                                Dim vp As Decimal
                                If statusF Then
                                    vp = CalcPWI(slp, tech.SlopeFrom, tech.SlopeTo)
                                    If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                        fx.MaxPWI = vp
                                    End If
                                    If cfg.YuJing Then
                                        If Math.Abs(vp) > 100 Then
                                            row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                        End If
                                    End If
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If statusF Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.升温斜率  '保温结束
                                Dim rt As Tuple(Of Integer, Integer, Integer) = CheckCross(tech.TempFrom, tech.TempTo, HB.Lines(i).Line)
                                Dim statusF As Boolean = rt.Item1 > 0
                                Dim slp As Decimal
                                If statusF Then
                                    slp = CalcSlope(HB.Lines(i).Line, tech.TimeLen, HB.CurrFileInfo.Interval, rt.Item2, rt.Item3, True)
                                    row.Cells(tcolindex).Value = slp

                                End If

                                Dim vp As Decimal
                                If statusF Then
                                    vp = CalcPWI(slp, tech.SlopeFrom, tech.SlopeTo)
                                    If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                        fx.MaxPWI = vp
                                    End If
                                    If cfg.YuJing Then
                                        If Math.Abs(vp) > 100 Then
                                            row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                        End If
                                    End If
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If statusF Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.以上时间  ' 速凝时间
                                Dim num As Decimal = 0
                                ' Counts every sample at or above tech.Temp anywhere on the line,
                                ' whether or not they are consecutive: 40 such samples at 0.5 s
                                ' give 20 s. A zero total shows "-" and suppresses the shading and
                                ' the PWI value.
                                For idx = 0 To HB.Lines(i).Line.Length - 1
                                    If HB.Lines(i).Line(idx).Y >= tech.Temp Then
                                        num = num + 1
                                    End If
                                Next
                                num = num * HB.CurrFileInfo.Interval
                                row.Cells(tcolindex).Value = If(num <> 0, OutputTime(num), "-")

                                Dim vp As Decimal = CalcPWI(num, tech.TimeFrom, tech.TimeTo)
                                If Math.Abs(vp) > Math.Abs(fx.MaxPWI) Then
                                    fx.MaxPWI = vp
                                End If
                                If cfg.YuJing Then
                                    If Math.Abs(vp) > 100 AndAlso num <> 0 Then
                                        row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                    End If
                                End If

                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If num <> 0 Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                            Case TechStyle.峰值温度 ' 速凝温度
                                '取最高温度
                                row.Cells(tcolindex).Value = HB.Lines(i).MaxTemp
                                ' ts is zero when the item's range is a single value; CalcPWI then
                                ' returns 0, the PWI cell shows "-" and no shading is applied.
                                Dim ts As Decimal = tech.TempFrom - tech.TempTo
                                Dim vp As Decimal = CalcPWI(HB.Lines(i).MaxTemp, tech.TempFrom, tech.TempTo)
                                If (cfg.YuJing AndAlso Math.Abs(vp) > 100) And ts <> 0 Then
                                    row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                End If
                                If cfg.PWI Then
                                    tcolindex = tcolindex + 1
                                    If ts <> 0 Then
                                        row.Cells(tcolindex).Value = String.Format("{0}%", vp)
                                        row.Cells(tcolindex).Style.ForeColor = If(Math.Abs(vp) > 100, Color.Red, Color.Green)
                                    Else
                                        row.Cells(tcolindex).Value = "-"
                                    End If
                                End If
                                tcolindex = tcolindex + 1
                        End Select
                    Next

                    dr = Nothing

                End If
            Next

            ' Both scroll positions are reset before resizing. The grid's parent must be a Panel;
            ' any other parent throws InvalidCastException, which the Catch below reports in a
            ' message box.
            CType(dgv1.Parent, Panel).HorizontalScroll.Value = 0
            CType(dgv1.Parent, Panel).VerticalScroll.Value = 0

            dgv1.Location = New Point(0, 0)
            ' The grid is sized to show every row without its own scrollbar: header levels (3 with
            ' RptTech, else 2) times 25, plus each row's template height and one pixel, plus 10.
            ' Two rows of height 22 without RptTech give 50 + 46 + 10 = 106.
            dgv1.Height = dgv1.ColumnHeadersHeight * (If(cfg.RptTech, 3, 2)) + ((dgv1.RowTemplate.Height + 1) * dgv1.RowCount) + 10
            dgv1.Width = dgv1.Parent.Width - 5

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Average rate between two samples: the Y difference over the index difference times the
    ''' sampling interval, so 100 at index 10 and 150 at index 30 at 0.5 s give 50 / 10 = 5 ℃/S.
    ''' Equal indices divide by zero, and converting the resulting infinity or NaN to Decimal throws
    ''' OverflowException.
    ''' </summary>
    Private Function CalcAvgSlope(line() As PointF, inteval As Decimal, startIndex As Integer, endIndex As Integer) As Decimal
        Dim avg As Decimal = (line(endIndex).Y - line(startIndex).Y) / (CType((endIndex - startIndex) * inteval, Single))
        Return avg
    End Function
    ''' <summary>
    ''' Index and value of the highest Y. The strict comparison keeps the earliest index on ties; an
    ''' empty array returns (0, Single.MinValue).
    ''' </summary>
    Private Function GetMaxIndex(line() As PointF) As Tuple(Of Integer, Single)
        Dim tmpMaxT As Single = Single.MinValue
        Dim maxIndex As Integer = 0
        For i As Integer = 0 To line.Length - 1
            If tmpMaxT < line(i).Y Then
                tmpMaxT = line(i).Y
                maxIndex = i
            End If
        Next

        Return New Tuple(Of Integer, Single)(maxIndex, tmpMaxT)
    End Function

    ''' <summary>
    ''' Rate of change between sample indices tFrom and tTo. With jg 0 or less it is the overall
    ''' average, rounded to one decimal, and 0 when the indices are equal. Otherwise the span is cut
    ''' into steps of jg seconds, a slope is computed per step, and Desc decides which one is
    ''' returned: the largest when True, the smallest when False, rounded to two decimals.
    ''' </summary>
    Private Function CalcSlope(Line() As PointF, jg As Integer, inteval As Decimal, tFrom As Integer, tTo As Integer, Optional Desc As Boolean = True) As Decimal
        Dim sp As Decimal

        Dim tmpList As New List(Of Single)
        If jg <= 0 Then
            Dim timelen As Decimal = CType(tTo - tFrom, Decimal) * inteval
            If timelen <> 0 Then
                sp = Math.Round((Line(tTo).Y - Line(tFrom).Y) / timelen, 1)
            Else
                sp = 0
            End If
        Else
            Dim jgNum As Integer

            ' Samples per step, at least 1 and rounded to the nearest whole number with halves to
            ' even: jg 2 at 0.5 s gives 4, while jg 1 at 0.4 s gives 2.5, stored as 2.
            jgNum = Math.Max(1, jg / inteval)
            Dim endIndex As Integer
            Dim i As Integer = tFrom
            '计算即 当前点-向后一个jg
            If Line.Length > tTo Then
                ' Steps start at tFrom and stop at tTo: with tFrom 0, tTo 10 and four samples per
                ' step they are 0→4, 4→8 and a clipped 8→10, whose divisor becomes 2 × 2 / 4 = 1 s
                ' instead of 2 s.
                Do
                    Dim startY = Line(i).Y
                    endIndex = i + jgNum
                    If Not endIndex < tTo Then
                        endIndex = tTo
                    End If
                    Dim endY = Line(endIndex).Y
                    ' A clipped last step is divided by its own share of jg.
                    tmpList.Add((endY - startY) / (jg * (endIndex - i) / jgNum))
                    i = endIndex
                Loop While i < tTo
            End If
            ' SortSingle orders ascending, so with Desc False the smallest step slope comes first
            ' and is returned.
            If Desc Then
                tmpList.Sort(AddressOf SortSingleDesc)
            Else
                tmpList.Sort(AddressOf SortSingle)
            End If

            sp = Math.Round(tmpList(0), 2)
        End If


        Return sp
    End Function

    ''' <summary>
    ''' Builds the forecast table from each line's ForeCastLine. Only 升温段 and 降温段 (time, slope,
    ''' optional PWI), 以上时间 (time, optional PWI) and 峰值温度 (temperature, optional PWI) get columns;
    ''' other styles are left out of both passes. For each line the items' Tag properties are reset
    ''' and used as scratch results while ForeCastLine is scanned once, then the row is written from
    ''' them, so the Tags keep the last line's values after the call. PWI cells here hold the bare
    ''' number, without the % sign FillDGV1 adds.
    ''' </summary>
    Public Sub FillDGV2(ByVal HB As MyCanvas, ByVal dgv1 As myMultiColHeaderDgv.MultiColHeaderDgv, ByVal fx As Tech)
        dgv1.Columns.Clear()
        Dim title As String
        Dim tmpTime As Integer

        Dim columnW As Integer
        If cfg.PWI Then
            columnW = 80
        Else
            columnW = 120
        End If

        dgv1.ColumnHeadersHeight = 25

        Dim headerTree As New TreeView

        dgv1.Rows.Clear() 'Columns
        dgv1.Columns.Clear()
        title = LanManage.Ins.GetString("预测")
        dgv1.Columns.Add("td", title)
        headerTree.Nodes.Add(title)
        Try
            dgv1.Columns(dgv1.Columns.Count - 1).Width = 100
            For i As Integer = 0 To fx.Items.Count - 1
                title = fx.Items(i).Title
                If String.IsNullOrEmpty(title) Then
                    title = LanManage.Ins.GetString(fx.Items(i).Style.ToString)
                End If
                If fx.Items(i).Style = TechStyle.升温段 OrElse fx.Items(i).Style = TechStyle.降温段 Then
                    Dim tItem = fx.Items(i)
                    title &= String.Format("({0}->{1}℃)", tItem.TempFrom, tItem.TempTo)
                    Dim t1Node As New TreeNode(title)
                    headerTree.Nodes.Add(t1Node)
                    title = LanManage.Ins.GetString("时间")
                    title = String.Format(title & "({0})", GetTimeUnitShort())
                    t1Node.Nodes.Add(title)

                    dgv1.Columns.Add(title & i, title)
                    dgv1.Columns(dgv1.Columns.Count - 1).Width = columnW

                    title = LanManage.Ins.GetString("斜率")
                    t1Node.Nodes.Add(title)
                    dgv1.Columns.Add(title & i, title)
                    dgv1.Columns(dgv1.Columns.Count - 1).Width = columnW

                    If cfg.PWI Then
                        dgv1.Columns.Add(title & i, "PWI")
                        t1Node.Nodes.Add("PWI")
                        dgv1.Columns(dgv1.Columns.Count - 1).Width = columnW
                    End If

                ElseIf fx.Items(i).Style = TechStyle.以上时间 Then
                    Dim tItem = fx.Items(i)
                    title &= String.Format("({0}℃)", tItem.Temp)
                    Dim t1Node As New TreeNode(title)
                    headerTree.Nodes.Add(t1Node)
                    title = LanManage.Ins.GetString("时间")
                    title = String.Format(title & "({0})", GetTimeUnitShort())
                    t1Node.Nodes.Add(title)
                    dgv1.Columns.Add(title & i, "SJ")
                    dgv1.Columns(dgv1.Columns.Count - 1).Width = columnW
                    If cfg.PWI Then
                        dgv1.Columns.Add(title & i, "PWI")
                        t1Node.Nodes.Add("PWI")
                        dgv1.Columns(dgv1.Columns.Count - 1).Width = columnW
                    End If
                ElseIf fx.Items(i).Style = TechStyle.峰值温度 Then
                    Dim tItem = fx.Items(i)
                    title &= "(℃)"
                    Dim t1Node As New TreeNode(title)
                    headerTree.Nodes.Add(t1Node)
                    title = LanManage.Ins.GetString("温度")
                    title = String.Format(title & "({0})", "℃")
                    ' The leaf under 峰值温度 shows the target range itself, such as "230-250",
                    ' replacing the two titles built just before it.
                    title = tItem.TempFrom & "-" & tItem.TempTo
                    t1Node.Nodes.Add(title)
                    dgv1.Columns.Add(title & i, "WD")
                    dgv1.Columns(dgv1.Columns.Count - 1).Width = columnW
                    If cfg.PWI Then
                        dgv1.Columns.Add(title & i, "PWI")
                        t1Node.Nodes.Add("PWI")
                        dgv1.Columns(dgv1.Columns.Count - 1).Width = columnW
                    End If

                End If
            Next

            dgv1.myColHeaderTreeView = headerTree


            For i As Integer = 0 To dgv1.Columns.Count - 1
                dgv1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Catch ex As Exception
        End Try


        Dim colIndex(6) As Integer '


        If HB.Lines Is Nothing Then Exit Sub
        Try
            For i = 0 To HB.Lines.Count - 1
                ' Lines without a forecast are skipped, like hidden or invalid ones.
                If HB.Lines(i).Display AndAlso Not HB.Lines(i).Invalid AndAlso Not HB.Lines(i).ForeCastLine Is Nothing Then
                    ' Tags are reset for every line so values from the previous line do not carry
                    ' over: a three-element Decimal array for 升温段 and 降温段, and a 0 accumulator for
                    ' 以上时间 and 峰值温度.
                    For Each ti As Model.TechItem In fx.Items
                        Select Case ti.Style
                            Case TechStyle.升温段, TechStyle.降温段
                                ti.Tag = New Decimal(2) {}
                            Case TechStyle.以上时间
                                ti.Tag = 0
                            Case TechStyle.峰值温度
                                ti.Tag = 0
                        End Select
                    Next
                    Dim dr As Model.LineInfo = HB.Lines(i)
                    For idx = 0 To dr.ForeCastLine.Length - 1
                        For Each ti As Model.TechItem In fx.Items
                            Select Case ti.Style
                                Case TechStyle.升温段
                                    '首先检查当前序列是温度序列
                                    Dim arr() As Decimal = ti.Tag
                                    ' arr(0) counts how many of the two levels have been found (0,
                                    ' 1 or 2); arr(1) and arr(2) hold the X of the TempFrom and
                                    ' TempTo passages. Once both are found the item stops looking,
                                    ' and TempTo is first tested on the sample after the TempFrom
                                    ' passage.
                                    Dim findex As Integer = arr(0)
                                    Dim tv As Single
                                    If findex = 0 Then
                                        tv = ti.TempFrom
                                    ElseIf findex = 1 Then
                                        tv = ti.TempTo
                                    Else
                                        Exit Select
                                    End If
                                    If dr.ForeCastLine(idx).Y = tv Then
                                        arr(findex + 1) = dr.ForeCastLine(idx).X
                                        arr(0) += 1
                                    Else
                                        If idx + 1 < dr.ForeCastLine.Length Then
                                            If ((dr.ForeCastLine(idx).Y > tv And dr.ForeCastLine(idx + 1).Y < tv) Or (dr.ForeCastLine(idx).Y < tv And dr.ForeCastLine(idx + 1).Y > tv)) Then
                                                arr(findex + 1) = dr.ForeCastLine(idx).X
                                                arr(0) += 1
                                            End If
                                        End If
                                    End If
                                Case TechStyle.以上时间
                                    ' Adds one sampling interval per forecast sample at or above
                                    ' ti.Temp, so Tag ends as a number of seconds.
                                    If dr.ForeCastLine(idx).Y >= ti.Temp Then
                                        ti.Tag = ti.Tag + HB.CurrFileInfo.Interval
                                    End If
                                Case TechStyle.峰值温度
                                    ' Tag keeps the highest forecast Y seen, starting from 0.
                                    If dr.ForeCastLine(idx).Y > ti.Tag Then
                                        ti.Tag = CDec(dr.ForeCastLine(idx).Y)
                                    End If
                                Case TechStyle.降温段
                                    Dim arr() As Decimal = ti.Tag
                                    ' arr(1) follows the latest TempFrom passage until a TempTo
                                    ' passage after it is stored in arr(2); from then on arr(1) is
                                    ' frozen while arr(2) takes any later TempTo passage. An X of
                                    ' 0 reads as not found.
                                    If arr(2) = 0 Then
                                        Dim tv As Single = ti.TempFrom
                                        If dr.ForeCastLine(idx).Y = tv Then
                                            arr(1) = dr.ForeCastLine(idx).X
                                        Else
                                            If idx + 1 < dr.ForeCastLine.Length Then
                                                If ((dr.ForeCastLine(idx).Y > tv And dr.ForeCastLine(idx + 1).Y < tv) Or (dr.ForeCastLine(idx).Y < tv And dr.ForeCastLine(idx + 1).Y > tv)) Then
                                                    arr(1) = dr.ForeCastLine(idx).X
                                                End If
                                            End If
                                        End If
                                    End If
                                    If arr(1) <> 0 Then
                                        Dim tv As Single = ti.TempTo
                                        If dr.ForeCastLine(idx).Y = tv Then
                                            arr(2) = dr.ForeCastLine(idx).X
                                        Else
                                            If idx + 1 < dr.ForeCastLine.Length Then
                                                If ((dr.ForeCastLine(idx).Y > tv And dr.ForeCastLine(idx + 1).Y < tv) Or (dr.ForeCastLine(idx).Y < tv And dr.ForeCastLine(idx + 1).Y > tv)) Then
                                                    arr(2) = dr.ForeCastLine(idx).X
                                                End If
                                            End If
                                        End If
                                    End If
                            End Select

                        Next

                    Next
                    '打印数据
                    Dim index As Integer = dgv1.Rows.Add()
                    Dim row As DataGridViewRow = dgv1.Rows(index)
                    row.Cells(0).Value = HB.CurrChannel(i).Title
                    Dim tmpTime2 As Decimal
                    Dim tcolindex As Integer = 1
                    Dim ss As DataGridViewCellStyle = row.DefaultCellStyle
                    ss.Alignment = DataGridViewContentAlignment.MiddleCenter
                    For fi = 0 To fx.Items.Count - 1
                        Dim tech = fx.Items(fi)
                        Select Case tech.Style
                            Case TechStyle.升温段, TechStyle.降温段
                                Dim arr() As Decimal = tech.Tag
                                Dim lastSpeed As Decimal
                                Dim tmpSpeed As Decimal
                                Dim tempTime As Decimal = 0
                                Dim tempSpeed As Decimal = 0
                                Try
                                    If arr(2) <> 0 Then
                                        ' Time is the X distance between the two passages times
                                        ' Interval, speed the temperature span over that time: X
                                        ' 40 and 100 at 0.5 s give 30 s, and 150 to 200 ℃ gives 50
                                        ' / 30 = 1.67. Without a TempTo passage both stay 0.
                                        tempTime = Math.Abs(arr(1) - arr(2)) * HB.CurrFileInfo.Interval
                                        If tempTime <> 0 Then
                                            tempSpeed = Math.Round(Math.Abs(tech.TempFrom - tech.TempTo) / tempTime, 2)
                                        End If
                                    End If
                                Catch ex As Exception
                                    tempSpeed = 0
                                    tempTime = 0
                                End Try
                                row.Cells(tcolindex).Value = OutputTime(tempTime)
                                Dim vp As Decimal = CalcPWI(tempTime, tech.TimeFrom, tech.TimeTo)
                                If cfg.YuJing AndAlso Math.Abs(vp) > 100 Then
                                    row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                End If

                                tcolindex = tcolindex + 1
                                row.Cells(tcolindex).Value = tempSpeed

                                tcolindex = tcolindex + 1

                                If cfg.PWI Then
                                    row.Cells(tcolindex).Value = vp

                                    If Math.Abs(vp) <= 100 Then
                                        row.Cells(tcolindex).Style.ForeColor = Color.Green
                                    Else
                                        row.Cells(tcolindex).Style.ForeColor = Color.Red
                                    End If

                                    tcolindex = tcolindex + 1
                                End If

                            Case TechStyle.以上时间
                                row.Cells(tcolindex).Value = OutputTime(tech.Tag)
                                Dim vp As Decimal = CalcPWI(tech.Tag, tech.TimeFrom, tech.TimeTo)
                                If cfg.YuJing AndAlso Math.Abs(vp) > 100 Then
                                    row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                End If

                                tcolindex = tcolindex + 1


                                If cfg.PWI Then
                                    row.Cells(tcolindex).Value = vp
                                    If Math.Abs(vp) <= 100 Then
                                        row.Cells(tcolindex).Style.ForeColor = Color.Green
                                    Else
                                        row.Cells(tcolindex).Style.ForeColor = Color.Red
                                    End If
                                    tcolindex = tcolindex + 1
                                End If


                            Case TechStyle.峰值温度
                                row.Cells(tcolindex).Value = Math.Round(tech.Tag, 1)
                                Dim vp As Decimal = CalcPWI(tech.Tag, tech.TempFrom, tech.TempTo)
                                If cfg.YuJing AndAlso Math.Abs(vp) > 100 Then
                                    row.Cells(tcolindex).Style.BackColor = Color.Yellow
                                End If

                                tcolindex = tcolindex + 1

                                If cfg.PWI Then
                                    row.Cells(tcolindex).Value = vp
                                    If Math.Abs(vp) <= 100 Then
                                        row.Cells(tcolindex).Style.ForeColor = Color.Green
                                    Else
                                        row.Cells(tcolindex).Style.ForeColor = Color.Red
                                    End If
                                    tcolindex = tcolindex + 1

                                End If
                        End Select

                    Next
                    dr = Nothing


                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Height covers two header levels of 25 plus every row; width is the first column plus 15
        ' plus columnW and one pixel for each other column, so five columns in all at 80 give 100
        ' + 15 + 4 × 81 = 439.
        dgv1.Height = dgv1.ColumnHeadersHeight * 2 + ((dgv1.RowTemplate.Height + 1) * dgv1.RowCount)
        dgv1.Width = dgv1.Columns(0).Width + 15 + (dgv1.ColumnCount - 1) * (columnW + 1)
    End Sub

    ''' <summary>
    ''' Builds a table with one group of nine columns per TwoPointInfo: start time, end time,
    ''' heating time, start and end temperature, lowest temperature and its offset from MiddleTemp,
    ''' highest temperature and its offset. The grid's existing header tree is cleared and reused,
    ''' or created when absent. Rows follow the displayed, valid lines, and each row's Tag holds its
    ''' line index so the row can be mapped back to HB.Lines.
    ''' </summary>
    Public Sub FillTwoPoint(ByVal HB As MyCanvas, ByVal dgv As myMultiColHeaderDgv.MultiColHeaderDgv, ByVal twlst As List(Of TwoPointInfo))
        dgv.SuspendLayout()

        dgv.ColumnHeadersHeight = 25

        dgv.Rows.Clear()
        dgv.Columns.Clear()
        Dim title As String
        Dim tmpTime As Integer
        Dim i As Integer

        '计算列宽度
        Dim columnW As Integer = (dgv.Width - 20) \ 12

        Dim headerTree As TreeView = dgv.myColHeaderTreeView
        If headerTree Is Nothing Then
            headerTree = New TreeView
            dgv.myColHeaderTreeView = headerTree
        End If
        headerTree.Nodes.Clear()

        title = LanManage.Ins.GetString("通道")
        dgv.Columns.Add("td", title)
        headerTree.Nodes.Add(title)
        ' The channel column is fixed at 100 pixels; every value column gets columnW, the grid
        ' width less 20 split twelve ways with integer division, so a 1000-pixel grid gives 81.
        dgv.Columns(dgv.Columns.Count - 1).Width = 100
        For i = 0 To twlst.Count - 1
            Dim t As TwoPointInfo = twlst(i)

            title = t.Info & "  -  " & LanManage.Ins.GetString("标准温度值") & ":" & t.MiddleTemp & "℃"

            Dim t1Node As New TreeNode(title)
            headerTree.Nodes.Add(t1Node)


            title = LanManage.Ins.GetString("开始时间")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("结束时间")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("加热时间")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("开始温度")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("结束温度")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("最低温度")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("偏差值")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("最高温度")
            t1Node.Nodes.Add(title)
            dgv.Columns.Add(title & i, title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

            title = LanManage.Ins.GetString("偏差值")
            t1Node.Nodes.Add(title)
            ' The second offset column gets a "2" suffix so its name differs from the first offset
            ' column of the same group.
            dgv.Columns.Add(title & i & "2", title)
            dgv.Columns(dgv.Columns.Count - 1).Width = columnW

        Next

        For i = 0 To dgv.Columns.Count - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        dgv.myColHeaderTreeView = headerTree
        Dim index As Integer
        If HB.Lines Is Nothing Then Exit Sub
        Try
            For i = 0 To HB.Lines.Count - 1
                If HB.Lines(i).Display AndAlso Not HB.Lines(i).Invalid Then
                    index = dgv.Rows.Add()
                    Dim row As DataGridViewRow = dgv.Rows(index)
                    row.Cells(0).Value = HB.CurrChannel(i).Title
                    row.Tag = i
                    Dim colIndex As Integer = 1
                    Dim dr As Model.LineInfo = HB.Lines(i)
                    For idc = 0 To twlst.Count - 1
                        Dim t As TwoPointInfo = twlst(idc)

                        Dim SY As Integer
                        Dim EY As Integer

                        ' Both ends are clamped to the line's sample range, so a span reaching
                        ' past either end of a shorter line still reads real samples.
                        SY = Math.Max(0, Math.Min(HB.Lines(i).Line.Length - 1, t.StartX))
                        EY = Math.Max(0, Math.Min(HB.Lines(i).Line.Length - 1, t.EndX))

                        row.Cells(colIndex).Value = OutputTime(SY * HB.CurrFileInfo.Interval)
                        row.Cells(colIndex + 1).Value = OutputTime(EY * HB.CurrFileInfo.Interval)
                        ' Durations are index counts times Interval: indices 20 and 80 at 0.5 s
                        ' give 30 s of heating time.
                        row.Cells(colIndex + 2).Value = OutputTime(Math.Round(EY - SY, 1) * HB.CurrFileInfo.Interval)
                        row.Cells(colIndex + 3).Value = HB.Lines(i).Line(SY).Y
                        row.Cells(colIndex + 4).Value = HB.Lines(i).Line(EY).Y
                        Dim Tmin As Single = Single.MaxValue
                        Dim Tmax As Single = Single.MinValue

                        For tmp = SY To EY
                            If HB.Lines(i).Line(tmp).Y > Tmax Then
                                Tmax = HB.Lines(i).Line(tmp).Y
                            End If
                            If HB.Lines(i).Line(tmp).Y < Tmin Then
                                Tmin = HB.Lines(i).Line(tmp).Y
                            End If

                        Next

                        row.Cells(colIndex + 5).Value = Tmin
                        row.Cells(colIndex + 6).Value = Math.Round(Tmin - t.MiddleTemp, 1)

                        row.Cells(colIndex + 7).Value = Tmax
                        row.Cells(colIndex + 8).Value = Math.Round(Tmax - t.MiddleTemp, 1)

                        ' Nine cells per group, matching the nine columns added for each
                        ' TwoPointInfo.
                        colIndex = colIndex + 9
                    Next
                    dr = Nothing
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        dgv.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Converts seconds to the configured unit, rounded to one decimal, or to HH:MM:SS: 5400 s
    ''' gives "1.5" in hours, "90" in minutes, "5400" in seconds and "01:30:00". The decimal
    ''' separator follows the current culture.
    ''' </summary>
    Public Function OutputTime(ByVal x As Decimal) As String
        Dim span As New TimeSpan
        span = TimeSpan.FromSeconds(x)
        Dim tmp As Double = 0
        Select Case cfg.CurrTimeUnit
            Case TimeUnit.Hour
                tmp = span.TotalHours
            Case TimeUnit.Minute
                tmp = span.TotalMinutes
            Case TimeUnit.Second
                tmp = span.TotalSeconds
            Case TimeUnit.HHMMSS
                ' Rounding to whole seconds comes first, so 59.6 s shows as 00:01:00; hours are
                ' not wrapped at 24.
                x = Math.Round(x, 0)
                Dim hour1 As Integer = CType(x, Long) \ 3600
                x = x Mod 3600
                Dim min As Integer = CType(x, Long) \ 60
                Dim sec As Integer = x Mod 60
                Return String.Format("{0:D2}:{1:D2}:{2:D2}", hour1, min, sec)

        End Select
        Return Math.Round(tmp, 1).ToString
    End Function
    ''' <summary>
    ''' Numeric form of the same conversion, rounded to two decimals; HHMMSS has no branch here and
    ''' yields 0.
    ''' </summary>
    Public Function SecondTo(ByVal x As Decimal) As Double
        Dim span As New TimeSpan
        span = TimeSpan.FromSeconds(x)
        Dim tmp As Double = 0
        Select Case cfg.CurrTimeUnit
            Case TimeUnit.Hour
                tmp = span.TotalHours
            Case TimeUnit.Minute
                tmp = span.TotalMinutes
            Case TimeUnit.Second
                tmp = span.TotalSeconds

        End Select
        Return Math.Round(tmp, 2)
    End Function
    ''' <summary>
    ''' Same as the HHMMSS branch of OutputTime: 3725.4 rounds to 3725 and gives "01:02:05", and
    ''' 90000 gives "25:00:00".
    ''' </summary>
    Public Function SecondToHHMMSS(ByVal x As Decimal) As String
        x = Math.Round(x, 0)
        Dim hour1 As Integer = CType(x, Long) \ 3600
        x = x Mod 3600
        Dim min As Integer = CType(x, Long) \ 60
        Dim sec As Integer = x Mod 60
        Return String.Format("{0:D2}:{1:D2}:{2:D2}", hour1, min, sec)

    End Function
    ''' <summary>
    ''' Inverse of SecondTo: reads x in the configured unit and returns whole seconds, so 1.5
    ''' minutes gives 90; HHMMSS yields 0.
    ''' </summary>
    Public Function ToSecond(ByVal x As Decimal) As Decimal
        Dim t As Decimal
        Dim tmp As Double = 0
        Select Case cfg.CurrTimeUnit
            Case TimeUnit.Hour
                tmp = x * 3600
            Case TimeUnit.Minute
                tmp = x * 60
            Case TimeUnit.Second
                tmp = x

        End Select
        t = Math.Round(tmp, 0)
        Return t
    End Function
    ''' <summary>
    ''' Needs at least three colon-separated parts, or indexing throws IndexOutOfRangeException. Val
    ''' reads each part's leading number, so "01:02:03" gives 3723, and a part with no leading
    ''' number counts as 0.
    ''' </summary>
    Public Function HHMMSSToSecond(ByVal x As String) As Decimal
        Dim arr() = x.Split(":")
        Dim result As Decimal = Val(arr(0)) * 3600 + Val(arr(1)) * 60 + Val(arr(2))
        Return result
    End Function
    ''' <summary>
    ''' Y of the sample on line lineIndex of the canvas singleton whose X equals locate. Without an
    ''' exact match it takes the sample with the nearest X closer than 1000, the first one on ties;
    ''' if none is that close, idx stays 0 and the first sample's Y is returned.
    ''' </summary>
    Public Function Cross(lineIndex As Integer, locate As Integer) As Decimal
        Dim result As Decimal
        Dim intervalX As Integer = 1000

        Dim line As Model.LineInfo = frmCanvas.Ins.HB.Lines(lineIndex)
        Dim idx As Integer
        For k = 0 To line.Line.Length - 1
            If line.Line(k).X = locate Then
                result = line.Line(k).Y
                Return result
            End If
            If Math.Abs(line.Line(k).X - locate) < intervalX Then
                intervalX = Math.Abs(line.Line(k).X - locate)
                idx = k
            End If
        Next
        result = line.Line(idx).Y
        Return result
    End Function
    ''' <summary>
    ''' Adds a label and value row to a two-column grid; only the value cell can be made editable.
    ''' Title rows get blue bold text, and both kinds are 20 pixels high.
    ''' </summary>
    Public Sub AddRow(ByVal title As Boolean, ByVal v1 As String, ByVal v2 As String, ByRef dgv1 As DataGridView, Optional ByVal CanEdit As Boolean = False)
        Dim na As Integer = dgv1.Rows.Add()
        Dim row As DataGridViewRow = dgv1.Rows(na)
        row.Cells(0).Value = v1
        row.Cells(1).Value = v2
        row.Cells(1).ReadOnly = Not CanEdit

        If title Then
            row.Height = 20
            row.DefaultCellStyle.ForeColor = Color.Blue
            row.DefaultCellStyle.Font = New Font("宋体", 11, FontStyle.Bold)
        Else
            row.Height = 20

        End If
    End Sub
    ''' <summary>
    ''' Largest minus smallest value. PX sorts the caller's array in place, so its order changes:
    ''' {3, 9, 1} becomes {1, 3, 9} and the result is 8. An empty array gives 0.
    ''' </summary>
    Public Function GetMaxCha(ByVal str() As Decimal) As Decimal
        If str.Length = 0 Then Return 0
        PX(str)
        Return Math.Abs(str(0) - str(str.Length - 1))
    End Function
    ''' <summary>
    ''' Ascending in-place sort: for each position i, any later value smaller than STR(i) is swapped
    ''' into it, so STR(i) ends as the minimum of what remains. The work grows with the square of
    ''' the length.
    ''' </summary>
    Public Sub PX(ByRef STR() As Decimal)
        Dim i, j As Integer
        Dim t As Decimal
        For i = 0 To STR.Length - 2
            For j = STR.Length - 1 To i Step -1
                If STR(i) > STR(j) Then
                    t = STR(i)
                    STR(i) = STR(j)
                    STR(j) = t
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' 计算两点之间的平均斜率
    ''' </summary>
    ''' <param name="tmpbz"></param>
    ''' <param name="Lines"></param>
    ''' <param name="Inteval"></param>
    ''' <remarks></remarks>
    Public Sub CaleTwoPoint(ByRef tmpbz As TwoPointInfo, ByVal Lines() As LineInfo, ByVal Inteval As Decimal)
        ' Writes a summary into tmpbz.StringValue: its name (a default built from the canvas's
        ' LstTwoPoint count when empty), the span's duration with the unit suffix, and the highest
        ' and lowest Y over StartX..EndX across displayed, valid lines. ByRef lets the new Info
        ' and StringValue reach the caller's variable even if TwoPointInfo is a value type. When
        ' no line covers the span, StringValue is left unchanged.
        Dim sb As New System.Text.StringBuilder()
        If String.IsNullOrEmpty(tmpbz.Info) Then
            tmpbz.Info = LanManage.Ins.GetString("截取分析") & frmCanvas.Ins.HB.LstTwoPoint.Count
        End If
        sb.Append(tmpbz.Info & vbCrLf)
        ' These constructors set every bit of the 96-bit value, giving Decimal.MaxValue and
        ' Decimal.MinValue as starting points for the running minimum and maximum.
        Dim minT As Decimal = New Decimal(-1, -1, -1, False, 0)
        Dim maxT As Decimal = New Decimal(-1, -1, -1, True, 0)
        Dim sluopuData As New List(Of Single)
        For i = 0 To Lines.Length - 1
            If Not Lines(i).Invalid AndAlso Lines(i).Display Then
                Dim startX As Decimal = tmpbz.StartX
                Dim endX As Decimal = tmpbz.EndX

                For x = startX To endX
                    ' Lines too short to reach EndX are left out of the extremes.
                    If New Decimal(Lines(i).Line.Length) > tmpbz.EndX Then
                        If Lines(i).Line(x).Y < minT Then
                            minT = Lines(i).Line(x).Y
                        End If
                        If Lines(i).Line(x).Y > maxT Then
                            maxT = Lines(i).Line(x).Y
                        End If
                    End If
                Next
                If tmpbz.StartX > -1 And tmpbz.EndX < Lines(i).Line.Length Then

                    ' Per-line average slope over the span in ℃/S; if no line supplies one, the
                    ' method exits before any text is written.
                    sluopuData.Add((Lines(i).Line(tmpbz.EndX).Y - Lines(i).Line(tmpbz.StartX).Y) / ((tmpbz.EndX - tmpbz.StartX) * Inteval))
                End If
            End If
        Next
        If sluopuData.Count = 0 Then Exit Sub
        sluopuData.Sort(AddressOf SortSingleDesc)
        sb.Append(LanManage.Ins.GetString("截取时间") & ":")
        ' StartX 10 and EndX 70 at 0.5 s give 30 s, shown as "30S" when the unit is seconds.
        sb.Append(OutputTime(Math.Abs(tmpbz.EndX - tmpbz.StartX) * Inteval) & GetTimeUnitShort())
        sb.Append(vbCrLf)
        sb.Append(LanManage.Ins.GetString("最高温") & ":")
        sb.Append(Math.Round(maxT, 1))
        sb.Append(vbCrLf)

        sb.Append(LanManage.Ins.GetString("最低温") & ":")
        sb.Append(Math.Round(minT, 1))
        sb.Append(vbCrLf)
        tmpbz.StringValue = sb.ToString
    End Sub
    ''' <summary>
    ''' Comparison for List.Sort that puts larger values first.
    ''' </summary>
    Private Function SortSingleDesc(x As Single, y As Single) As Integer
        If x > y Then Return -1
        If x < y Then Return 1
        Return 0
    End Function
    ''' <summary>
    ''' The parameters are named in reverse order, so this comparison puts smaller values first.
    ''' </summary>
    Private Function SortSingle(y As Single, x As Single) As Integer
        If x > y Then Return -1
        If x < y Then Return 1
        Return 0
    End Function
    ''' <summary>
    ''' Fills a two-column property grid from HB.CurrFileInfo: file name, product, sampling period,
    ''' test date and time, print date, tester, reviewer and notes; only product, tester, reviewer
    ''' and notes are editable. It then loads the logo named in cfg.Logo from the img folder beside
    ''' the executable. Every exception is discarded, and since the logo comes last, a missing image
    ''' keeps the rows already added.
    ''' </summary>
    Public Sub FillInfo(ByVal HB As MyCanvas, ByRef dgv1 As DataGridView)
        Try
            dgv1.Rows.Clear()
            Dim v1 As String
            Dim v2 As String
            With HB.CurrFileInfo
                v1 = LanManage.Ins.GetString("文件名称")
                v2 = .FileName
                AddRow(False, v1, v2, dgv1, False)

                v1 = LanManage.Ins.GetString("产品名称")
                v2 = .BroadName
                AddRow(False, v1, v2, dgv1, True)

                v1 = LanManage.Ins.GetString("采样周期")
                v2 = .Interval
                AddRow(False, v1, v2, dgv1, False)

                v1 = LanManage.Ins.GetString("测试日期")
                v2 = .StartTm.ToString("yyyy-MM-dd")
                AddRow(False, v1, v2, dgv1, False)

                v1 = LanManage.Ins.GetString("测试时间")
                v2 = .StartTm.ToString("HH:mm:ss")
                AddRow(False, v1, v2, dgv1, False)

                v1 = LanManage.Ins.GetString("打印日期")
                v2 = .CurrentDate.ToString("yyyy-MM-dd")
                AddRow(False, v1, v2, dgv1, False)

                v1 = LanManage.Ins.GetString("测试者")
                v2 = .Test
                AddRow(False, v1, v2, dgv1, True)

                v1 = LanManage.Ins.GetString("审核")
                v2 = .ShenHe
                AddRow(False, v1, v2, dgv1, True)

                v1 = LanManage.Ins.GetString("备注")
                v2 = .info
                AddRow(False, v1, v2, dgv1, True)
            End With

            frmCanvas.Ins.picLogo.Image = Image.FromFile(IO.Path.Combine(My.Application.Info.DirectoryPath, "img", cfg.Logo))
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' p1 and p2 are copies. Their X values, rounded to whole sample indexes (the mouse gives
    ''' fractions), are matched against sample X and also used directly as indices into each line.
    ''' </summary>
    Public Sub FillTime2FenXi(ByVal HB As MyCanvas, ByRef dgv As DataGridView, ByVal p1 As PointF, ByVal p2 As PointF)
        If HB.Lines Is Nothing Then Exit Sub
        p1.X = CInt(p1.X) : p2.X = CInt(p2.X)
        Try
            dgv.RowHeadersWidth = 75
            Dim i As Integer
            Dim index As Integer
            ' One row per line, hidden and invalid lines included, appended to whatever the grid
            ' already holds. p1.Y and p2.Y keep the previous line's values when no sample X
            ' matches.
            For i = 0 To HB.Lines.Count - 1
                For idx = 0 To HB.Lines(i).Line.Length - 1
                    If HB.Lines(i).Line(idx).X = p1.X Then
                        p1.Y = HB.Lines(i).Line(idx).Y
                    End If
                    If HB.Lines(i).Line(idx).X = p2.X Then
                        p2.Y = HB.Lines(i).Line(idx).Y
                    End If
                Next

                index = dgv.Rows.Add()
                Dim row As DataGridViewRow = dgv.Rows(index)
                row.HeaderCell.Value = HB.CurrChannel(index).Title
                row.HeaderCell.Style.BackColor = HB.CurrChannel(index).color
                row.HeaderCell.Style.ForeColor = GetFanColor(HB.CurrChannel(index).color)
                row.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Duration is the X distance times Interval, and the rate is the temperature
                ' change over it: X 10 and 70 at 0.5 s with 120 and 180 ℃ give "30.0" and 2 ℃/S.
                row.Cells(0).Value = Secend2Time(Math.Abs(p2.X - p1.X) * Val(HB.CurrFileInfo.Interval))
                row.Cells(1).Value = Math.Round(Math.Abs(p2.Y - p1.Y) / (Math.Abs(p2.X - p1.X) * Val(HB.CurrFileInfo.Interval)), 2)
                row.Cells(2).Value = Math.Round(p1.Y, 1)
                row.Cells(3).Value = Math.Round(p2.Y, 1)
                row.Cells(4).Value = Math.Round(Math.Abs(p1.Y - p2.Y), 1)
                Dim vmax As Decimal = 0
                Dim vmin As Decimal = 10000


                ' Highest and lowest Y between the two positions, inclusive, used directly as
                ' indices into this line.
                For idx = Math.Min(p1.X, p2.X) To Math.Max(p1.X, p2.X)
                    If HB.Lines(i).Line(idx).Y > vmax Then
                        vmax = HB.Lines(i).Line(idx).Y
                    End If
                    If HB.Lines(i).Line(idx).Y < vmin Then
                        vmin = HB.Lines(i).Line(idx).Y
                    End If
                Next
                row.Cells(5).Value = Math.Round(vmax, 1)
                row.Cells(6).Value = Math.Round(vmin, 1)

            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' With LOAD True, fills every CurrChannel slot from the stored ChannelSet whose Name equals
    ''' the slot index, and gives any slot still empty a default. With LOAD False, saves every slot,
    ''' inserting those the update did not find. All exceptions are discarded.
    ''' </summary>
    Public Sub loadChannels(LOAD As Boolean)
        Try
            If LOAD = True Then
                Dim lstChannels = MyDataBase.SelectAll(Of ChannelSet)
                For i = 0 To frmCanvas.Ins.HB.CurrChannel.Length - 1
                    For Each ch In lstChannels
                        ' The first stored entry with a matching Name wins; a slot that is already
                        ' filled and finds no match keeps its current value.
                        If ch.Name = i Then
                            frmCanvas.Ins.HB.CurrChannel(i) = ch
                            Exit For
                        End If
                    Next
                    If frmCanvas.Ins.HB.CurrChannel(i) Is Nothing Then
                        ' No stored row (fresh DATA folder): a visible colour and a title, stored for the other readers.
                        frmCanvas.Ins.HB.CurrChannel(i) = New ChannelSet : frmCanvas.Ins.HB.CurrChannel(i).Name = i
                        frmCanvas.Ins.HB.CurrChannel(i).Title = "CH" & (i + 1)
                        ' The default colour is the i-th name in this list, so slots start with
                        ' distinct colours while i stays below the 24 names; a larger i throws,
                        ' and the empty Catch ends the loop there.
                        frmCanvas.Ins.HB.CurrChannel(i).color = Color.FromName(Split("Red,Blue,Green,DarkOrange,Purple,Brown,Magenta,DarkCyan,Olive,Navy,Maroon,Teal,Crimson,RoyalBlue,ForestGreen,Chocolate,DarkViolet,Sienna,DeepPink,SteelBlue,DarkGoldenrod,MidnightBlue,OrangeRed,SeaGreen", ",")(i))
                        MyDataBase.Insert(Of ChannelSet)(frmCanvas.Ins.HB.CurrChannel(i))
                    End If
                Next
            Else
                For i = 0 To frmCanvas.Ins.HB.CurrChannel.Length - 1
                    Dim ch = frmCanvas.Ins.HB.CurrChannel(i)
                    ' An Update result below 1 leads to an Insert, so each channel ends up stored
                    ' either way.
                    If MyDataBase.Update(Of ChannelSet)(ch) < 1 Then MyDataBase.Insert(Of ChannelSet)(ch)
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' p1.Y and p2.Y are target temperatures. For each line it finds the X of the first sample
    ''' reaching each one, then reports the time from one to the other and the average rate. X = 0
    ''' means not found, so a target met at a sample whose X is 0 reads as missing and the row shows
    ''' 0 and 0. Example: 100 ℃ at X 40 and 150 ℃ at X 90 at 0.5 s give 25 s, shown as "25.0", and 2
    ''' ℃/S.
    ''' </summary>
    Public Sub FillWenduUpSpeed(ByVal HB As MyCanvas, ByRef dgv As DataGridView, ByVal p1 As PointF, ByVal p2 As PointF)
        dgv.Rows.Clear()
        If HB.Lines Is Nothing Then Exit Sub
        Try
            dgv.RowHeadersWidth = 75
            Dim i As Integer
            Dim index As Integer
            For i = 0 To HB.Lines.Count - 1
                ' Both X values are reset for every line, while the Y targets are kept.
                p1.X = 0
                p2.X = 0
                For idx = 0 To HB.Lines(i).Line.Length - 1
                    If HB.Lines(i).Line(idx).Y >= p1.Y And p1.X = 0 Then
                        p1.X = HB.Lines(i).Line(idx).X
                    End If
                    If HB.Lines(i).Line(idx).Y >= p2.Y And p2.X = 0 Then
                        p2.X = HB.Lines(i).Line(idx).X
                    End If
                    If p1.X <> 0 And p2.X <> 0 Then Exit For
                Next

                index = dgv.Rows.Add()
                Dim row As DataGridViewRow = dgv.Rows(index)
                row.HeaderCell.Value = HB.CurrChannel(index).Title
                row.HeaderCell.Style.BackColor = HB.CurrChannel(index).color
                row.HeaderCell.Style.ForeColor = GetFanColor(HB.CurrChannel(index).color)
                row.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                If p1.X <> 0 And p2.X <> 0 Then
                    row.Cells(0).Value = Secend2Time(CInt(Math.Abs(p2.X - p1.X) * Val(HB.CurrFileInfo.Interval)))
                    row.Cells(1).Value = Math.Round(Math.Abs(p2.Y - p1.Y) / (Math.Abs(p2.X - p1.X) * Val(HB.CurrFileInfo.Interval)), 2)
                Else
                    row.Cells(0).Value = 0
                    row.Cells(1).Value = 0
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 获取通道数
    ''' </summary>
    ''' <param name="fn"></param>
    ''' <returns></returns>
    Public Function GetTongDaoNum(ByVal fn() As String) As Integer
        ' Both file kinds count two non-channel columns, which are removed at the end. A .csv
        ' contributes the field count of its first line, a .dat its channel count plus two; the
        ' maximum is kept. No readable file gives -2.
        Dim maxc As Integer
        ' Example: a .csv whose first line has 10 fields, or a .dat with 8 channels, gives 8. Null
        ' entries and other extensions are skipped, and the extension test ignores case.
        For i = 0 To fn.Length - 1
            If Not fn(i) Is Nothing Then
                If Path.GetExtension(fn(i)).ToLower = ".csv" Then

                    Using sr As New StreamReader(fn(i))
                        Dim line As String = sr.ReadLine

                        Dim lineArr() As String = Split(line, ",")
                        If maxc < lineArr.Length Then
                            maxc = lineArr.Length
                        End If
                    End Using
                ElseIf Path.GetExtension(fn(i)).ToLower = ".dat" Then
                    Dim str As String = My.Computer.FileSystem.ReadAllText(fn(i), System.Text.Encoding.UTF8)
                    Dim d As DataFile = XmlDataBase.XmlDeserialize(Of DataFile)(str)
                    maxc = Math.Max(maxc, d.Data.ChannelNum + 2)

                End If
            End If
        Next

        Return maxc - 2
    End Function


    ''' <summary>
    ''' Unit suffix for column headers, matching OutputTime's format; an unknown value falls back to
    ''' seconds.
    ''' </summary>
    Private Function GetTimeUnitShort() As String
        Select Case cfg.CurrTimeUnit
            Case TimeUnit.Hour
                Return "H"
            Case TimeUnit.Minute
                Return "M"
            Case TimeUnit.Second
                Return "S"
            Case TimeUnit.HHMMSS
                Return "H:M:S"
            Case Else
                Return "S"
        End Select

    End Function
    ''' <summary>
    ''' Suffix written after the OutputTime range values in the target-range node; HHMMSS values
    ''' already read as clock times, so they get none.
    ''' </summary>
    Private Function GetTimeUnitShort2() As String
        Select Case cfg.CurrTimeUnit
            Case TimeUnit.Hour
                Return "H"
            Case TimeUnit.Minute
                Return "M"
            Case TimeUnit.Second
                Return "S"
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' Asks for a file name (defaulting to the start time as yyyyMMdd_HHmmss), a tech and an oven,
    ''' then writes the FileInfo together with those choices as UTF-8 XML to a .dat file of that
    ''' name. Returns the full path, or an empty string on cancel or after a warning box on a write
    ''' failure. An existing file of the same name is overwritten.
    ''' </summary>
    Public Function SaveDataFile(ByVal fi As Model.FileInfo) As String
        Dim fn As String = String.Empty
        Dim fm As New frmSelectInfo
        fm.txtfn.Text = fi.StartTm.ToString("yyyyMMdd_HHmmss")
        If fm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim tmp As New DataFile
            tmp.Data = fi
            tmp.CurrTech = fm.cbxGY.SelectedItem
            tmp.CurrOven = fm.cbxSelectedOven.SelectedItem
            Try
                ' The folder is always the datafiles directory under the startup path, created
                ' when missing.
                cfg.DownLoadPath = Application.StartupPath & "\datafiles"
                Dim path As String = cfg.DownLoadPath
                If String.IsNullOrEmpty(path) Then
                    path = Application.StartupPath & "\datafiles"
                    cfg.DownLoadPath = path
                    MyDataBase.Update(Of Config)(cfg)
                End If

                If Not path.EndsWith("\") Then path &= "\"
                If Not My.Computer.FileSystem.DirectoryExists(path) Then
                    My.Computer.FileSystem.CreateDirectory(path)
                End If
                fn = path & fm.txtfn.Text & ".dat"

                My.Computer.FileSystem.WriteAllText(fn, XmlDataBase.XmlSerializer(Of DataFile)(tmp), False, System.Text.Encoding.UTF8)
                Return fn
            Catch ex As Exception
                MessageBox.Show(LanManage.Ins.GetString("保存下载文件失败") & vbCrLf & ex.Message, LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return String.Empty
            End Try

        End If
        Return String.Empty
    End Function
    '计算PWI
    Private Function CalcPWI(ByVal Value As Decimal, ByVal StartV As Decimal, ByVal EndV As Decimal) As Integer
        ' PWI is the value's offset from the range's midpoint as a percentage of half the range:
        ' 230–250 has midpoint 240 and half-width 10, so 247 gives 70 and 255 gives 150. ±100
        ' marks the range limits, which is why callers flag magnitudes above 100. A zero-width
        ' range gives 0, and the result is rounded to a whole number with halves to even.
        Dim h As Decimal = (EndV - StartV) / 2
        If h <> 0 Then
            Return 100 * (Value - ((StartV + EndV) / 2)) / h
        Else
            Return 0
        End If

    End Function

End Module
