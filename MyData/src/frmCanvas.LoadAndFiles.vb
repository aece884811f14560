' Handles the canvas form's startup, language switching, opening CSV and XML data files into the
' chart control HB, saving data files, filling the oven grid, computing a forecast curve, and the
' draggable numbered channel boxes. Every open follows the same order: clear HB.Lines, load, pick
' the tech and oven, call HB.Refresh, rebuild the boxes with AddBox, then refill the info, data,
' device, analysis and two-point grids. CurrDataFile holds the open XML data file and is set to
' Nothing for CSV files, which decides how SaveDataFile and the analysis-settings menu behave. Box
' positions are shared through cfg.BoxLocation, which the drag handlers write and AddBox reads.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Imports Canvas.CanvasModule
Imports Model.pub
Imports Model
Imports Core.LgFun
Imports XMLDB

Partial Public Class frmCanvas
    Inherits System.Windows.Forms.Form
    Implements Ilanguage

    ''' <summary>
    ''' Setup order matters here: the language is applied before Language() sets captions, and the
    ''' oven and tech are loaded before the grids that show them are filled. Modbus auto-connect
    ''' starts before the Try, and HID notification registration comes after it, so both run even if
    ''' a setup step throws and only a message box is shown.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler frmmodule.ModbusHlp.ConnectStatuChanged, AddressOf ConnectStatuChanged
        frmmodule.ModbusHlp.StartAutoConnect()
        Try
            Me.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
            LanManage.Ins.SetLanguage(frmmodule.cfg.CurrLan)
            Language()
            tsmPWI.Checked = frmmodule.cfg.PWI
            cbxPWI.Checked = frmmodule.cfg.PWI
            cbxYuJing.Checked = frmmodule.cfg.YuJing
            Me.Text = IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)
            nfi.Text = Me.Text
            Me.MaximizedBounds = My.Computer.Screen.WorkingArea
            HB.ZoneDefaultStartTemp = My.Settings.ZoneDefaultStartTemp
            loadChannels(True)
            LoadOven()
            ' LoadOven and LoadTech always leave HB with a non-null oven and tech, so
            ' FillFenXiData gets an object even on an empty database.
            HB.CurrFileInfo.CurrentDate = Date.Today
            FillInfo(HB, dgvInfo)
            HB.MouseOperate = MO.Edit
            LoadTech()
            FillFenXiData(dgvFenxi, HB.CurrTech)
            ' Centres the title over the drawing area; for example, DrawRect X=40 and Width=800
            ' with a 200-wide label gives Left = (800-200)/2 + 40 = 340.
            lblTitle.Left = (HB.DrawRect.Width - lblTitle.Width) / 2 + HB.DrawRect.X
            HB.Refresh()
            ' A file name handed in before the form loads is opened only after the grids and HB
            ' are ready.
            If Not NeedOpenFileName Is Nothing Then
                OpenCSVFile(NeedOpenFileName)
            End If
            Application.DoEvents()
            If Not My.Computer.FileSystem.DirectoryExists(My.Application.Info.DirectoryPath & "\file") Then My.Computer.FileSystem.CreateDirectory(My.Application.Info.DirectoryPath & "\file")
            tsmEditLine.Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        win32_2.RegisterHidNotification(Me.Handle)
    End Sub

    ''' <summary>
    ''' Acts only when the clicked language is not already checked. It saves the choice to the
    ''' config, re-applies all strings, then refills every grid so that translated headers and
    ''' labels appear.
    ''' </summary>
    Private Sub lanchanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If tsm.Checked = False Then
            ' The loop reuses tsm as its variable, so tsm is set back to the clicked item
            ' afterwards before it is checked.
            For Each tsm In tsmLan.DropDownItems
                If tsm Is sender Then
                Else
                    tsm.Checked = False
                End If
            Next
            tsm = CType(sender, ToolStripMenuItem)
            tsm.Checked = True
            cfg.CurrLan = tsm.Tag
            MyDataBase.Update(Of Config)(cfg)
            LanManage.Ins.SetLanguage(cfg.CurrLan)
            Language()
            FillFenXiData(dgvFenxi, HB.CurrTech)
            ' In file-comparison mode the comparison panel is shown if hidden, and Panel3 is moved
            ' 170 pixels right and narrowed by 170 to make room for it.
            Dim SplitShow As Boolean = HB.OM = OpareteModule.AddDuiBiWduFile
            If SplitShow AndAlso Not pnlFileDuiBi.Visible Then
                Panel3.SetBounds(Panel3.Left + 170, Panel3.Top, Panel3.Width - 170, Panel3.Height)
                pnlFileDuiBi.Visible = True
                SplitContainer1.Panel1Collapsed = False
            End If
            FillInfo(HB, dgvInfo)
            FillData()
            FillTwoPoint(HB, dgvTwoPoint, HB.LstTwoPoint)
            FillDeviceInfo(dgvDevice, HB.CurrOven)
        End If
    End Sub

    ''' <summary>
    ''' Uses the first stored analysis setting, or an empty Tech when none exists, so HB.CurrTech is
    ''' never left null by this method.
    ''' </summary>
    Private Sub LoadTech()
        Dim l As List(Of Tech) = MyDataBase.SelectAll(Of Tech)()
        If Not l Is Nothing AndAlso l.Count > 0 Then
            HB.CurrTech = l(0)
        Else
            HB.CurrTech = New Tech
        End If
    End Sub
    Private Sub LoadOven()
        Dim l As List(Of Oven) = MyDataBase.SelectAll(Of Oven)()
        If Not l Is Nothing AndAlso l.Count > 0 Then
            HB.CurrOven = l(0)
        Else
            ' No stored oven/recipe yet (fresh DATA): empty ones, so a CSV can be opened.
            HB.CurrOven = New Oven
        End If
    End Sub
    ''' <summary>
    ''' Refresh repaints the text box at once instead of waiting for the message loop. The console
    ''' line prefixes the value with the fractional-second part of the current time.
    ''' </summary>
    Private Sub HB_CurrInfo(sender As Object, value As String) Handles HB.CurrInfo
        tbx_wendu.Text = value
        tbx_wendu.Refresh()
        Console.WriteLine($"{ Now.ToString("ffff")}changed{value}")

    End Sub

    ''' <summary>
    ''' Each checkbox carries its matching menu item in Tag, and this mirrors the checked state onto
    ''' it. A Tag of Nothing raises a NullReferenceException.
    ''' </summary>
    Public Sub displayCBX_checkchange(sender As Object, e As EventArgs)
        Dim cbx As CheckBox = CType(sender, CheckBox)
        Dim tsm As ToolStripMenuItem = cbx.Tag
        tsm.Checked = cbx.Checked
    End Sub

    ''' <summary>
    ''' Works only while a file is loaded. tsmEditLine.Tag serves as a toggle flag: a non-null Tag
    ''' means the edit item is shown. The second press hides the item, leaves curve edit mode,
    ''' resets every line's draw type to Normal and removes the translated edit-mode suffix from the
    ''' title.
    ''' </summary>
    Public Sub OnHotKey(keyid As Integer)
        If Not HB.CurrFileInfo.FileName Is Nothing Then
            If tsmEditLine.Tag Is Nothing Then
                tsmEditLine.Tag = "Aa"
                tsmEditLine.Visible = True
            Else
                tsmEditLine.Visible = False
                tsmEditLine.Tag = Nothing
                Dim editTxt As String = " - " & LanManage.Ins.GetString("曲线编辑模式")
                HB.OM = OpareteModule.SetCurrLine
                HB.MouseOperate = MO.Edit
                If Not HB.Lines Is Nothing Then
                    For i As Integer = 0 To HB.Lines.Count - 1
                        HB.Lines(i).Drawtype = Model.pub.DrawType.Normal
                    Next
                End If
                Me.Text = Me.Text.Replace(editTxt, "")
                HB.Refresh()
            End If
        Else
            tsmEditLine.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' HB.Lines is cleared first, so it stays Nothing if the load fails. On success CurrDataFile is
    ''' set to Nothing, which makes SaveDataFile a no-op and sends the analysis-settings menu down
    ''' its database path. The first stored Tech replaces the current one only when one exists.
    ''' AddBox runs after Refresh with one box per loaded line.
    ''' </summary>
    Public Sub OpenCSVFile(fn As String)
        HB.Lines = Nothing
        If HB.LoadCSVFile(fn) Then
            CurrDataFile = Nothing
            Dim l As List(Of Tech) = MyDataBase.SelectAll(Of Tech)()
            If Not l Is Nothing AndAlso l.Count > 0 Then
                HB.CurrTech = l(0)
            End If

            HB.Refresh()
            If Not HB.Lines Is Nothing Then
                AddBox(HB.Lines.Count)
            End If
            FillInfo(HB, dgvInfo)
            FillData()
            FillDeviceInfo(dgvDevice, HB.CurrOven)
            FillFenXiData(dgvFenxi, HB.CurrTech)
            FillTwoPoint(Ins.HB, dgvTwoPoint, HB.LstTwoPoint)
            HB.OM = OpareteModule.SetCurrLine
            Me.Text = My.Application.Info.Title
            tsmEditLine.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reacts only while the checkbox has focus, so setting Checked in code (as Form1_Load does)
    ''' does not write the config. The analysis grid is refilled only when a file is open.
    ''' </summary>
    Private Sub tsbYJ_CheckedChanged(sender As Object, e As EventArgs) Handles cbxYuJing.CheckedChanged
        If cbxYuJing.Focused Then
            frmmodule.cfg.YuJing = cbxYuJing.Checked
            MyDataBase.Update(Of Config)(frmmodule.cfg)
            MyDataBase.Update(Of Config)(frmmodule.cfg)

            If Not String.IsNullOrEmpty(HB.CurrFileInfo.FileName) Then
                FillFenXiData(dgvFenxi, HB.CurrTech)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless an XML data file is open. The Tag of each Tech item is stashed and
    ''' cleared before serializing, so tags are kept out of the XML, then restored by index
    ''' afterwards. No Try wraps this, so an exception from serializing or writing propagates with
    ''' the Tags still cleared.
    ''' </summary>
    Sub SaveDataFile()
        If Not CurrDataFile Is Nothing Then
            CurrDataFile.CurrTech = HB.CurrTech
            HB.CurrDataFile.CurrOven = HB.CurrOven
            Dim TechName As ArrayList = New ArrayList
            For i As Integer = 0 To CurrDataFile.CurrTech.Items.Count - 1
                TechName.Add(CurrDataFile.CurrTech.Items(i).Tag)
                CurrDataFile.CurrTech.Items(i).Tag = Nothing
            Next

            ' Packs temperatures channel by channel, each sample as a 16-bit integer of Y*10, for
            ' example 235.4 becomes 2354. HB.Lines must hold at least ChannelNum lines of at least
            ' Data.Length points, and any Y*10 beyond the Int16 range raises an overflow.
            Dim b As New ByteArray
            With HB.CurrDataFile
                For jj = 0 To .Data.ChannelNum - 1
                    For ii As Integer = 0 To .Data.Length - 1
                        Dim tt As Int16 = HB.Lines(jj).Line(ii).Y * 10
                        b.WriteShort(tt)
                    Next
                Next
                .Data.Temp = b.ToArray()
            End With

            ' The XML overwrites the file in full; OpenDataFile reads it back as UTF-8.
            Dim str = XmlDataBase.XmlSerializer(CurrDataFile)

            My.Computer.FileSystem.WriteAllText(CurrDataFile.FileName, str, False)
            For i As Integer = 0 To CurrDataFile.CurrTech.Items.Count - 1
                CurrDataFile.CurrTech.Items(i).Tag = TechName(i)
            Next
        End If

    End Sub

    ''' <summary>
    ''' A read or XML parse error shows a localized message and returns before HB is touched.
    ''' Otherwise the path is stored on the loaded object so that SaveDataFile writes back to the
    ''' same file. CurrDataFile stays set even if HB.LoadDataFile then returns False.
    ''' </summary>
    Public Sub OpenDataFile(fn As String)
        Try
            Dim str = My.Computer.FileSystem.ReadAllText(fn, System.Text.Encoding.UTF8)
            CurrDataFile = XmlDataBase.XmlDeserialize(Of DataFile)(str)
            CurrDataFile.FileName = fn
        Catch ex As Exception
            MessageBox.Show(LanManage.Ins.GetString("打开曲线失败") & vbCrLf & ex.Message, LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        HB.Lines = Nothing
        If HB.LoadDataFile(CurrDataFile, fn) Then
            HB.CurrTech = CurrDataFile.CurrTech
            ' If the file holds no analysis settings or oven, the first entry in the database is
            ' used, or an empty one when none is stored (as LoadTech and LoadOven do).
            If HB.CurrTech Is Nothing Then
                Dim l As List(Of Tech) = MyDataBase.SelectAll(Of Tech)()
                HB.CurrTech = If(l.Count > 0, l(0), New Tech)
            End If
            HB.CurrOven = CurrDataFile.CurrOven
            If HB.CurrOven Is Nothing Then
                Dim l As List(Of Oven) = MyDataBase.SelectAll(Of Oven)()
                HB.CurrOven = If(l.Count > 0, l(0), New Oven)
            End If
            ' Same refresh sequence as OpenCSVFile: boxes are rebuilt after Refresh, then all
            ' grids are refilled and edit mode is reset.
            HB.Refresh()
            If Not HB.Lines Is Nothing Then
                AddBox(HB.Lines.Count)
            End If
            FillInfo(HB, dgvInfo)
            FillData()
            FillDeviceInfo(dgvDevice, HB.CurrOven)
            FillFenXiData(dgvFenxi, HB.CurrTech)
            FillTwoPoint(Ins.HB, dgvTwoPoint, HB.LstTwoPoint)
            HB.OM = OpareteModule.SetCurrLine
            Me.Text = My.Application.Info.Title
            tsmEditLine.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds a grid with a label column (150 wide) plus one 70-wide column per zone, headed by the
    ''' zone's 1-based index. Rows 0–3 hold each zone's name, length, top and bottom temperature.
    ''' Rows 4 and 5 hold the zone count and chain speed in column 1 only. Any exception is
    ''' swallowed; with zero zones, Cells(1) does not exist, so the count, speed and bottom-row
    ''' visibility are left unset.
    ''' </summary>
    Sub FillDeviceInfo(dgv1 As DataGridView, di As Oven)
        Try
            Dim itemNameArray() As String = {LanManage.Ins.GetString("温区名称"), LanManage.Ins.GetString("长度") & "(cm)", LanManage.Ins.GetString("上温度") & "(℃)", LanManage.Ins.GetString("下温度") & "(℃)", LanManage.Ins.GetString("温区数量"), LanManage.Ins.GetString("链条速度") & "(cm/min)"}
            dgv1.Rows.Clear()
            Dim p As Panel = CType(dgv1.Parent, Panel)
            dgv1.Columns.Clear()
            ' Columns were just cleared, so in practice this loop only adds columns until there
            ' are Zone.Count + 1.
            While dgv1.ColumnCount <> di.Zone.Count + 1
                If dgv1.ColumnCount > di.Zone.Count + 1 Then
                    dgv1.Columns.RemoveAt(dgv1.ColumnCount - 1)
                ElseIf dgv1.ColumnCount < di.Zone.Count + 1 Then
                    Dim c As New DataGridViewColumn
                    If dgv1.ColumnCount = 0 Then
                        c.Width = 150
                        c.FillWeight = 200
                    Else
                        c.Width = 70
                        c.FillWeight = 100
                    End If
                    c.CellTemplate = New DataGridViewTextBoxCell
                    dgv1.Columns.Add(c)
                Else
                    Exit While
                End If
            End While
            dgv1.Columns(0).HeaderText = di.Name
            For i As Integer = 1 To dgv1.ColumnCount - 1
                dgv1.Columns(i).HeaderText = i
            Next
            dgv1.Columns(0).ReadOnly = True
            While dgv1.Rows.Count <> itemNameArray.Length
                If dgv1.Rows.Count > itemNameArray.Length Then
                    dgv1.Rows.RemoveAt(dgv1.Rows.Count - 1)
                ElseIf dgv1.Rows.Count < itemNameArray.Length Then
                    dgv1.Rows.Add()
                End If
            End While
            For i As Integer = 0 To itemNameArray.Length - 1
                If dgv1.Rows.Count <= i Then
                    dgv1.Rows.Add()
                End If
                dgv1.Rows(i).Cells(0).Value = itemNameArray(i)
                dgv1.Rows(i).ReadOnly = True
            Next
            For i As Integer = 0 To di.Zone.Count - 1
                Dim z As Model.ZoneInfo = di.Zone(i)
                dgv1.Rows(0).Cells(i + 1).Value = z.Name
                dgv1.Rows(1).Cells(i + 1).Value = z.Len
                dgv1.Rows(2).Cells(i + 1).Value = z.Temp
                dgv1.Rows(3).Cells(i + 1).Value = z.Temp2
            Next

            ' Scrolls the parent panel back to the origin and sizes the grid to its content so the
            ' panel scrolls instead of the grid. For example, 8 zones give a width of 150 + 8*71 =
            ' 718.
            p.VerticalScroll.Value = 0
            p.HorizontalScroll.Value = 0
            dgv1.Location = New Point(0, 0)
            dgv1.Height = dgv1.ColumnHeadersHeight + (dgv1.RowTemplate.Height + 1) * dgv1.Rows.Count
            dgv1.Width = dgv1.Columns(0).Width + Math.Max((dgv1.ColumnCount - 1) * 71, 5)

            dgv1.Rows(4).Cells(1).Value = di.Zone.Count
            dgv1.Rows(5).Cells(1).Value = di.Speed
            ' The bottom-temperature row is hidden for ovens without bottom zones.
            dgv1.Rows(3).Visible = di.HaveBottomZone
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Scales the raw curve toward a target profile. Each zone gets a control point at its centre
    ''' in samples: zone samples = Len*60/Speed/Inteval, for example 50 cm at 100 cm/min with
    ''' Inteval 0.5 gives 60 samples and a half width h of 30. Each centre sits at the previous
    ''' centre plus the previous and current half widths. From InTime on, each raw Y is multiplied
    ''' by the ratio of the Yz spline to the zone-temperature spline. Yz needs one entry per zone.
    ''' </summary>
    Private Function CaleForeCastLine(Inteval As Decimal, DI As Oven, Yz As Integer(), RawP As PointF()) As PointF()
        Dim Temp(DI.Zone.Count - 1) As Integer
        For ii As Integer = 0 To Temp.Length - 1
            ' With bottom zones, the target is the integer mean of top and bottom, for example 240
            ' and 231 give 235.
            If DI.HaveBottomZone Then
                Temp(ii) = (DI.Zone(ii).Temp + DI.Zone(ii).Temp2) \ 2
            Else
                Temp(ii) = DI.Zone(ii).Temp
            End If
        Next
        Dim r(RawP.Length - 1) As PointF
        r = RawP.Clone

        ' An out-of-range InTime is reset to 0 on the oven object itself, not just locally.
        If DI.InTime < 0 OrElse DI.InTime >= RawP.Length Then DI.InTime = 0
        Dim P As PointF = RawP(DI.InTime)
        Dim XZ As Integer = 0
        Dim PP As New List(Of PointF), PPYz As New List(Of PointF), PPs As New List(Of Integer), PPYzs As New List(Of Integer)
        PP.Add(P)
        PPYz.Add(P)
        Dim CurrPoint As Integer = P.X
        Dim Zone As Double
        Dim h, centerPoint As Integer
        For ii As Integer = 0 To DI.Zone.Count - 1
            Zone = (DI.Zone(ii).Len * 60 / DI.Speed) / Inteval
            ' The Double is converted to Long before shifting, so h is half the rounded zone
            ' length, rounded down.
            h = Zone >> 1

            centerPoint = CurrPoint + XZ + h
            PP.Add(New PointF(centerPoint, Temp(ii)))
            PPs.Add(XZ + h)
            PPYz.Add(New PointF(centerPoint, Yz(ii)))
            PPYzs.Add(XZ + h)
            XZ = h
            CurrPoint = centerPoint
        Next
        ' An end point half a zone past the last centre is added only when it lies inside the raw
        ' data, taking the raw Y there for both curves.
        If XZ + CurrPoint < RawP.Length Then
            Dim PPe As New PointF(XZ + CurrPoint, RawP(XZ + CurrPoint).Y)
            PP.Add(PPe)
            PPs.Add(XZ)
            PPYz.Add(PPe)
            PPYzs.Add(XZ)
        End If
        Dim testBe As PointF() = Spline.CardinalSpline(PP.ToArray(), PPs.ToArray())
        Dim YzBe As PointF() = Spline.CardinalSpline(PPYz.ToArray(), PPYzs.ToArray())
        ' For example, at one sample a target spline value of 200 and a Yz value of 220 give a
        ' factor of 1.1, turning a raw 180 into 198. Any exception, such as YzBe being shorter
        ' than testBe, is swallowed and the points scaled so far are returned.
        Try
            For ii As Integer = DI.InTime To RawP.Length - 1
                If ii - DI.InTime < testBe.Length Then
                    Dim c As Double = YzBe(ii - DI.InTime).Y / testBe(ii - DI.InTime).Y
                    r(ii).Y = r(ii).Y * c
                End If
            Next
        Catch ex As Exception

        End Try
        Return r

    End Function

    ''' <summary>
    ''' In normal mode it offers to save a changed curve (answering No still continues) and then
    ''' opens the chosen .dat file. In comparison mode it forwards to the add-file button instead.
    ''' </summary>
    Private Sub 打开ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles tsmOpen.Click
        OFD1.Filter = LanManage.Ins.GetString("Data File") & "|*.dat"
        OFD1.FileName = ""
        OFD1.InitialDirectory = Application.StartupPath & "\datafiles"
        If Not tsmDuiBi.Checked Then
            If HB.CurrFileInfo.LineChanged Then
                If MessageBox.Show(LanManage.Ins.GetString("savefile"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    SaveFile()
                End If
            End If
            If OFD1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                OpenDataFile(OFD1.FileName)
            End If
        Else
            Me.InvokeOnClick(btnDB_AddFile, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds one 18x18 numbered label per line inside picLogo. Saved positions come from
    ''' cfg.BoxLocation; if that XML cannot be parsed, the default layout is used. HB.Lines and
    ''' HB.CurrChannel must hold at least num entries.
    ''' </summary>
    Sub AddBox(num As Integer)
        Dim LaB(num) As Label
        Dim y As Integer, h As Integer
        Dim LastLocation As List(Of Point) = Nothing
        Try
            LastLocation = XmlDataBase.XmlDeserialize(Of List(Of Point))(cfg.BoxLocation)
        Catch ex As Exception
        End Try

        ' Detaches the drag handlers and disposes each old box, repeating the pass until picLogo
        ' has no controls left.
        While picLogo.Controls.Count <> 0
            For Each o In picLogo.Controls
                If TypeOf (o) Is Label Then
                    Dim c = CType(o, Label)
                    RemoveHandler c.MouseDown, AddressOf Label1_MouseDown
                    RemoveHandler c.MouseMove, AddressOf Label1_MouseMove
                    picLogo.Controls.Remove(c)
                    c.Dispose()
                End If
            Next
        End While
        For i As Integer = 0 To num - 1
            LaB(i) = New Label()
            LaB(i).Name = "box" & i + 1
            picLogo.Controls.Add(LaB(i))
            ' A saved position equal to Point.Empty counts as unset, so the box falls back to the
            ' default layout.
            If Not LastLocation Is Nothing AndAlso LastLocation.Count > i AndAlso LastLocation(i) <> Point.Empty Then
                LaB(i).Location = LastLocation(i)
            Else
                LaB(i).Location = New Point(y, h)
            End If

            LaB(i).BorderStyle = BorderStyle.FixedSingle
            LaB(i).Size = New Size(18, 18)
            LaB(i).Text = i + 1

            ' Two-digit numbers get a smaller font so that they fit the 18-pixel box.
            If LaB(i).Text.Length > 1 Then
                LaB(i).Font = New Font("宋体", 7.5)
            Else
                LaB(i).Font = New Font("宋体", 9)
            End If
            LaB(i).TextAlign = ContentAlignment.MiddleCenter
            LaB(i).Cursor = Cursors.Hand
            ' Valid lines use their channel colour with a contrasting text colour from
            ' GetFanColor; invalid lines are shown white with black text.
            If HB.Lines(i).Invalid = False Then
                LaB(i).BackColor = HB.CurrChannel(i).color
                LaB(i).ForeColor = GetFanColor(LaB(i).BackColor)

            Else
                LaB(i).BackColor = Color.White
                LaB(i).ForeColor = Color.Black
            End If
            LaB(i).Tag = i
            AddHandler LaB(i).MouseMove, AddressOf Label1_MouseMove
            AddHandler LaB(i).MouseDown, AddressOf Label1_MouseDown
            ' Default boxes stack downward 18 pixels apart, with y as the X offset and h as the Y
            ' offset. When picLogo.Width minus h drops below 18, a new column starts 18 pixels to
            ' the right; a width of 100 gives 5 boxes per column.
            h += 18
            If picLogo.Width - h < 18 Then
                y += 18
                h = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the box by its "box" + (index + 1) name, matching AddBox, and shows and enables or
    ''' hides and disables it. The grids are then refilled to match the visible channels.
    ''' </summary>
    Private Sub cbx_CheckedChanged(sender As Object, index As Integer, e As Boolean) Handles HB.ChannelVisibleChange
        For Each m As Label In picLogo.Controls
            If m.Name = "box" & index + 1 Then
                m.Visible = e
                m.Enabled = e
            End If
        Next
        FillFenXiData(dgvFenxi, HB.CurrTech)
        FillTwoPoint(HB, dgvTwoPoint, HB.LstTwoPoint)
        FillData()
    End Sub

    ''' <summary>
    ''' After the channel dialog is confirmed with a file loaded, the boxes are rebuilt and each
    ''' line is recoloured from its channel, so a colour change shows at once.
    ''' </summary>
    Private Sub 通道设置ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 通道设置ToolStripMenuItem.Click
        Dim ff As New frmChannel()
        If ff.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not HB.CurrFileInfo.FileName Is Nothing Then
                AddBox(HB.Lines.Count)

                For ii As Integer = 0 To HB.Lines.Count - 1
                    HB.Lines(ii).Color = HB.CurrChannel(ii).color
                Next
                HB.Refresh()

            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected oven is adopted only when the dialog reports a change. The grids, HB's
    ''' rectangle and the chart are updated only while a file is loaded. The dialog is disposed
    ''' because a form shown with ShowDialog is not disposed on closing.
    ''' </summary>
    Private Sub 炉子参数ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 炉子参数ToolStripMenuItem.Click

        Dim f As New frmOven
        f.ShowDialog()
        If Not HB.CurrFileInfo.FileName Is Nothing Then
            If f.CurrChanged Then HB.CurrOven = f.cbxSelected.SelectedItem
            FillDeviceInfo(dgvDevice, HB.CurrOven)
            FillInfo(HB, dgvInfo)
            HB.CalcRealRect()
            HB.Refresh()
        End If
        f.Dispose()
    End Sub


    ''' <summary>
    ''' After a change, an open data file is rewritten with the in-memory tech. A CSV reloads its
    ''' tech by name from the database, or takes the first stored one when it has none. The analysis
    ''' grid and chart refresh even when nothing changed.
    ''' </summary>
    Private Sub 分析项设置ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 分析项设置ToolStripMenuItem.Click
        Dim f As New frmTech
        f.ShowDialog()
        If f.CurrChange Then
            If Not CurrDataFile Is Nothing Then
                SaveDataFile()
            ElseIf Not HB.CurrFileInfo.FileName Is Nothing Then
                If Not HB.CurrTech Is Nothing Then
                    Dim t As Tech = MyDataBase.Select(Of Tech)(HB.CurrTech.Name)
                    If Not t Is Nothing Then
                        HB.CurrTech = t
                    End If
                Else
                    Dim l As List(Of Tech) = MyDataBase.SelectAll(Of Tech)()
                    If Not l Is Nothing AndAlso l.Count > 0 Then
                        HB.CurrTech = l(0)
                    End If
                End If
            End If
        End If
        FillFenXiData(dgvFenxi, HB.CurrTech)
        HB.Refresh()
    End Sub

    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs)
        '鼠标按下时记录此时鼠标的相对位置
        p1 = e.Location
    End Sub

    ''' <summary>
    ''' Drags by the offset from the press point stored in p1; for example, a box at (36,0) pressed
    ''' at (5,5) and moved to (9,7) goes to (40,2). Positions are serialized and written to the
    ''' config on every MouseMove, whether or not a button is pressed.
    ''' </summary>
    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs)
        Dim label As Label = CType(sender, Label)


        If e.Button = Windows.Forms.MouseButtons.Left Then   '按下鼠标左键移动使用
            label.Location = New Point(e.X + label.Location.X - p1.X, e.Y + label.Location.Y - p1.Y)

        End If
        cfg.BoxLocation = CreateBoxLocation()
        MyDataBase.Update(Of Config)(cfg)
    End Sub

    ''' <summary>
    ''' Builds a list indexed by box number from each label's text, padding with Nothing
    ''' (Point.Empty) so that entry i belongs to box i+1. Boxes 1 and 3 alone give [p1, Empty, p3],
    ''' and AddBox treats the Empty entry as unset.
    ''' </summary>
    Private Function CreateBoxLocation() As String
        Dim lstl As New List(Of Point)
        For Each lb As Control In picLogo.Controls
            If TypeOf (lb) Is Label Then
                Dim index As Integer = Val(lb.Text)
                While lstl.Count < index
                    lstl.Add(Nothing)
                End While
                lstl(index - 1) = lb.Location
            End If
        Next
        Return XmlDataBase.XmlSerializer(lstl)
    End Function

End Class
