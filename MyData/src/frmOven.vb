' Edits oven definitions (speed, zone count, per-zone data and a bottom-zone flag) stored through
' MyDataBase, using cDevice1 as the zone editor. LoadDevices fills cbxSelected. Each change of
' selection pushes that oven into the controls through LoadLZdataToTB. Edits then fire
' CDevice1_ValueChange, which recalculates the totals and sets haschange. OK writes the controls
' back into the selected oven through SaveOven. For a loaded file that is not CSV, Ins.HB.CurrOven
' is listed as an extra entry outside the database, so its changes are persisted only through
' Ins.SaveDataFile.
Imports myMultiColHeaderDgv
Imports Model
Imports Canvas.MyCanvas
Imports MyData.frmCanvas
Imports XMLDB

Public Class frmOven

    ''' <summary>
    ''' Set by user edits and read in FormClosing to offer a save. OK_Button_Click clears it after a
    ''' successful save.
    ''' </summary>
    Dim haschange As Boolean = False
    Dim lastIndex As Integer = -1
    ''' <summary>
    ''' SaveOven sets this when the saved oven is the current one. Nothing in this form resets it.
    ''' </summary>
    Property CurrChanged As Boolean = False

    Private Sub nudZoneNumber_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudZoneNumber.ValueChanged
        If nudZoneNumber.Enabled Then
            ' Only pushes a real difference, so reloading an oven with the same count leaves
            ' cDevice1 untouched.
            If cDevice1.ZoneNumber <> nudZoneNumber.Value Then
                cDevice1.ZoneNumber = Convert.ToInt32(nudZoneNumber.Value)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Attached and detached at run time in LoadLZdataToTB, so values loaded from code neither
    ''' recalculate twice nor mark the form as changed.
    ''' </summary>
    Private Sub CDevice1_ValueChange(ByVal sender As Object, ByVal e As System.EventArgs)
        CalcTotalLength()
        haschange = True
    End Sub

    ''' <summary>
    ''' Sums Len over the first ZoneNumber zones and derives the time as total*60/speed seconds.
    ''' Example: three zones of 100 at speed 50 give 300 and 300*60/50 = 360 seconds. Exceptions are
    ''' swallowed, so the labels can keep stale values.
    ''' </summary>
    Private Sub CalcTotalLength()
        Dim total As Integer = 0
        Try
            cDevice1.Speed = nudSpeed.Value
            Dim zoneb As ZoneInfo
            For I = 0 To cDevice1.ZoneNumber - 1
                zoneb = cDevice1(I)
                total += zoneb.Len
            Next
            lblLength.Text = total.ToString
            ' A speed of zero leaves the time label unchanged instead of dividing by zero.
            If nudSpeed.Value <> 0 Then
                lblTotalTime.Text = frmmodule.SecondToHHMMSS(total * 60 / nudSpeed.Value)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Every SelectedIndex assignment raises cbxSelected_SelectedIndexChanged, which loads that
    ''' oven into the editor. If several names match selectname, the last match wins. Without a
    ''' match the first item is chosen.
    ''' </summary>
    Public Sub LoadDevices(Optional ByVal selectname As String = "")
        cbxSelected.Items.Clear()
        Dim l As List(Of Oven) = MyDataBase.SelectAll(Of Oven)()
        If Not String.IsNullOrEmpty(Ins.HB.CurrFileInfo.FullFileName) Then
            ' CSV mode: the database copy with the current oven's ObjKey is flagged and selected,
            ' overriding selectname. Otherwise the in-memory current oven is prepended as its own
            ' entry.
            If Ins.HB.CurrFileInfo.FullFileName.ToUpper.EndsWith("CSV") Then
                For Each o As Oven In l
                    If o.ObjKey = Ins.HB.CurrOven.ObjKey Then
                        o.IsCurr = True
                        selectname = o.Name
                    End If
                Next
            Else
                Ins.HB.CurrOven.IsCurr = True
                l.Insert(0, Ins.HB.CurrOven)
            End If
            btnSetCurr.Visible = True
        End If
        For Each ov As Oven In l
            cbxSelected.Items.Add(ov)
            If ov.Name = selectname Then
                cbxSelected.SelectedIndex = cbxSelected.Items.Count - 1
            End If
        Next

        If cbxSelected.Items.Count > 0 AndAlso cbxSelected.SelectedIndex = -1 Then
            cbxSelected.SelectedIndex = 0
        End If
    End Sub

    Private Sub frmOven_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Moving focus lets a control that is still being edited commit its value before haschange
        ' is read.
        Cancel_Button.Focus()

        If haschange Then
            If (MessageBox.Show(String.Format("{0},{1}?", LanManage.Ins.GetString("您有改动尚未保存"), LanManage.Ins.GetString("是否立即保存")), LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = Windows.Forms.DialogResult.Yes Then
                OK_Button.PerformClick()
            End If
        End If

        ' The prompt defaults to No (Button2), so pressing Enter keeps the existing current oven.
        If Not String.IsNullOrEmpty(Ins.HB.CurrFileInfo.FullFileName) AndAlso CType(cbxSelected.SelectedItem, ModelBase).ObjKey <> Ins.HB.CurrOven.ObjKey Then
            If (MessageBox.Show(String.Format("{0}?", LanManage.Ins.GetString("是否把选择的炉子为当前炉子")), LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)) = Windows.Forms.DialogResult.Yes Then
                Ins.HB.CurrOven = cbxSelected.SelectedItem
            End If
        End If

        ' ClearCurr runs before the result is set. The result is OK whatever the user answered.
        ClearCurr()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Console.WriteLine("oven closed")
    End Sub

    ''' <summary>
    ''' Removes the parenthesised localized "current" marker from the name of the item that is the
    ''' very same object as Ins.HB.CurrOven. Database copies with equal keys are not matched.
    ''' </summary>
    Sub ClearCurr()
        Dim ov As Oven
        For Each o As Object In cbxSelected.Items
            ov = o
            If ov Is Ins.HB.CurrOven Then
                ov.Name = ov.Name.Replace("(" + LanManage.Ins.GetString("当前") + ")", "")
            End If
        Next
    End Sub

    Private Sub lzConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadDevices()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxButtomZone.CheckedChanged
        cDevice1.HaveButtomZone = cbxButtomZone.Checked
        ' Only a focused checkbox counts as a user edit. The programmatic assignment in
        ' LoadLZdataToTB does not set haschange.
        If CType(sender, Control).Focused Then
            haschange = True
        End If
    End Sub

    Private Sub btnADDlx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDlx.Click
        Dim f As New frmEditName
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' CreateOven returns -1 for a duplicate name, otherwise the Insert result. Only a
            ' positive value counts as success.
            If CreateOven(f.TextBox1.Text) > 0 Then
                ClearCurr()
                Dim selectnm As String = f.TextBox1.Text
                LoadDevices(selectnm)
                MessageBox.Show(LanManage.Ins.GetString("新建炉子成功") + "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new oven is a snapshot of the editor's current speed, bottom flag and zones, not of the
    ''' selected oven.
    ''' </summary>
    Private Function CreateOven(ByVal nm As String) As Integer
        Dim ov As Oven = MyDataBase.Select(Of Oven)(nm)
        If Not ov Is Nothing Then
            MessageBox.Show(LanManage.Ins.GetString("炉子名称已经存在"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return -1
        End If
        Dim o As New Oven
        o.Name = nm
        o.Speed = nudSpeed.Value
        o.Zone = New List(Of ZoneInfo)
        o.HaveBottomZone = cbxButtomZone.Checked
        Dim I As Integer
        For I = 0 To cDevice1.ZoneNumber - 1
            o.Zone.Add(cDevice1(I))
        Next
        Return MyDataBase.Insert(Of Oven)(o)
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If cbxSelected.SelectedItem IsNot Nothing Then
            Dim o As Oven = CType(cbxSelected.SelectedItem, Oven)
            SaveOven(o)
            ' The data file is saved even when SaveOven skipped the database.
            Ins.SaveDataFile()
            If o.IsCurr Then
                ' For the current oven, the list and the main window's analysis and device grids
                ' are rebuilt so they show the saved values.
                LoadDevices(cbxSelected.Text)
                frmmodule.FillFenXiData(Ins.dgvFenxi, Ins.HB.CurrTech)
                Ins.FillDeviceInfo(Ins.dgvDevice, Ins.HB.CurrOven)
            End If
            MessageBox.Show(LanManage.Ins.GetString("保存成功") + "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            haschange = False
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when no database update happens, which is the default Integer value.
    ''' </summary>
    Private Function SaveOven(ByVal ov As Oven) As Integer
        ov.Speed = nudSpeed.Value
        ov.Zone = New List(Of ZoneInfo)
        ov.HaveBottomZone = cbxButtomZone.Checked
        For I = 0 To cDevice1.ZoneNumber - 1
            ov.Zone.Add(cDevice1(I))
        Next
        Dim result As Integer
        If ov.IsCurr Then CurrChanged = True
        ' The database is written for non-current ovens, and for the current oven only in CSV
        ' mode. There it is a database row; otherwise it exists only in the data file.
        If Not ov.IsCurr OrElse Ins.HB.CurrFileInfo.FullFileName.ToUpper.EndsWith("CSV") Then
            result = MyDataBase.Update(Of Oven)(ov)
        End If
        Return result
    End Function

    Private Sub cbxSelected_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSelected.SelectedIndexChanged
        lastIndex = cbxSelected.SelectedIndex
        If cbxSelected.SelectedIndex > -1 Then
            LoadLZdataToTB(cbxSelected.SelectedItem)
            CalcTotalLength()
        End If
    End Sub

    Public Sub LoadLZdataToTB(ByVal o As Oven)
        Try
            Dim lz As Oven = o
            ' All three change sources are detached so that loading values does not set haschange
            ' or recalculate midway.
            RemoveHandler cDevice1.ValueChange, AddressOf CDevice1_ValueChange
            RemoveHandler nudSpeed.ValueChanged, AddressOf CDevice1_ValueChange
            RemoveHandler nudZoneNumber.ValueChanged, AddressOf CDevice1_ValueChange

            nudSpeed.Value = o.Speed
            ' This assignment still raises the declared nudZoneNumber_ValueChanged handler, which
            ' resizes cDevice1.
            nudZoneNumber.Value = o.Zone.Count
            ' The selection handler overwrites this label right afterwards through
            ' CalcTotalLength.
            lblTotalTime.Text = o.Length / o.Speed
            cbxButtomZone.Checked = o.HaveBottomZone

            If nudZoneNumber.Value > 0 Then
                cDevice1.ZoneNumber = Convert.ToInt32(nudZoneNumber.Value)
                ' Missing zones are padded into the oven's own list with a default ZoneInfo before
                ' being copied into cDevice1.
                For i As Decimal = 0 To nudZoneNumber.Value - 1

                    If o.Zone.Count <= i Then
                        o.Zone.Add(New ZoneInfo(60, 100))
                    End If
                    cDevice1(i) = o.Zone(i)
                Next
            End If
            AddHandler cDevice1.ValueChange, AddressOf CDevice1_ValueChange
            AddHandler nudSpeed.ValueChanged, AddressOf CDevice1_ValueChange
            AddHandler nudZoneNumber.ValueChanged, AddressOf CDevice1_ValueChange
            lz = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDellz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDellz.Click
        If cbxSelected.SelectedIndex > -1 Then
            ' Deletion is refused for the current oven. It is also refused when only one
            ' non-current oven would remain. Example: [current, A, B] gives curcount 2, so it is
            ' allowed; [current, A] gives 1, so it is refused.
            If Not CType(cbxSelected.SelectedItem, Oven).IsCurr Then
                Dim curcount As Integer = 0
                For x As Integer = 0 To cbxSelected.Items.Count - 1
                    If Not CType(cbxSelected.Items(x), Oven).IsCurr Then
                        curcount += 1
                    End If
                Next
                If curcount > 1 Then
                    If (MessageBox.Show(LanManage.Ins.GetString("您确定要删除此炉子吗") + "?", LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = Windows.Forms.DialogResult.Yes Then
                        If MyDataBase.Delete(Of Oven)(cbxSelected.SelectedItem) > 0 Then
                            ' cbxSelected.Text is read before the list is cleared, so it names the
                            ' deleted oven. Nothing matches, and the first item gets selected.
                            LoadDevices(cbxSelected.Text)
                            MessageBox.Show(LanManage.Ins.GetString("删除炉子成功") + "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                Else
                    MessageBox.Show(LanManage.Ins.GetString("不能删除最后一个炉子"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Else
                MessageBox.Show(LanManage.Ins.GetString("不能删除当前炉子"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show(LanManage.Ins.GetString("请先选择一个炉子") + "!", LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Closing runs frmOven_FormClosing, which handles the unsaved-change and current-oven
        ' prompts.
        Me.Close()
    End Sub

    Private Sub btnSetCurr_Click(sender As Object, e As EventArgs) Handles btnSetCurr.Click
        ' Uses reference comparison. In CSV mode the list holds database copies, so any selection
        ' differs from Ins.HB.CurrOven and prompts.
        If Not String.IsNullOrEmpty(Ins.HB.CurrFileInfo.FullFileName) AndAlso cbxSelected.SelectedItem IsNot Ins.HB.CurrOven Then
            If (MessageBox.Show(LanManage.Ins.GetString("是否把选择的炉子设置为当前炉子") + "?", LanManage.Ins.GetString("提示"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = Windows.Forms.DialogResult.Yes Then
                Ins.HB.CurrOven = cbxSelected.SelectedItem
                Ins.SaveDataFile()
            End If
        End If
        ' The main window's grids and the list are refreshed whatever the answer was.
        frmmodule.FillInfo(Ins.HB, Ins.dgvInfo)
        frmmodule.FillFenXiData(Ins.dgvFenxi, Ins.HB.CurrTech)
        Ins.FillDeviceInfo(Ins.dgvDevice, Ins.HB.CurrOven)
        LoadDevices("")
    End Sub

    Private Sub btnChangeName_Click(sender As Object, e As EventArgs) Handles btnChangeName.Click
        If cbxSelected.SelectedIndex > -1 Then
            Dim ov As Oven = cbxSelected.SelectedItem
            ' Unlike CreateOven, the new name is not checked for duplicates.
            Dim f As New frmEditName(ov.Name)
            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ov.Name = f.TextBox1.Text
                Try
                    ' Uses the same persistence rule as SaveOven: the database for non-current
                    ' ovens or in CSV mode, the data file for the current oven.
                    If Not ov.IsCurr OrElse Ins.HB.CurrFileInfo.FullFileName.ToUpper.EndsWith("CSV") Then
                        MyDataBase.Update(Of Oven)(ov)
                    End If
                    If ov.IsCurr Then
                        LoadDevices(cbxSelected.Text)
                        frmmodule.FillFenXiData(Ins.dgvFenxi, Ins.HB.CurrTech)
                        Ins.FillDeviceInfo(Ins.dgvDevice, Ins.HB.CurrOven)
                        Ins.SaveDataFile()
                    End If
                    MessageBox.Show(String.Format("{0}!", LanManage.Ins.GetString("更改成功")), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' Reselects the renamed oven even when the update threw and only a message box
                ' reported it.
                LoadDevices(ov.Name)
            End If
        End If
    End Sub
End Class
