' Handles mouse and menu events on the chart form: it picks a right-click menu by the current
' operate mode, pushes menu and checkbox toggles into HB and redraws, edits the test start time,
' places the zone start at the first point that reaches a temperature, and rebuilds the language
' menu. Several handlers exit early while HB.CurrFileInfo.FileName is Nothing, so nothing is
' redrawn before a file is loaded. Split-index and temperature-zone changes are persisted through
' SaveDataFile. Start-time edits end by refilling dgvInfo through frmmodule.FillInfo.
Option Strict On
Imports pub = Model.pub
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports Module1
Imports Model
Imports XMLDB
Partial Public Class frmCanvas
    Inherits System.Windows.Forms.Form

#Region "属性"
#End Region

#Region "事件"

    ''' <summary>
    ''' A right-click shows cms1 in the 分析 and 曲线 modes and cms3 in 曲线分析; other modes and other
    ''' mouse buttons show no menu.
    ''' </summary>
    Private Sub HB_CanvalMouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles HB.CanvalMouseDown
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        If e.Button = MouseButtons.Right Then
            If Not HB.CurrFileInfo.FileName Is Nothing Then
                If HB.OM = Canvas.CanvasModule.OpareteModule.分析 OrElse HB.OM = Canvas.CanvasModule.OpareteModule.曲线 Then
                    cms1.Show(CType(sender, Control), e.X, e.Y)
                ElseIf HB.OM = Canvas.CanvasModule.OpareteModule.曲线分析 Then
                    cms3.Show(CType(sender, Control), e.X, e.Y)
                End If

            End If
        End If
    End Sub
    Private Sub tsmVecLine_CheckedChanged(sender As Object, e As System.EventArgs) Handles tsmVecLine.CheckedChanged
        HB.VecLine = tsmVecLine.Checked
    End Sub

    Public Delegate Sub deRefreshFile(e As System.IO.FileSystemEventArgs)

    ''' <summary>
    ''' 增加横线
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmAddHLine_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddHLine.Click
        cbxHLine.Checked = True
    End Sub

    Private Sub tsmAddVLine_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddVLine.Click
        cbxVLine.Checked = True
    End Sub

    Private Sub tsmEditTestTime_Click(sender As System.Object, e As System.EventArgs) Handles tsmEditTestTime.Click
        ' The initial time comes from the loaded data file when there is one, otherwise from the
        ' file info; with neither, no dialog is shown.
        Dim currtm As Date
        If CurrDataFile IsNot Nothing Then
            currtm = HB.CurrDataFile.Data.StartTm
        ElseIf HB.CurrFileInfo IsNot Nothing Then
            currtm = HB.CurrFileInfo.StartTm
        Else
            Exit Sub
        End If
        Dim frm = New frmSetTestTime(currtm)
        If frm.ShowDialog() = DialogResult.OK Then
            If CurrDataFile IsNot Nothing Then
                ' Joins the date part of dtp1 with the time part of dtp2 and parses the result,
                ' then marks the lines changed and copies the time into CurrFileInfo so both hold
                ' the same value.
                CurrDataFile.Data.StartTm = CType(frm.dtp1.Value.ToString("yyyy-MM-dd ") & frm.dtp2.Value.ToString("HH:mm:ss"), Date)
                HB.CurrFileInfo.LineChanged = True
                HB.CurrFileInfo.StartTm = CurrDataFile.Data.StartTm
            ElseIf HB.CurrFileInfo IsNot Nothing Then
                ' Without a data file, the new time goes only into the file info, which is written
                ' back with SaveToCSV before FillData reloads the grids.
                HB.CurrFileInfo.StartTm = CType(frm.dtp1.Value.ToString("yyyy-MM-dd") & " " & frm.dtp2.Value.ToString("HH:mm:ss"), Date)
                HB.SaveToCSV(HB.CurrFileInfo.FullFileName, 1)
                FillData()
            Else
                Exit Sub
            End If
            frmmodule.FillInfo(HB, dgvInfo)
        End If
    End Sub


    Private Sub cbxTwoPoint_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbxTwoPoint.CheckedChanged
        ' The flag is stored even when no file is loaded, so the next draw uses it; only the
        ' redraw is skipped.
        HB.DisplayTwoPoint = cbxTwoPoint.Checked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        HB.Refresh()
    End Sub

    Private Sub tsmWave_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsmWave.CheckedChanged
        HB.DisplaySplitLine = tsmWave.Checked
        If HB.CurrFileInfo.FileName Is Nothing Then Exit Sub
        HB.Refresh()
    End Sub


    Private Sub HB_LineChanged(sender As System.Object, p2 As Object) Handles HB.LineChanged
        If p2 IsNot Nothing Then
            ' Only a "SplitIndex" change triggers a save and a refill of the analysis grid; other
            ' LineChanged values and Nothing are ignored.
            If p2.ToString = "SplitIndex" Then
                SaveDataFile()
                frmmodule.FillFenXiData(dgvFenxi, HB.CurrTech)
            End If
        End If
    End Sub

    Private Sub tsmMoveZoneToTemp_Click(sender As System.Object, e As System.EventArgs) Handles tsmMoveZoneToTemp.Click
        Dim frm = New frmZoneStartTempConfig()
        If frm.ShowDialog() = DialogResult.OK Then
            Dim StartTemp = frm.txtInput.Text
            If IsNumeric(StartTemp) Then
                Dim tmpTemp = Val(StartTemp)
                ' With the default box ticked, the temperature is also kept in the settings and in
                ' HB for later files.
                If frm.cbxDefault.Checked Then
                    My.Settings.ZoneDefaultStartTemp = CSng(tmpTemp)
                    HB.ZoneDefaultStartTemp = CSng(tmpTemp)
                    My.Settings.Save()
                End If
                For i As Integer = 0 To HB.CurrFileInfo.PointNum - 1
                    For j As Integer = 0 To HB.Lines.Count - 1
                        If HB.Lines(j).Line.Length > i AndAlso HB.Lines(j).Invalid = False AndAlso HB.Lines(j).Line(i).Y >= tmpTemp Then
                            HB.CurrOven.InTime = i
                            HB.Refresh()
                            Exit Sub
                        End If
                    Next
                Next
            Else
                MessageBox.Show(LanManage.Ins.GetString("请输入有效数字"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub tsmMoveZoneline_Click(sender As System.Object, e As System.EventArgs) Handles tsmMoveZoneline.Click
        ChangeMouseOperate(Model.pub.MO.区间)
    End Sub

    Private Sub HB_TempZoneChanged(sender As Object, p2 As Object) Handles HB.TempZoneChanged
        SaveDataFile()
    End Sub

    Private Sub tsmLan_DropDownOpening(sender As Object, e As EventArgs) Handles tsmLan.DropDownOpening

        ' Handlers on the old items are detached before the items are cleared, so each opening
        ' starts from a fresh set with one handler per item.
        For Each tsmi As ToolStripMenuItem In tsmLan.DropDownItems
            RemoveHandler tsmi.Click, AddressOf lanchanged

        Next
        tsmLan.DropDownItems.Clear()
        ' One item is built per Language value; the Tag holds the value for lanchanged, and the
        ' text is shown in the current language.
        For Each t As Module1.Language In [Enum].GetValues(GetType(Module1.Language))
            Dim tsmi As New ToolStripMenuItem
            tsmi.Tag = t
            tsmi.CheckOnClick = False
            tsmLan.DropDownItems.Add(tsmi)
            tsmi.Checked = cfg.CurrLan = t
            tsmi.Text = GetEnumLanValue(t, cfg.CurrLan)
            AddHandler tsmi.Click, AddressOf lanchanged
        Next
    End Sub
#End Region


End Class
