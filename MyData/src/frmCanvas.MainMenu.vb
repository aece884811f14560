' Handles the main window's menus, toolbar buttons, check boxes and chart events. Most handlers
' open a dialog or write an option into the shared cfg object and save it with MyDataBase.Update,
' then refill the analysis, two-point, data, info or device grids and redraw the chart control HB.
' The grids read from HB.Lines and HB.CurrFileInfo. Where two-point entries are involved,
' CaleTwoPoint is run on each entry before FillTwoPoint displays the results and HB.Refresh
' redraws. The class also watches device-change window messages so the Modbus connection is
' dropped when its port goes away, and re-applies localized resources to every control and menu in
' Language.
Imports Canvas
Imports Model.pub
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports XMLDB
Imports System.Reflection
Imports Model
Imports CommonDialog

Partial Public Class frmCanvas
    Inherits System.Windows.Forms.Form
    Implements Ilanguage

#Region "属性"
    Dim pr As printer = New printer(Me, Nothing)


#End Region

    Public Sub New()
        InitializeComponent()
        ' Sets _CurrentFrm only after InitializeComponent, so code that reaches the form through
        ' that field finds its controls already created.
        _CurrentFrm = Me
    End Sub

    Public Sub New(ByVal filename As String)
        InitializeComponent()
        _CurrentFrm = Me
        ' Only records the path; the constructor itself does not load the file.
        NeedOpenFileName = filename
    End Sub

    ''' <summary>
    ''' 关闭差值
    ''' </summary>
    Private Sub btnCloseDuiBi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseDuiBi.Click
        ' The item is unchecked first and its click handler is then called directly, so the
        ' handler runs with the item already unchecked.
        tsmDuiBi.Checked = False
        tsmDuiBi_Click(tsmDuiBi, Nothing)
    End Sub

    Private Sub lbl_MouseDoubleClick(ByVal sender As Object, ByVal p2 As Object) Handles HB.ChannelDoubelClick
        Dim frm As New frmChannel()
        frm.ShowDialog()
    End Sub

    Private Sub tslabout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tslabout.Click
        Dim frm As New frmAbout
        frm.ShowDialog()
    End Sub

    Private Sub tsmRegistry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmRegistry.Click
        Dim frm As New RegForm()
        frm.ShowDialog()
    End Sub

    Private Sub tslHlper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tslHlper.Click
        ' The .chm help is preferred over the .doc one; if neither file exists beside the program,
        ' the click does nothing.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\help.chm") Then
            System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath & "\help.chm")
        ElseIf My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\help.doc") Then
            System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath & "\help.doc")
        End If
    End Sub

    Private Sub tsmDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmSetup.Click
        Try
            Dim frm As New frmHard()
            ' The dialog returns Ignore to ask for the file named by frm.FileName to be opened;
            ' any other result just closes it. Errors from the dialog or from OpenDataFile end up
            ' in a message box.
            If frm.ShowDialog() = Windows.Forms.DialogResult.Ignore Then
                OpenDataFile(frm.FileName)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub tsmTimeUnit_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsmTimeUnit.DropDownItemClicked
        ' Works like a radio group: only the clicked item is checked and mapped to a TimeUnit. If
        ' the clicked item is none of the four known ones, cfg.CurrTimeUnit is left unchanged.
        For Each item As ToolStripMenuItem In tsmTimeUnit.DropDownItems
            If Object.ReferenceEquals(item, e.ClickedItem) Then
                item.Checked = True
                If Object.ReferenceEquals(item, tsmHour) Then
                    cfg.CurrTimeUnit = TimeUnit.Hour
                ElseIf Object.ReferenceEquals(item, tsmMinute) Then
                    cfg.CurrTimeUnit = TimeUnit.Minute
                ElseIf Object.ReferenceEquals(item, tsmSecond) Then
                    cfg.CurrTimeUnit = TimeUnit.Second
                ElseIf Object.ReferenceEquals(item, tsmHHMMSS) Then
                    cfg.CurrTimeUnit = TimeUnit.HHMMSS
                End If
            Else
                item.Checked = False
            End If
        Next
        ' The new unit is saved first, so the grids filled below format their times with it.
        MyDataBase.Update(cfg)
        FillFenXiData(dgvFenxi, HB.CurrTech)
        FillTwoPoint(Ins.HB, dgvTwoPoint, HB.LstTwoPoint)

        ' Each two-point entry is recalculated against the current lines and sample interval, and
        ' the table is then filled again with the new results.
        For Each item As TwoPointInfo In HB.LstTwoPoint
            CaleTwoPoint(item, HB.Lines.ToArray, HB.CurrFileInfo.Interval)
        Next
        FillTwoPoint(Ins.HB, dgvTwoPoint, HB.LstTwoPoint)
        HB.Refresh()
    End Sub
    Private Sub tsmTimeUnit_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmTimeUnit.DropDownOpening
        ' Restores the check marks from cfg each time the menu opens. If the stored unit matches
        ' none of the four, item stays Nothing and every entry is shown unchecked.
        Dim item As ToolStripMenuItem = Nothing
        If cfg.CurrTimeUnit = TimeUnit.Hour Then
            item = tsmHour
        ElseIf cfg.CurrTimeUnit = TimeUnit.Minute Then
            item = tsmMinute
        ElseIf cfg.CurrTimeUnit = TimeUnit.Second Then
            item = tsmSecond
        ElseIf cfg.CurrTimeUnit = TimeUnit.HHMMSS Then
            item = tsmHHMMSS
        End If
        For Each menu As ToolStripMenuItem In tsmTimeUnit.DropDownItems
            If menu Is item Then
                menu.Checked = True
            Else
                menu.Checked = False
            End If
        Next
    End Sub
    Private Sub UpdateConnectSucces(ByVal std As Boolean, ByVal info As String)
        ' The tray icon is made visible only so it can show the balloon. nfi_BalloonTipClosed
        ' hides it again.
        If Not nfi.Visible Then
            nfi.Visible = True
        End If
        If std Then
            ' The tip stays up for 5000 ms. std only chooses between the Info and Warning icons,
            ' and info is a resource key translated through LanManage.
            nfi.ShowBalloonTip(5000, LanManage.Ins.GetString("联机状态"), LanManage.Ins.GetString(info), ToolTipIcon.Info)
        Else
            nfi.ShowBalloonTip(5000, LanManage.Ins.GetString("联机状态"), LanManage.Ins.GetString(info), ToolTipIcon.Warning)
        End If

    End Sub
    Private Sub nfi_BalloonTipClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nfi.BalloonTipClosed
        nfi.Visible = False
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Reacts to device arrival and removal broadcasts, plus code &H8003, by reading the common
        ' header that LParam points to, and then branches on the header's device type.
        If m.Msg = win32_2.WM_DEVICECHANGE Then
            Select Case m.WParam.ToInt32()
                Case win32_2.DBT_DEVICEREMOVECOMPLETE, win32_2.DBT_DEVICEARRIVAL, &H8003
                    ' Marshal the data from the message pointer to the
                    ' DEV_BROADCAST_HDR structure.
                    Dim DevBroadcastHdr As win32_2.DEV_BROADCAST_HDR = Marshal.PtrToStructure(m.LParam, _
                       GetType(win32_2.DEV_BROADCAST_HDR))
                    ' For header type 3 the port name is read as a UTF-16 string placed right
                    ' after the fixed part of the port structure. The wParam is not checked in
                    ' this branch, so any of the three events for the port the COM helper is using
                    ' will disconnect it.
                    If DevBroadcastHdr.dbch_devicetype = 3 Then
                        ' The string returned from the structure identifies
                        ' the port associated with the device change event.
                        Dim s As String = Marshal.PtrToStringUni(New IntPtr(m.LParam.ToInt32() + System.Runtime.InteropServices.Marshal.SizeOf(GetType(win32_2.DEV_BROADCAST_PORT_Fixed))))

                        If Not ModbusHlp.CurrHelper Is Nothing Then
                            If TypeOf ModbusHlp.CurrHelper Is COMHelper Then
                                If DirectCast(ModbusHlp.CurrHelper, COMHelper).CurrDevice = s Then

                                    ModbusHlp.CurrHelper.DisConnect()

                                End If
                            End If
                        End If

                    ElseIf DevBroadcastHdr.dbch_devicetype = win32_2.DBT_DEVTYP_DEVICEINTERFACE Then

                        ' For device-interface broadcasts the name is read 16 bytes (4 * 4)
                        ' further on. Only a completed removal acts on it, and the name is
                        ' compared case-insensitively through ToUpper.
                        Dim NewString As String = Marshal.PtrToStringUni(New IntPtr(m.LParam.ToInt32 +
                        (4 * 4) + System.Runtime.InteropServices.Marshal.SizeOf(GetType(win32_2.DEV_BROADCAST_PORT_Fixed))))
                        Console.WriteLine()

                        If (m.WParam.ToInt32 = win32_2.DBT_DEVICEREMOVECOMPLETE) Then

                            If Not ModbusHlp.CurrHelper Is Nothing Then
                                If ModbusHlp.CurrHelper.CurrDevice.ToUpper = NewString.ToUpper Then
                                    ModbusHlp.Disconnect()
                                End If
                            End If

                        End If

                    End If

            End Select
        End If
        ' The base handler always runs, so the default processing of every message, including
        ' device changes, still happens.
        MyBase.WndProc(m)
    End Sub
#Region "事件"
    ''' <summary>
    ''' 时间修改，作两点
    ''' </summary>
    Private Sub HB_CaleTwoPoint(ByVal sender As Object, ByRef two As TwoPointInfo) Handles HB.CaleTwoPoint
        ' Recomputes only the entry passed in by reference, then refills the whole two-point
        ' table. Errors go to the console only, so the chart event does not fail.
        Try
            CaleTwoPoint(two, HB.Lines.ToArray, HB.CurrFileInfo.Interval)
            FillTwoPoint(Ins.HB, dgvTwoPoint, HB.LstTwoPoint)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 生成数据文本
    ''' </summary>
    Public Sub FillData()
        ' Drops every column except the first, the time column, so repeated calls rebuild the grid
        ' rather than add to it.
        While dgvData.ColumnCount > 1
            dgvData.Columns.RemoveAt(1)
        End While
        dgvData.Columns(0).HeaderText = LanManage.Ins.GetString("时间点")
        dgvData.Rows.Clear()
        Dim rowidx As Integer
        Dim colidx As Integer
        Dim row As DataGridViewRow
        Dim tm As DateTime
        ' One column is added per line that is valid and displayed. Its header is taken from
        ' HB.CurrChannel at the same index, so channels and lines must line up by index.
        For i As Integer = 0 To HB.Lines.Count - 1
            If Not HB.Lines.Item(i).Invalid AndAlso HB.Lines.Item(i).Display Then
                dgvData.Columns.Add("td", HB.CurrChannel(i).Title)
                dgvData.Columns(dgvData.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvData.Columns(dgvData.Columns.Count - 1).SortMode = DataGridViewColumnSortMode.NotSortable
            End If
        Next
        ' The last column holds each row's spread, the highest value minus the lowest.
        dgvData.Columns.Add("td", LanManage.Ins.GetString("差值"))
        dgvData.Columns(dgvData.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvData.Columns(dgvData.Columns.Count - 1).SortMode = DataGridViewColumnSortMode.NotSortable
        ' Row times start at StartTm and advance by Interval seconds per row; with a 5-second
        ' interval the rows read 10:00:00, 10:00:05, 10:00:10 and so on.
        tm = HB.CurrFileInfo.StartTm
        For i As Integer = 0 To HB.CurrFileInfo.PointNum - 1
            rowidx = dgvData.Rows.Add()
            row = dgvData.Rows(rowidx)
            colidx = 0
            row.Cells(0).Value = tm.ToString("yyyy-MM-dd HH:mm:ss")
            tm = tm.AddSeconds(HB.CurrFileInfo.Interval)
            ' The extremes start from 0 and 1000 and are updated by each shown value. For values
            ' 150 and 180, max becomes 180 and min 150, so the spread cell shows 30.
            Dim maxvalue As Decimal = 0
            Dim minvalue As Decimal = 1000
            For j As Integer = 0 To HB.Lines.Count - 1
                ' A cell is filled only for lines that actually reach point i. colidx still
                ' counts shown lines, so each value stays in its own column.
                If Not HB.Lines.Item(j).Invalid AndAlso HB.Lines.Item(j).Display Then
                    colidx = colidx + 1
                    If Not HB.Lines.Item(j).Line Is Nothing AndAlso HB.Lines.Item(j).Line.Length > i Then
                        row.Cells(colidx).Value = HB.Lines.Item(j).Line(i).Y
                        If HB.Lines.Item(j).Line(i).Y > maxvalue Then
                            maxvalue = HB.Lines.Item(j).Line(i).Y
                        End If
                        If HB.Lines.Item(j).Line(i).Y < minvalue Then
                            minvalue = HB.Lines.Item(j).Line(i).Y
                        End If
                    End If
                End If
            Next
            ' After the loop colidx points at the last line column, so colidx + 1 is the spread
            ' column added above.
            row.Cells(colidx + 1).Value = maxvalue - minvalue
        Next
    End Sub
    Private Sub tsmManageTwoPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmManageTwoPoint.Click
        ' Rows of the dialog's grid replace the whole two-point list. Anything edited in the list
        ' itself is not kept unless the dialog returns OK.
        Dim frm As New frmEditTwoPoint(HB.LstTwoPoint, HB.CurrFileInfo.Interval)
        If frm.ShowDialog() = DialogResult.OK Then
            Dim lst As New List(Of TwoPointInfo)
            For Each row As DataGridViewRow In frm.lv.Rows
                Dim item As New TwoPointInfo()
                ' Columns 1 and 2 hold times. Dividing by the interval gives point indexes; 60
                ' with an interval of 5 becomes point 12.
                item.StartX = row.Cells(1).Value / frm.Inteval
                item.EndX = row.Cells(2).Value / frm.Inteval

                item.Info = row.Cells(4).Value
                item.MiddleTemp = row.Cells(3).Value
                lst.Add(item)

                ' Each entry is computed before the list is handed to HB, so the redraw and the
                ' table below already show its results.
                CaleTwoPoint(item, HB.Lines.ToArray, HB.CurrFileInfo.Interval)
            Next
            HB.LstTwoPoint = lst
            HB.Refresh()
            FillTwoPoint(Ins.HB, dgvTwoPoint, Ins.HB.LstTwoPoint)
        End If

    End Sub

    Private Sub dgvData_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvData.CurrentCellChanged
        ' Row selection only moves the chart's data marker while that marker is shown; with no
        ' current row nothing changes.
        If HB.DisplayDataLine Then
            If Not dgvData.CurrentRow Is Nothing Then
                ' Stores the grid row index.
                HB.CurrDataP.CurrDataRow = dgvData.CurrentRow.Index
                HB.Refresh()
            End If
        End If

    End Sub

    Private Sub cbxDisplayDataLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDisplayDataLine.CheckedChanged
        HB.DisplayDataLine = cbxDisplayDataLine.Checked
        HB.Refresh()

    End Sub
    Private Sub dt_DataPostionChanged(ByVal sender As Object, ByVal al As DataPostion) Handles HB.DataPostionChanged
        ' The row index from the chart is clamped into 0..RowCount-1, so 250 with 200 rows scrolls
        ' to row 199. The same clamped index is selected below after the previous selection is
        ' cleared.
        dgvData.FirstDisplayedScrollingRowIndex = Math.Max(0, Math.Min(al.CurrDataRow, dgvData.RowCount - 1))
        If dgvData.SelectedRows.Count > 0 Then
            dgvData.SelectedRows(0).Selected = False
        End If
        dgvData.Rows(Math.Max(0, Math.Min(al.CurrDataRow, dgvData.RowCount - 1))).Selected = True

    End Sub

    Private Sub tsmOpenCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOpenCSV.Click
        OFD1.Filter = "CSV文件|*.csv"
        OFD1.FileName = ""
        ' In comparison mode the click is redirected to the add-file button of the comparison
        ' panel. Otherwise unsaved line changes are offered for saving before a new CSV replaces
        ' them.
        If Not tsmDuiBi.Checked Then

            If HB.CurrFileInfo.LineChanged Then
                If MessageBox.Show(LanManage.Ins.GetString("savefile"), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    SaveFile()
                End If
            End If
            If OFD1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The oven's InTime is reset before the new CSV is loaded.
                HB.CurrOven.InTime = 0
                OpenCSVFile(OFD1.FileName)
            End If
        Else
            Me.InvokeOnClick(btnDB_AddFile, Nothing)
        End If

    End Sub

    Private Sub tdmDelLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDelLeft.Click, tsmDelRight.Click
        ' Serves both delete items; sender chooses the prompt and the clip direction. With no file
        ' loaded it does nothing.
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        Dim msg As String = LanManage.Ins.GetString("确定要删除鼠标左侧曲线吗") & "?"
        If sender Is tsmDelRight Then
            msg = LanManage.Ins.GetString("确定要删除鼠标右侧曲线吗") & "?"

        End If
        Dim r = MessageBox.Show(msg, LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Error)
        If r = Windows.Forms.DialogResult.Yes Then
            ' Maps the mouse-down x to a data x: (250 - 50) / 2 + 10 = 110 for mouse 250, draw
            ' left 50, Xbei 2 and CRect.X 10.
            Dim rulerX As Integer = CInt(((HB.MouseDownP.X - HB.DrawRect.Left) / HB.Xbei) + HB.CRect.X)
            Try
                If sender Is tsmDelLeft Then
                    ' Nothing is removed here; the chart is only switched into a clip mode and
                    ' shows a cross cursor.
                    HB.MouseOperate = MO.SubClipCurveLeft
                Else
                    HB.MouseOperate = MO.SubClipCurveRight
                End If
                HB.Cursor = Cursors.Cross
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    Private Sub tsmExitEditMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExitEditMode.Click
        ' Leaves edit mode by resetting HB.OM and the mouse mode, and by drawing every line as a
        ' plain line again.
        HB.OM = 0
        HB.MouseOperate = MO.FunctionButton
        If Not HB.Lines Is Nothing Then
            For i As Integer = 0 To HB.Lines.Count - 1
                HB.Lines(i).Drawtype = DrawType.Line
            Next
        End If

        HB.Refresh()
        ' The title suffix is removed by matching " - " plus its text in the current language.
        Dim elg As String = " - " & LanManage.Ins.GetString("曲线编辑模式")
        Text = Text.Replace(elg, "")
    End Sub
#End Region

    Public Overridable Sub Language() Implements Ilanguage.Language
        ' Texts are reloaded from the form's resources by control name: the collected controls,
        ' grid columns, the top menu items with their submenus, and the four context menus.
        Dim rm As New ComponentModel.ComponentResourceManager(Me.GetType())
        Dim list As New ArrayList()
        FindControls(list, Me)
        Text = rm.GetString("$this.Text")
        For Each ctl As Control In list

            rm.ApplyResources(ctl, ctl.Name)
            If TypeOf ctl Is DataGridView Then
                For Each col As DataGridViewColumn In DirectCast(ctl, DataGridView).Columns
                    rm.ApplyResources(col, col.Name)
                Next
            End If

        Next
        For Each tmp As ToolStripItem In MenuStrip1.Items
            rm.ApplyResources(tmp, tmp.Name)
            ApplyMenuResoures(rm, tmp)
        Next
        ApplyMenuResoures(rm, Me.cms1)
        ApplyMenuResoures(rm, Me.cms2)
        ApplyMenuResoures(rm, Me.cms3)
        ApplyMenuResoures(rm, Me.cms4)
    End Sub
    Private Sub ApplyMenuResoures(ByVal re As ComponentModel.ComponentResourceManager, ByVal Menu As ToolStripMenuItem)
        ' Submenus are handled before their parent item. Only ToolStripMenuItem entries get
        ' resources, so separators and other item types are skipped.
        For Each it As ToolStripItem In Menu.DropDownItems
            If TypeOf it Is ToolStripMenuItem Then
                If DirectCast(it, ToolStripMenuItem).DropDownItems.Count > 0 Then
                    ApplyMenuResoures(re, it)
                End If
                re.ApplyResources(it, it.Name)
            End If
        Next
    End Sub
    Public Sub HB_InputTextLabel(ByVal sender As Object, ByRef info As String) Handles HB.InputTextLable
        ' info is passed by reference and stays unchanged unless the dialog returns OK.
        Dim frm As New frmInput()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            info = frm.txtInput.Text
        End If
    End Sub
    Public Sub HB_TimeWenUp(ByVal sender As Object, ByVal p1 As PointF, ByVal p2 As PointF) Handles HB.TimeWenUp
        Dim frm As New frmTimeWenUP(p1, p2)
        frm.ShowDialog()
    End Sub
    Public Sub HB_TempZoneUp(ByVal sender As Object, ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) Handles HB.TempZoneUp
        Dim frm As New wenduUPspeed(p1, p2)
        frm.ShowDialog()
    End Sub
    Private Sub ApplyMenuResoures(ByVal re As ComponentModel.ComponentResourceManager, ByVal Menu As ContextMenuStrip)
        ' Same recursion as the other overload, but starting from a context menu's Items.
        For Each it As ToolStripItem In Menu.Items
            If TypeOf it Is ToolStripMenuItem Then
                If DirectCast(it, ToolStripMenuItem).DropDownItems.Count > 0 Then
                    ApplyMenuResoures(re, it)
                End If
                re.ApplyResources(it, it.Name)
            End If
        Next
    End Sub

    Private Sub FindControls(ByVal list As ArrayList, ByVal ctl As Control)
        If TypeOf ctl Is DataGridView Then
            Console.WriteLine()
        End If
        ' Container controls, such as the form itself, are not added, but their children are still
        ' walked. A nested Form is skipped together with everything inside it.
        If TypeOf ctl Is ContainerControl Then

        Else
            list.Add(ctl)
        End If

        If ctl.HasChildren Or ctl.Controls.Count > 0 Then
            For Each ctl1 As Control In ctl.Controls

                If TypeOf ctl1 Is Form Then
                    Continue For
                End If
                FindControls(list, ctl1)
            Next
        End If
    End Sub

    Private Sub tsmReal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmReal.Click
        Dim frm As New frmReal()
        frm.ShowDialog()
    End Sub

    Private Sub tsmReportCfg_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsmReportCfg.DropDownItemClicked

        ' The dropdown does not toggle check marks itself, so the clicked item is flipped here.
        ' All four flags are then copied into cfg, saved, and the analysis grid is refilled with
        ' the new report options.
        DirectCast(e.ClickedItem, ToolStripMenuItem).Checked = Not DirectCast(e.ClickedItem, ToolStripMenuItem).Checked
        cfg.RptGeneral = tsmRptGeneral.Checked
        cfg.RptTwoPoint = tsmRptTwoPoint.Checked
        cfg.RptOven = tsmRptOven.Checked
        cfg.RptTech = tsmRptTech.Checked

        XMLDB.MyDataBase.Update(cfg)
        FillFenXiData(dgvFenxi, Ins.HB.CurrTech)
    End Sub

    Private Sub tsmReportCfg_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmReportCfg.DropDownOpening
        ' The check marks are reloaded from cfg each time the dropdown opens.
        tsmRptGeneral.Checked = cfg.RptGeneral
        tsmRptTwoPoint.Checked = cfg.RptTwoPoint

        tsmRptOven.Checked = cfg.RptOven
        tsmRptTech.Checked = cfg.RptTech
    End Sub

    Private Sub cbxHLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxHLine.CheckedChanged
        ' The flag is stored even with no file loaded; only the redraw is skipped.
        HB.DisplayHorizontalLine = cbxHLine.Checked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        HB.Refresh()
    End Sub

    Private Sub cbxVLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxVLine.CheckedChanged
        HB.DisplayVerticalLine = cbxVLine.Checked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        HB.Refresh()
    End Sub

    Private Sub cbxYcLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub

        ' Only refills and redraws; the flag HB.DisplayYuce it tests is not changed here.
        If HB.DisplayYuce Then
            FillFenXiData(dgvFenxi, Ins.HB.CurrTech)
        End If
        HB.Refresh()
    End Sub


    Private Sub Panel2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnDevice.Scroll, pnfenxi.Scroll
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            ' The new scroll position is written back to the panel that raised the event; the
            ' vertical case uses late binding on sender.
            sender.VerticalScroll.Value = e.NewValue
        Else
            DirectCast(sender, Panel).HorizontalScroll.Value = e.NewValue
        End If

    End Sub

    Private Sub btnToCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToCSV.Click
        Dim dialog As New SaveFileDialog()
        dialog.Filter = "CSV|*.csv"
        If dialog.ShowDialog() = DialogResult.OK Then
            Try
                ' Failures are reported through the exception, unlike the Save As item below,
                ' which checks the return value of SaveToCSV.
                HB.SaveToCSV(dialog.FileName, 1)
                MessageBox.Show(LanManage.Ins.GetString("导出CSV文件成功") & "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(LanManage.Ins.GetString("导出CSV文件失败") & vbCrLf & ex.Message, LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub tsmDownload_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndownload.Click, tsmDownload.Click
        Dim frm As New frmDownload()
        If frm.ShowDialog() = Windows.Forms.DialogResult.Ignore Then
            OpenDataFile(frm.FileName)
            Exit Sub
        End If
    End Sub

    Private Sub tsmPWI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPWI.Click
        ' The menu item and the check box mirror each other. The analysis grid is refilled only
        ' when a file name is set.
        cfg.PWI = tsmPWI.Checked
        cbxPWI.Checked = tsmPWI.Checked
        XMLDB.MyDataBase.Update(cfg)
        If HB.CurrFileInfo.FileName <> "" Then
            FillFenXiData(dgvFenxi, Ins.HB.CurrTech)
        End If
    End Sub

    Private Sub tsmSaveAsCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSaveAsCSV.Click
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        Dim dialog As New SaveFileDialog
        ' The suggested name is the current file's name without its extension.
        dialog.FileName = IO.Path.GetFileNameWithoutExtension(HB.CurrFileInfo.FileName)
        dialog.Filter = "CSV File|*.CSV"
        If dialog.ShowDialog = DialogResult.OK Then
            If HB.SaveToCSV(dialog.FileName, 1) Then
                MessageBox.Show(LanManage.Ins.GetString("保存为CSV文件成功") & "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(LanManage.Ins.GetString("保存为CSV文件失败") & "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    Private Sub cbxPWI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPWI.CheckedChanged
        ' Acts only when the check box has focus, so changes made in code, as in tsmPWI_Click or
        ' tsmConfig_Click, do not save cfg a second time.
        If cbxPWI.Focused Then
            cfg.PWI = cbxPWI.Checked
            tsmPWI.Checked = cfg.PWI
            XMLDB.MyDataBase.Update(cfg)
            If HB.CurrFileInfo.FileName <> "" Then
                FillFenXiData(dgvFenxi, Ins.HB.CurrTech)
            End If
        End If
    End Sub

    Private Sub tsmExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' frmConfig has saved cfg and switched the culture; texts are re-applied only when the language
    ''' changed (as in lanchanged), then the check boxes and tables follow cfg.
    ''' </summary>
    Private Sub tsmConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmConfig.Click
        Dim lan = cfg.CurrLan
        Dim frm As New frmConfig
        If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If lan <> cfg.CurrLan Then
            Language()
            If HB.OM = OpareteModule.AddDuiBiWduFile Then
                ' Re-applying resources can reset the layout, so the comparison layout is set up
                ' again: Panel3 is moved right and narrowed by 170 px, the comparison panel is
                ' shown, and the first split pane is expanded.
                Panel3.SetBounds(Panel3.Left + 170, Panel3.Top, Panel3.Width - 170, Panel3.Height)
                pnlFileDuiBi.Visible = True
                SplitContainer1.Panel1Collapsed = False
            End If
        End If
        tsmPWI.Checked = cfg.PWI
        cbxPWI.Checked = cfg.PWI
        cbxYuJing.Checked = cfg.YuJing
        ' Two-point results are recomputed first, so every table filled below reflects the new
        ' settings.
        For Each item As TwoPointInfo In HB.LstTwoPoint
            CaleTwoPoint(item, HB.Lines.ToArray, HB.CurrFileInfo.Interval)
        Next
        FillFenXiData(dgvFenxi, HB.CurrTech)
        FillInfo(HB, dgvInfo)
        FillData()
        FillTwoPoint(HB, dgvTwoPoint, HB.LstTwoPoint)
        FillDeviceInfo(dgvDevice, HB.CurrOven)
        HB.Refresh()
    End Sub

End Class
