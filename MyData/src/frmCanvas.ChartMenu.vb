' Handles the chart form's menu and context-menu commands: editing guide lines, switching HB's
' mouse and operate modes, turning display options on and off, deleting labels, setting the report
' title and logo, printing and previewing, comparing several data files, and shifting or
' recalculating curve points. Most handlers return early while HB.CurrFileInfo.FileName is
' Nothing, change HB's state, and end with HB.Refresh so the chart is repainted. Title and logo
' changes are written back through MyDataBase.Update on the shared cfg object. Printing runs
' pr.init and then PDocument.Print, and PDocument_PrintPage moves pr's flags and CurrY forward
' from page to page. Comparison mode works in a chain: AddFile fills lbxFileList, LoadDuibiChannel
' rebuilds TDlist, and each TDlist selection change loads the chosen files into HB.
Imports Model.pub
Imports Model
Imports Canvas.CanvasModule
Imports System.ComponentModel
Imports System.IO
Imports XMLDB

Partial Public Class frmCanvas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 编辑辅助线
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmEditHorizontalLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmEditHorizontalLine.Click, tsmEditVLine.Click
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        ' Code 14 is used when the click came from tsmEditHorizontalLine and 15 otherwise. The
        ' same codes are compared against each row's Tag further down to decide how SingleValue is
        ' taken.
        Dim tp As Integer = If(sender Is tsmEditHorizontalLine, 14, 15)
        Dim fr As New frmEditGuidesLine(tp, HB.LstAssistLine, HB.CurrFileInfo.Interval)
        If fr.ShowDialog = DialogResult.OK Then
            '修改完之后，要重新加载到辅助线集合中
            HB.LstAssistLine.Clear()
            For index = 0 To fr.dgv.Rows.Count - 1
                Dim row As DataGridViewRow = fr.dgv.Rows(index)
                Dim v As New Model.AssistLine
                Try
                    ' The time in column 2 is turned into seconds since DateTime's zero value and
                    ' divided by Interval to get X. For example, 00:01:30 with Interval 2 gives 90
                    ' / 2 = 45. If the cell cannot be converted, the error is only printed and X
                    ' keeps the value AssistLine gave it.
                    v.PT(0).X = CDate(row.Cells(2).Value).Subtract(New DateTime).TotalSeconds / HB.CurrFileInfo.Interval
                Catch ex As Exception
                    Debug.Print(ex.ToString)
                End Try
                ' Val reads the leading number from column 1. Text that does not start with a
                ' number gives 0.
                v.PT(0).Y = Val(row.Cells(1).Value)
                ' The row's Tag holds the 14/15 code, and it becomes this line's Tp.
                v.Tp = row.Tag
                If row.Cells(3).Value IsNot Nothing Then
                    v.Info = row.Cells(3).Value
                Else
                    v.Info = String.Empty
                End If
                '设置值
                If v.Tp = 14 Then
                    v.SingleValue = Math.Round(v.PT(0).Y, 2)
                ElseIf v.Tp = 15 Then
                    v.SingleValue = Math.Round(v.PT(0).X, 0)
                End If
                HB.LstAssistLine.Add(v)
            Next
            ' HB is notified of the changed list before the repaint.
            HB.OnAssistLineChanged()
            HB.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' 缩放拖动后 调用本函数改变oprModule的状态。
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Private Sub ChangeMouseOperate(ByVal m As MO)
        ' For CanvasFocusArea and TwoPoint the matching check box is also ticked. Ticking
        ' cbxWQline raises its CheckedChanged handler, which sets DisplayWenQuLine again and
        ' refreshes when a file is open.
        HB.MouseOperate = m
        If HB.MouseOperate = MO.CanvasFocusArea Then
            HB.DisplayWenQuLine = True
            cbxWQline.Checked = True
        ElseIf HB.MouseOperate = MO.TwoPoint Then
            cbxTwoPoint.Checked = True
            HB.DisplayTwoPoint = True
        End If

        ' The same localized suffix is appended to the form title on entering curve adjust and
        ' removed by Replace on leaving it.
        Dim str As String = " - " & LanManage.Ins.GetString("曲线编辑模式")
        If HB.MouseOperate <> MO.CurveAdjust Then
            ' Every mode except CurveAdjust returns to the general operate module, and every line
            ' is drawn as bars.
            HB.OM = OpareteModule.Generel
            '设置所有线条的为块显示
            If HB.Lines IsNot Nothing Then
                For i = 0 To HB.Lines.Count - 1
                    HB.Lines(i).Drawtype = DrawType.BARs
                Next
            End If
            HB.Refresh()
            Me.Text = Me.Text.Replace(str, "")
        Else
            ' This branch does not repaint. cms1_ItemClicked calls HB.Refresh right after it
            ' returns.
            HB.OM = OpareteModule.CurveAdjust : Me.Text = Me.Text & str
            '设置所有线条的为点显示
            If HB.Lines IsNot Nothing Then
                For i = 0 To HB.Lines.Count - 1
                    HB.Lines(i).Drawtype = DrawType.POINTs
                Next
            End If

        End If
    End Sub
    ''' <summary>
    ''' 右键放大缩小的菜单的鼠标操作模式作出改变
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cms1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cms1.ItemClicked, tsmTwoPoint.DropDownItemClicked, tsmHLine.DropDownItemClicked, tsmVLine.DropDownItemClicked, tsmEditLine.DropDownItemClicked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        ' The cut items switch the mode themselves once the cut is confirmed (tdmDelLeft_Click).
        If e.ClickedItem Is tsmDelLeft OrElse e.ClickedItem Is tsmDelRight Then Exit Sub
        ' An item with no Tag ends the handler without a repaint. A Tag that is not numeric skips
        ' the mode change but still repaints. A numeric Tag is converted to MO when it is passed
        ' in.
        If e.ClickedItem.Tag IsNot Nothing Then
            If IsNumeric(e.ClickedItem.Tag) Then
                ChangeMouseOperate(e.ClickedItem.Tag)
            End If
        Else
            Exit Sub
        End If
        HB.Refresh()
    End Sub
    ''' <summary>
    ''' 修改报表名称
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 报表名称ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 报表名称ToolStripMenuItem.Click
        ' The dialog starts with the stored title. The new title is shown, centred, and then
        ' saved.
        Dim fr As New titleset(cfg.Title)
        If fr.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblTitle.Text = fr.TextBox1.Text
            ' Centres the label over DrawRect. For example, X 40, width 800 and label width 200
            ' give (800 - 200) / 2 + 40 = 340.
            lblTitle.Left = (HB.DrawRect.Width - lblTitle.Width) / 2 + HB.DrawRect.X
            cfg.Title = fr.TextBox1.Text
            MyDataBase.Update(Of Config)(cfg)
        End If
    End Sub
    ''' <summary>
    ''' 插入图片
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 插入图片ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 插入图片ToolStripMenuItem.Click
        ' The picked image is copied into the application's img folder, so cfg.Logo only needs to
        ' hold the file name.
        OFD2.FileName = "" : OFD2.InitialDirectory = My.Application.Info.DirectoryPath & "\img\"
        If OFD2.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim LogName As String = My.Computer.FileSystem.GetName(OFD2.FileName)
            ' If any step throws, the later steps are skipped, so cfg is saved only after the
            ' image has loaded.
            Try
                If My.Computer.FileSystem.DirectoryExists(My.Application.Info.DirectoryPath & "\img") = False Then
                    My.Computer.FileSystem.CreateDirectory(My.Application.Info.DirectoryPath & "\img")
                End If
                Dim dest = My.Application.Info.DirectoryPath & "\img\" & LogName
                ' The paths are compared without regard to case, so a file already picked from img
                ' is not copied onto itself.
                If OFD2.FileName.ToLower <> dest.ToLower Then
                    My.Computer.FileSystem.CopyFile(OFD2.FileName, dest, True)
                End If
                ' Image.FromFile keeps the file open for as long as the image is in use.
                picLogo.Image = Image.FromFile(IO.Path.Combine(My.Application.Info.DirectoryPath, "img", LogName))
                picLogo.Tag = LogName
                cfg.Logo = LogName
                MyDataBase.Update(Of Config)(cfg)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' 风吸走线勾选变化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDisplayFengxiLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFXline.CheckedChanged
        ' The flag is stored before the file check, so the choice is remembered even when nothing
        ' is loaded. The repaint happens only when a file is open.
        HB._DisplayFenXiLine = cbxFXline.Checked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        HB.Refresh()
    End Sub
    ''' <summary>
    ''' 是否显示标注
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDisplayBiaoZhu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxBZ.CheckedChanged
        ' Stores the label display flag first, for the same reason as the other check boxes, and
        ' repaints only when a file is open.
        HB._DisplayBiaoZhu = cbxBZ.Checked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        HB.Refresh()
    End Sub
    ''' <summary>
    ''' 文曲线勾选变化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDisplayWenQuLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxWQline.CheckedChanged
        ' Also runs when ChangeMouseOperate ticks cbxWQline for CanvasFocusArea mode.
        HB.DisplayWenQuLine = cbxWQline.Checked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        HB.Refresh()
    End Sub
    ''' <summary>
    ''' 右键菜单删除标签事件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cms1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cms1.Opening
        Try
            ' Both delete items are enabled only when at least one label exists. An exception is
            ' only printed and leaves the items as they were.
            Dim flag = HB.LstLabels.Count <> 0
            tsmDelAllLabel.Enabled = flag
            tsmDelPreLabel.Enabled = flag
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub

    Private Sub tsmDelPreLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDelPreLabel.Click
        If HB.LstLabels.Count > 0 Then
            ' Removes the label at the end of the list, which is the last one added.
            HB.LstLabels.RemoveAt(HB.LstLabels.Count - 1)
        End If
        HB.Refresh()
    End Sub

    Private Sub tsmDelAllLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDelAllLabel.Click
        If HB.LstLabels.Count > 0 Then
            ' Empties the whole label list. The repaint still runs even when the list was already
            ' empty.
            HB.LstLabels.Clear()
        End If
        HB.Refresh()
    End Sub
    ''' <summary>
    ''' 放大及缩小菜单操作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmZoom.Click
        ' The mode changes only when the item ends up checked, with its Tag converted to MO.
        ' Unchecking it leaves HB.MouseOperate as it was.
        Dim o As ToolStripMenuItem = sender
        If o.Checked Then
            HB.MouseOperate = o.Tag
        End If
    End Sub
    ''' <summary>
    ''' 打印
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 打印ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPrint.Click
        ' Without an installed printer, CheckPrint has already shown a warning.
        If CheckPrint() = False Then Exit Sub
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        ' Mono's preview leaves its own controller on PDocument, and Mono's PrintDialog wraps
        ' whatever controller it finds, so each print starts from a standard one.
        PDocument.PrintController = New Printing.StandardPrintController
        PDialog.Document = PDocument
        If PDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' pr is reset before each print job, as the preview does, ahead of the PrintPage calls
            ' that read and advance pr's state.
            pr.init()
            PDocument.Print()
            ' The chart was drawn at the printed size; it is resized back to its control, as after a preview.
            HB.ReSizeCanvas(HB.CVS.Size) : HB.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' 检查是否安装了打印机
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckPrint() As Boolean
        ' Returns False, after showing a warning, when no printer is installed or when listing the
        ' printers throws. Otherwise it returns True.
        Try
            If Printing.PrinterSettings.InstalledPrinters.Count <= 0 Then
                Dim msg As String = LanManage.Ins.GetString("未安装打印机")
                MessageBox.Show(msg, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False

        End Try
        Return True
    End Function
    ''' <summary>
    ''' 打印预览
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 打印预览ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPrintPre.Click, btnreport.Click
        Try
            If CheckPrint() = False Then Exit Sub
            dgvInfo.Enabled = False
            dgvInfo.Enabled = True
            If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
            If CheckPrint() = False Then Exit Sub
            pr.init()
            Dim pdlog As New pdilog(pr)
            Dim setting As New Printing.PageSettings
            ' Uses the printer's own A4 entry when one exists, so its size matches the driver's.
            ' If there is none, a custom size named A4 is created instead.
            Dim sizeA4 As Printing.PaperSize = Nothing
            For Each ssize As Printing.PaperSize In setting.PrinterSettings.PaperSizes
                If ssize.Kind = Printing.PaperKind.A4 Then
                    sizeA4 = ssize : Exit For
                End If
            Next
            If sizeA4 Is Nothing OrElse sizeA4.Kind <> Printing.PaperKind.A4 Then sizeA4 = New Printing.PaperSize("A4", 724, 1024)
            setting.PaperSize = sizeA4
            ' The report is always laid out landscape on A4.
            setting.Landscape = True
            ' Mono's preview draws the paper upright whatever Landscape says; a paper named the other
            ' way round gives the same printed page and a whole preview.
            If OnMono Then setting.PaperSize = New Printing.PaperSize(sizeA4.PaperName, sizeA4.Height, sizeA4.Width) : setting.Landscape = False
            ' Page margins are in hundredths of an inch, so each side is half an inch. PrintPage
            ' moves CurrY back to 50 on every new page to match this top margin.
            setting.Margins.Top = 50
            setting.Margins.Left = 50
            setting.Margins.Right = 50
            setting.Margins.Bottom = 50
            PDocument.DefaultPageSettings = setting
            ' Mono's preview control puts its preview controller on only when it finds no status
            ' dialog controller, which an earlier print leaves behind.
            PDocument.PrintController = New Printing.StandardPrintController
            ' The preview control renders PDocument, so PDocument_PrintPage also produces the
            ' preview pages.
            pdlog.PPC1.Document = PDocument
            Try
                pdlog.ShowDialog()
                ' After the preview closes, the chart is resized back to its control, as is done
                ' after a print.
                HB.ReSizeCanvas(HB.CVS.Size)
                HB.Refresh()
                Me.Invalidate()
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub
    ''' <summary>
    '''打印页面的函数
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PDocument.PrintPage
        ' pr receives this page's Graphics before anything is drawn. The sections below are
        ' printed in a fixed order: header and chart image, then the analysis grid, then the
        ' comparison table. pr's flags and CurrY carry progress from one page to the next.
        Try
            pr.SetGraphices(e)
            ' The header and line image go only on the first page. After that, CurrY starts at
            ' pr.bRect.Y so the tables follow below them.
            If pr.imgPrinted = False Then
                pr.PrintGridHead()
                pr.PrintLineImage(cfg.RptOven)
                pr.imgPrinted = True
                pr.CurrY = pr.bRect.Y
            End If
            '分析数据
            If pr.generelPrinted = False Then
                ' When RptGeneral is off, generelPrinted stays False and this section is skipped
                ' on every page.
                If cfg.RptGeneral Then
                    pr.PrintGrid()
                    ' The grid is finished once pr.analyRow_E reaches the last row and
                    ' pr.analyCol_E reaches the last column.
                    If pr.analyRow_E >= (dgvFenxi.RowCount - 1) And pr.analyCol_E >= dgvFenxi.ColumnCount - 1 Then
                        pr.generelPrinted = True
                    ElseIf (pr.pRect.Bottom - pr.CurrY) < ((dgvFenxi.RowCount - pr.analyRow_E - 1) * pr.CellH + 65) Then
                        ' On the next page the header is skipped because imgPrinted is True, and
                        ' PrintGrid carries on from pr's saved position.
                        e.HasMorePages = True : pr.PageCount += 1 : pr.CurrY = 50 : Exit Sub
                    Else
                        ' Ends this page while e.HasMorePages is still False.
                        Exit Sub
                    End If
                End If
            End If
            '对比数据
            If pr.twopointPrinted = False Then
                If cfg.RptTwoPoint Then
                    ' The comparison table is placed only if its full height (RowCount * CellH +
                    ' 65) fits below CurrY. Otherwise the whole table moves to the next page.
                    ' A table taller than a whole page is printed from the top of its own page.
                    If (pr.pRect.Bottom - pr.CurrY) < ((dgvTwoPoint.RowCount) * pr.CellH + 65) AndAlso pr.CurrY > 50 Then
                        e.HasMorePages = True : pr.PageCount += 1 : pr.CurrY = 50 : Exit Sub
                    End If
                    ' Each pass prints a block of the comparison table through PrintTwoPoint. The
                    ' loop ends once pr.TwoCol reaches the column count, which also ends the
                    ' document.
                    Do
                        pr.PrintTwoPoint()
                        If pr.TwoCol >= dgvTwoPoint.ColumnCount Then
                            e.HasMorePages = False
                            Exit Do
                        Else
                            ' The same height test as above decides whether the next block fits on
                            ' this page or starts a new one.
                            If (pr.pRect.Bottom - pr.CurrY) < ((dgvTwoPoint.RowCount) * pr.CellH + 65) Then
                                e.HasMorePages = True : pr.PageCount += 1 : pr.CurrY = 50 : Exit Do
                            End If
                        End If
                    Loop
                End If
            End If
        Catch ex As Exception
            ' An exception is only printed, and e.HasMorePages keeps whatever value it had been
            ' given before.
            Debug.Print(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' 清除图片
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 清除图片ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 清除图片ToolStripMenuItem.Click
        ' Clearing the Tag and cfg.Logo and saving cfg means no logo is shown or stored
        ' afterwards.
        picLogo.Image = Nothing : picLogo.Tag = ""
        cfg.Logo = String.Empty
        MyDataBase.Update(Of Config)(cfg)
    End Sub

    Private Sub tsmWenDuLable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmWenDuLable.Click, tsmTimeLabel.Click, tsmXieLuLabel.Click, tsmTextLabel.Click
        ' Every label menu item turns label display on. This goes through cbxBZ's CheckedChanged
        ' handler.
        cbxBZ.Checked = True
    End Sub
    ''' <summary>
    ''' 对比单个文档
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDuiBi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmDuiBi.Click
        ' The menu item's checked state picks the direction: checked enters comparison mode,
        ' unchecked leaves it.
        Dim fr As ToolStripMenuItem = sender
        '统一操作
        HB.LstAssistLine.Clear() : HB.LstTwoPoint.Clear() : HB.LstLabels.Clear()

        If fr.Checked Then
            ' Unsaved curve edits are offered for saving before the current file is dropped.
            If HB.CurrFileInfo.LineChanged = True Then
                If MessageBox.Show(LanManage.Ins.GetString("savefile"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    SaveFile()
                End If
            End If
            LoadOven()
            HB.CurrFileInfo = New CSVFileInfo
            tsmVecLine.Checked = False
            HB.VecLine = False
            HB.CurrFileInfo.FileName = Nothing : HB.Lines = Nothing
            ' Panel3 is moved right and narrowed by 170 to make room for the file list. The other
            ' branch undoes exactly this shift, so the two branches have to alternate.
            Panel3.SetBounds(Panel3.Left + 170, Panel3.Top, Panel3.Width - 170, Panel3.Height)
            HB.ClearPboxControl() : lbxFileList.Items.Clear() : Me.TDlist.Items.Clear()
            ' DuiBi is the operate module used while comparing files.
            HB.OM = OpareteModule.DuiBi
            pnlFileDuiBi.Visible = True
            Me.SplitContainer1.Panel1Collapsed = False
        Else
            HB.CurrFileInfo = New CSVFileInfo : LoadOven()
            Me.SplitContainer1.Panel1Collapsed = True : pnlFileDuiBi.Visible = False
            Panel3.SetBounds(Panel3.Left - 170, Panel3.Top, Panel3.Width + 170, Panel3.Height)
            HB.OM = OpareteModule.Generel
            HB.CurrFileInfo.FileName = Nothing : HB.Lines = Nothing : HB.ClearPboxControl()
        End If
        ' Both directions drop the current data file and resize the canvas to its control.
        CurrDataFile = Nothing
        HB.ReSizeCanvas(HB.CVS.Size) : HB.Refresh()

    End Sub
    ''' <summary>
    ''' 添加文件到listview 对比列表中
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AddFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDB_AddFile.Click, tsmAddFile.Click
        ' Only .csv and .dat files are offered, which are the two extensions
        ' clbTDlist_SelectedIndexChanged reads.
        OFD1.Filter = "Profile File|*.csv;*.dat" : OFD1.FileName = ""
        If (OFD1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim i As Integer
            Dim flie As String
            ' Each chosen file becomes an item that shows its name and keeps its full path in Tag
            ' and ToolTipText. The same file picked twice is added twice.
            For i = 0 To OFD1.FileNames.Length - 1  ' 循环列出所有选中文件
                flie = OFD1.FileNames(i)
                Dim item As New ListViewItem()
                item.Text = My.Computer.FileSystem.GetName(flie)
                item.Tag = flie
                lbxFileList.Items.Add(item)
                item.ToolTipText = item.Tag
            Next
            ' The channel list is rebuilt to match the new file set.
            Call LoadDuibiChannel()
        End If
    End Sub
    ''' <summary>
    ''' 根据listview加载所有文件的通道数，并加入到第二个ListView中
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadDuibiChannel()
        ' With no files, f is an empty array.
        Dim f(lbxFileList.Items.Count - 1) As String
        For i = 0 To lbxFileList.Items.Count - 1
            f(i) = lbxFileList.Items(i).Tag
        Next
        ' GetTongDaoNum gives the channel count, and TDlist is rebuilt as "td" plus 1 to that
        ' count. For example, 3 gives td1, td2 and td3. Rebuilding clears any earlier channel
        ' selection.
        Dim maxTD As Integer = GetTongDaoNum(f)
        Me.TDlist.Items.Clear()
        Dim td As String = LanManage.Ins.GetString("td")
        For i = 0 To maxTD - 1
            Me.TDlist.Items.Add(td & (i + 1))
        Next
    End Sub
    Private Sub lbxFileList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxFileList.MouseDown
        'listview右键关键代码
        Dim info As ListViewHitTestInfo = lbxFileList.HitTest(e.X, e.Y)
        ' Selects the item under the pointer on any button, so the context menu's remove command
        ' acts on the item that was right-clicked.
        If info.Item IsNot Nothing Then
            info.Item.Selected = True
        End If
    End Sub
    ''' <summary>
    '''删除文件对比列表中删除文件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmRemoveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRemoveFile.Click
        ' Only the first selected file is removed, and then the channel list is rebuilt.
        If lbxFileList.SelectedItems.Count > 0 Then
            lbxFileList.Items.Remove(lbxFileList.SelectedItems(0))
            Call LoadDuibiChannel()
        End If
    End Sub
    ''' <summary>
    ''' 文件通道选择改变时，加载在图上
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub clbTDlist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDlist.SelectedIndexChanged
        Dim fs As New ArrayList
        For i = 0 To lbxFileList.Items.Count - 1
            ' .csv files are passed on as path strings. .dat files are read as UTF-8 XML and
            ' passed on as DataFile objects, so fs holds both kinds. Any other extension is
            ' skipped.
            If System.IO.Path.GetExtension(lbxFileList.Items(i).Tag).ToLower = ".csv" Then
                fs.Add(lbxFileList.Items(i).Tag)
            ElseIf System.IO.Path.GetExtension(lbxFileList.Items(i).Tag).ToLower = ".dat" Then
                '反序列化
                Dim str As String = My.Computer.FileSystem.ReadAllText(lbxFileList.Items(i).Tag, System.Text.Encoding.UTF8)
                Dim d As DataFile = XmlDataBase.XmlDeserialize(Of DataFile)(str)
                fs.Add(d)
            End If

        Next
        ' The selected channel indices start at 0, so td1 is index 0.
        HB.LoadDuiBiFile(fs, CType(sender, ListBox).SelectedIndices.Cast(Of Integer).ToList)
        HB.Refresh()
        '添加通道list
        AddBox(HB.Lines.Count)
        '加载分析数据
        FillFenXiData(dgvFenxi, HB.CurrTech)
        FillData()
        FillDeviceInfo(dgvDevice, HB.CurrOven)
    End Sub
    ''' <summary>
    '''曲线调整
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 曲线调整ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Does the same switching as ChangeMouseOperate's curve-adjust branches, but leaves the
        ' form title unchanged.
        Dim tm As ToolStripMenuItem = sender
        If tm.Checked Then
            HB.MouseOperate = MO.CurveAdjust
            HB.OM = OpareteModule.CurveAdjust
            '设置所有线条的为点显示
            If HB.Lines IsNot Nothing Then
                For i = 0 To HB.Lines.Count - 1
                    HB.Lines(i).Drawtype = DrawType.POINTs
                Next
            End If
        Else
            HB.MouseOperate = MO.Normal
            HB.OM = OpareteModule.Generel
            '设置所有线条的为块显示
            If HB.Lines IsNot Nothing Then
                For i = 0 To HB.Lines.Count - 1
                    HB.Lines(i).Drawtype = DrawType.BARs
                Next
            End If
        End If
        HB.Refresh()
    End Sub
    ''' <summary>
    ''' 计算所选文件区域内的点
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmJishuan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmJishuan.Click
        ' Runs only when a selection rectangle exists in curve adjust mode. The selection is
        ' cleared afterwards, so the next calculation needs a new one.
        If HB.SelectRect <> RectangleF.Empty And HB.OM = OpareteModule.CurveAdjust Then
            JiShanPointNewValue(HB.SelectRect)
            HB.SelectRect = RectangleF.Empty
        End If
    End Sub
    ''' <summary>
    ''' 右键打开时
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cm3_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cms3.Opening
        ' Uses the same test as tsmJishuan_Click, so the command is enabled only when it would
        ' act.
        If HB.OM = OpareteModule.CurveAdjust And HB.SelectRect <> RectangleF.Empty Then
            tsmJishuan.Enabled = True
        Else
            tsmJishuan.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' 整体调整
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmTiaoZhen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmTiaoZhen.Click
        ' Adds the dialog's value to the Y of every point of every line, and grows RealRect's
        ' height by the same amount.
        Dim fr As New ScaleLine
        If fr.ShowDialog = DialogResult.OK Then
            Dim v As Decimal = fr.NumericUpDown1.Value
            If HB.Lines IsNot Nothing Then

                ' Only a shift that reaches loaded lines marks the file as changed.
                HB.CurrFileInfo.LineChanged = True
                For i = 0 To HB.Lines.Count - 1
                    For j = 0 To HB.Lines(i).Line.Length - 1
                        HB.Lines(i).Line(j).Y += v
                    Next
                Next
            End If
            ' The scale factors are recomputed from the new real size. For example, DrawRect
            ' height 400 with RealRect height 300 and v 100 gives 400 / 400, so Ybei becomes 1.
            HB.RealRect.Height += v
            HB.Xbei = HB.DrawRect.Width / HB.RealRect.Width
            HB.Ybei = HB.DrawRect.Height / HB.RealRect.Height
            HB.CRect.Location = Point.Empty
            ' CRect is reset to the origin with RealRect's size before the repaint.
            HB.CRect = New Rectangle(0, 0, HB.RealRect.Width, HB.RealRect.Height)
            HB.Refresh()
        End If
    End Sub


    ' DataGridView1 ：父DataGridView
    ' e : CellPaintingEventArgs
    ' colNameCollection ：构成大标题的子标题名List
    ' headerText :大标题名
    Sub MergeHeader( _
    ByVal sender As Object, _
      ByVal e As DataGridViewCellPaintingEventArgs, _
      ByVal colNameCollection As System.Collections.Generic.List(Of String), _
      ByVal headerText As String)

        ' These bounds are local to each call, and only the first listed column sets them.
        Dim subHeightTop As Integer
        Dim subWidthLeft As Integer
        Dim subWidth As Integer
        Dim subHeight As Integer

        Dim flag As Boolean
        Dim dataGridView1 As DataGridView
        'check to make sure you are only painting the cells you want to
        If (e.RowIndex = -1) Then
            flag = True

            'create some variables for our own use
            'we will refer to these in the code rather than reference them over and over again
            dataGridView1 = TryCast(sender, DataGridView)

            'If you don't set the height and heightsizemode properties and just set the 
            'size of the row in the RowPostPaint event like I have seen others do, your code
            'will not respond to user initiated resizing.
            'this adjusts for the header being double height
            'e.g. dataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
            Dim currentColname As String
            If e.ColumnIndex < 0 Then
                Exit Sub
            End If
            ' Columns are matched against colNameCollection by their Name.
            currentColname = dataGridView1.Columns(e.ColumnIndex).Name

            'this should not need to change based on whether all columns are selected and will 
            'normally be 2
            If Not flag Then
                dataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                dataGridView1.ColumnHeadersHeight = e.CellBounds.Height * 2
                flag = True
            End If

            'make sure you are only attempting modification on the desired cells
            If (colNameCollection.Contains(currentColname)) Then

                '0番目の時 　セルの移動 
                If (colNameCollection.IndexOf(currentColname) = 0) Then
                    ' The first listed column draws the top half of the header across the combined
                    ' width of all listed columns.
                    subHeightTop = e.CellBounds.Top
                    subWidthLeft = e.CellBounds.Left
                    subWidth = e.CellBounds.Width
                    subHeight = e.CellBounds.Height / 2
                    Dim colname As String
                    For Each colname In colNameCollection
                        If (colname.Equals(currentColname)) Then
                            Continue For
                        End If
                        ' Adds the widths of the other listed columns, so the merged title spans
                        ' all of them.
                        subWidth += dataGridView1.Columns(colname).Width
                    Next
                End If

                Dim subHeaderRectangle As New Rectangle(subWidthLeft, subHeightTop, subWidth, subHeight)
                Using backColorBrush As New SolidBrush(e.CellStyle.BackColor)
                    e.Graphics.FillRectangle(backColorBrush, subHeaderRectangle)
                End Using
                Using gridLineColorPen As New Pen(dataGridView1.GridColor)
                    e.Graphics.DrawLine(gridLineColorPen, subWidthLeft, subHeightTop, subWidthLeft + subWidth, subHeightTop)
                    Using newGridLineColorPen As New Pen(Color.WhiteSmoke)
                        e.Graphics.DrawLine(newGridLineColorPen, subWidthLeft, subHeightTop + 1, subWidthLeft + subWidth, subHeightTop + 1)
                        e.Graphics.DrawLine(newGridLineColorPen, subWidthLeft, subHeightTop + 3, subWidthLeft, subHeightTop + subHeight - 2)
                    End Using
                    e.Graphics.DrawLine(gridLineColorPen, subWidthLeft, subHeightTop + subHeight - 1, subWidthLeft + subWidth, subHeightTop + subHeight - 1)
                    e.Graphics.DrawLine(gridLineColorPen, subWidthLeft + subWidth - 1, subHeightTop, subWidthLeft + subWidth - 1, subHeightTop + subHeight)
                End Using

                ' sub-title
                Dim subHeaderStringWidthEm As Integer = (headerText.Length * e.CellStyle.Font.SizeInPoints)
                Dim subMarginWidth As Integer = (subWidth - subHeaderStringWidthEm) / 2
                Dim subMarginWidthLeftForDraw As Integer = subMarginWidth + subWidthLeft
                Using foreColorBrush As New SolidBrush(e.CellStyle.ForeColor)
                    e.Graphics.DrawString(headerText, e.CellStyle.Font, foreColorBrush, _
                    New PointF(subMarginWidthLeftForDraw, subHeightTop + 3))
                End Using


                'second-row
                Dim heightAdmust As Integer = e.CellBounds.Height / 2
                Using backColorBruh As New SolidBrush(e.CellStyle.BackColor)
                    e.Graphics.FillRectangle(backColorBruh, _
                    New Rectangle(e.CellBounds.X, _
                        e.CellBounds.Y + heightAdmust, _
                        e.CellBounds.Width - 1, _
                        e.CellBounds.Height / 2 - 1))
                End Using

                Using gridLineColorPen As New Pen(dataGridView1.GridColor)
                    Using newGridLineColorPen As New Pen(Color.WhiteSmoke)
                        e.Graphics.DrawLine(newGridLineColorPen, _
                         subWidthLeft, _
                             subHeightTop + 3 + heightAdmust, _
                             subWidthLeft, _
                             subHeightTop + subHeight - 2 + heightAdmust)
                    End Using
                    e.Graphics.DrawLine(gridLineColorPen, _
                     subWidthLeft, _
                     subHeightTop + subHeight - 1 + heightAdmust, _
                     subWidthLeft + subWidth, _
                     subHeightTop + subHeight - 1 + heightAdmust)
                    'only draw the right line on the second row since it should overwrite the first row
                    e.Graphics.DrawLine(gridLineColorPen, _
                    e.CellBounds.X + e.CellBounds.Width - 1, _
                    e.CellBounds.Top + heightAdmust, _
                     e.CellBounds.X + e.CellBounds.Width - 1, _
                    e.CellBounds.Top + e.CellBounds.Height + heightAdmust)
                End Using

                ' Each column's own header text is centred in its cell using the same width
                ' estimate.
                Dim cellStringWidthEm As Integer = (dataGridView1.Columns(e.ColumnIndex).HeaderText.Length * e.CellStyle.Font.SizeInPoints)
                Dim cellWidth As Integer = e.CellBounds.Width
                Dim cellMarginWidth As Integer = (cellWidth - cellStringWidthEm) / 2

                Using foreColorBrush As New SolidBrush(e.CellStyle.ForeColor)
                    e.Graphics.DrawString(dataGridView1.Columns(e.ColumnIndex).HeaderText, _
                    e.CellStyle.Font, _
                    foreColorBrush, _
                    New PointF(e.CellBounds.X + cellMarginWidth, subHeightTop + 5 + heightAdmust))
                End Using

                ' Marking the event handled stops the grid from painting its default header over
                ' this drawing.
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs for every cell. MergeHeader only acts on header cells, where RowIndex is -1.
    ''' </summary>
    Private Sub dgvInfo_CellPainting(ByVal sender As Object, _
              ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvInfo.CellPainting
        'add the column names to a List
        Dim colNameCollection As New List(Of String)
        ' Needs dgvInfo to have at least two columns, since Columns(1) is read on every paint. The
        ' first column's header text also becomes the merged title.
        For i As Integer = 0 To 1
            colNameCollection.Add(CType(sender, DataGridView).Columns(i).HeaderText)
        Next
        'execute the Sub that paints the merged header cells
        MergeHeader(sender, e, colNameCollection, colNameCollection(0))
    End Sub
End Class
