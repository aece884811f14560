' Edits the Tech records kept in XMLDB.MyDataBase and the TechItem entries of the selected one.
' cbxGY holds the techs and lvtech the selected tech's items, each list view row carrying its
' TechItem in Tag, so edits in the detail panels write straight into those objects through
' reflection. LoadAllTech fills cbxGY, whose selection change runs UpdateTech, and a selection in
' lvtech fills the detail panels. Saving copies the list view order back into the tech, makes it
' frmCanvas.Ins.HB.CurrTech when it is flagged current, and writes it to the database unless it is
' the current tech of an open non-CSV file. The haschanged flag links the editing handlers to the
' save prompt shown on closing.
Imports Model

Public Class frmTech
    ''' <summary>
    ''' Dirty flag. Edit handlers set it only while their control has focus, so values loaded by
    ''' UpdateTech do not count as edits. OK_Button_Click clears it and frmTech_FormClosing reads
    ''' it.
    ''' </summary>
    Dim haschanged As Boolean = False
    ''' <summary>
    ''' Set to True by SaveTech when the saved tech is flagged current. Nothing in this class resets
    ''' it.
    ''' </summary>
    Property CurrChange As Boolean = False
    ''' <summary>
    ''' Copies the editor state into the selected tech and returns the database update result, 0
    ''' when nothing is selected, or -1 after an exception. Items is rebuilt from lvtech so the
    ''' saved order is the row order. When the tech is current and the file is not CSV, no Return
    ''' runs, so the function gives VB's default of 0.
    ''' </summary>
    Private Function SaveTech() As Integer
        Dim item As Tech = CType(cbxGY.SelectedItem, Tech)
        If item Is Nothing Then Return 0
        ' type is 2 when the wave box is checked and 0 otherwise. Val keeps only the leading
        ' number, so "3.5s" gives 3.5 and "abc" gives 0.
        item.type = If(cbxWave.Checked, 2, 0)
        item.Tinning = Val(txtTinning.Text)
        item.Items.Clear()
        For Each itm As ListViewItem In lvtech.Items
            ' The TechItem objects referenced by the rows are added as they are, so the tech and
            ' the list view share the same instances.
            item.Items.Add(DirectCast(itm.Tag, TechItem))
            item.Items(item.Items.Count - 1).Tag = Nothing
        Next
        Try
            If item.IsCurr Then
                CurrChange = True
                frmCanvas.Ins.HB.CurrTech = item
            End If
            ' A current tech of a non-CSV file lives only in frmCanvas.Ins.HB.CurrTech, so it is
            ' not written to the database.
            If Not item.IsCurr OrElse frmCanvas.Ins.HB.CurrFileInfo.FullFileName.ToUpper.EndsWith("CSV") Then
                Return XMLDB.MyDataBase.Update(Of Tech)(item)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return -1
        End Try
    End Function
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only -1, the exception path, stops the rest. A return of 0 still shows the saved
        ' message.
        If SaveTech() = -1 Then Return
        If cbxGY.SelectedItem IsNot Nothing Then
            ' Reloads the list by name so the same tech stays selected after the refresh.
            LoadAllTech(CType(cbxGY.SelectedItem, Tech).Name)
        End If
        MessageBox.Show(LanManage.Ins.GetString("已保存更改"), LanManage.Ins.GetString("提示"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        haschanged = False
        ' Refreshes the canvas grid from CurrTech, which SaveTech replaced if the saved tech was
        ' current.
        FillFenXiData(frmCanvas.Ins.dgvFenxi, frmCanvas.Ins.HB.CurrTech)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel still reports OK. The close then goes through frmTech_FormClosing, which can
        ' still offer to save.
        DialogResult = DialogResult.OK
        Close()
    End Sub
    ''' <summary>
    ''' On close, strips the current-tech marker from the names, offers to save unsaved edits, then
    ''' offers to make the selected tech current.
    ''' </summary>
    Private Sub frmTech_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ''把“当前”两个字去掉
        For Each obj In cbxGY.Items
            Dim itm As Tech = obj
            ' The comparison is by reference with CurrTech, not by ObjKey.
            If itm Is frmCanvas.Ins.HB.CurrTech Then
                itm.Name = itm.Name.Replace(String.Format("({0})", LanManage.Ins.GetString("当前")), "")
            End If
        Next
        If haschanged Then
            If MessageBox.Show(String.Format("{0},{1}?", LanManage.Ins.GetString("您有改动尚未保存"), LanManage.Ins.GetString("是否立即保存")),
                                LanManage.Ins.GetString("提示"),
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' PerformClick runs the same save path as the OK button, including its message
                ' box.
                OK_Button.PerformClick()
            End If
        End If
        ' Only when a data file is open and the selected tech's ObjKey differs from the current
        ' one. Makes the selected tech current and saves the data file at once.
        If Not String.IsNullOrEmpty(frmCanvas.Ins.HB.CurrFileInfo.FullFileName) AndAlso
               CType(cbxGY.SelectedItem, ModelBase).ObjKey <> frmCanvas.Ins.HB.CurrTech.ObjKey Then
            If MessageBox.Show(String.Format("{0}?", LanManage.Ins.GetString("是否把选择的工艺设置为当前工艺")),
                                LanManage.Ins.GetString("提示"),
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                frmCanvas.Ins.HB.CurrTech = cbxGY.SelectedItem
                frmCanvas.Ins.SaveDataFile()
            End If
        End If
        DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Removes the marker text from the entry that is the same object as CurrTech. Called before
    ''' LoadAllTech after a new tech is created.
    ''' </summary>
    Public Sub ClearCurr()
        ''把“当前”两个字去掉
        For Each obj In cbxGY.Items
            Dim itm As Tech = obj
            If itm Is frmCanvas.Ins.HB.CurrTech Then
                itm.Name = itm.Name.Replace(String.Format("({0})", LanManage.Ins.GetString("当前")), "")
            End If
        Next
    End Sub

    Private Sub fengxi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadAllTech()
    End Sub
    ''' <summary>
    ''' Reloads cbxGY from the database and selects the entry named SelectName, otherwise the first
    ''' one. Clearing Items resets SelectedIndex to -1, and setting it again raises
    ''' SelectedIndexChanged, which refreshes lvtech.
    ''' </summary>
    Sub LoadAllTech(Optional SelectName As String = "")
        Dim lst As List(Of Tech) = XMLDB.MyDataBase.SelectAll(Of Tech)()
        cbxGY.Items.Clear()
        If lst Is Nothing Then
            lst = New List(Of Tech)
        End If
        ' With no data file open there is no current tech, so btnSetCurr stays as it was and no
        ' entry is marked.
        If Not String.IsNullOrEmpty(frmCanvas.Ins.HB.CurrFileInfo.FullFileName) Then
            ' For a CSV file the current tech is one of the stored records, found by ObjKey,
            ' flagged, and chosen for selection, overriding any SelectName passed in.
            If frmCanvas.Ins.HB.CurrFileInfo.FullFileName.ToUpper.EndsWith("CSV") Then
                For Each itm In lst
                    If itm.ObjKey = frmCanvas.Ins.HB.CurrTech.ObjKey Then
                        itm.IsCurr = True
                        SelectName = itm.Name
                    End If
                Next
            Else
                ' For other files the current tech is not in the database. It is flagged, and a
                ' clone of it is placed first in the list.
                frmCanvas.Ins.HB.CurrTech.IsCurr = True
                lst.Insert(0, CType(frmCanvas.Ins.HB.CurrTech.Clone, Tech))
            End If
            btnSetCurr.Visible = True
        End If

        If lst IsNot Nothing Then
            For Each itm In lst
                cbxGY.Items.Add(itm)
                ' Only the first name match is selected, because SelectedIndex must still be -1.
                ' With names A, B, B and SelectName "B", index 1 is chosen.
                If Not String.IsNullOrEmpty(SelectName) AndAlso
                    itm.Name = SelectName AndAlso cbxGY.SelectedIndex = -1 Then
                    cbxGY.SelectedIndex = cbxGY.Items.Count - 1
                End If
            Next
            ' Falls back to the first entry. This happens after a delete, where the old name is no
            ' longer in the list.
            If cbxGY.Items.Count > 0 AndAlso cbxGY.SelectedIndex = -1 Then
                cbxGY.SelectedIndex = 0
            End If
            If cbxGY.Items.Count = 0 Then
                ' With an empty database, default items are shown so the user can create the first
                ' tech from them.
                InitFirstTech()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills lvtech with five default TechItems, one for each listed style, each labelled with its
    ''' localized style name. They belong to no Tech until CreateTech reads them from the rows.
    ''' </summary>
    Private Sub InitFirstTech()
        lvtech.Items.Clear()
        Dim stls = {TechStyle.升温段, TechStyle.以上时间, TechStyle.峰值温度, TechStyle.预热区峰值, TechStyle.升温斜率}
        For Each stl In stls
            Dim titm As New TechItem()
            titm.Style = stl
            Dim item As New ListViewItem
            item.Text = LanManage.Ins.GetString(titm.Style.ToString)
            item.Tag = titm
            item.ImageIndex = 0
            lvtech.Items.Add(item)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds lvtech from the selected tech. itemname reselects the row whose label matches,
    ''' otherwise the first row is selected. Selecting a row fires lvtech_SelectedIndexChanged,
    ''' which fills the detail panels.
    ''' </summary>
    Sub UpdateTech(Optional itemname As String = "")
        Dim currGY As Tech = CType(cbxGY.SelectedItem, Tech)
        If currGY IsNot Nothing Then
            cbxWave.Checked = currGY.type = 2
            txtTinning.Text = currGY.Tinning
            lvtech.Clear()
            Try
                For Each item In currGY.Items
                    Dim litm As New ListViewItem
                    ' An empty Title falls back to the localized string value of the style, so
                    ' labels compared in itemname can come from either source.
                    If String.IsNullOrEmpty(item.Title) Then
                        litm.Text = LanManage.Ins.GetString(StringValue.GetValue(item.Style))
                    Else
                        litm.Text = item.Title
                    End If
                    litm.Tag = item
                    litm.ImageIndex = 0
                    lvtech.Items.Add(litm)
                    If Not String.IsNullOrEmpty(itemname) AndAlso itemname = litm.Text Then
                        '记录 itemname，让它在更新后自动选择它
                        lvtech.Items(lvtech.Items.Count - 1).Selected = True
                    End If
                Next
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If lvtech.Items.Count > 0 Then
                If lvtech.SelectedIndices.Count = 0 Then
                    lvtech.SelectedIndices.Add(0)
                End If
            End If
        End If
    End Sub

    Private Sub cbxGY_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cbxGY.SelectedIndexChanged
        ' Passes the label of the row selected before the switch, so the matching row is selected
        ' again in the newly chosen tech.
        UpdateTech(If(lvtech.SelectedItems.Count > 0, lvtech.SelectedItems(0).Text, ""))
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        Dim dlg As New frmEditName
        If dlg.ShowDialog = DialogResult.OK Then
            ' A return of 0 means the insert failed or raised an exception, and the list is not
            ' reloaded.
            If CreateTech(dlg.TextBox1.Text.Trim) = 0 Then Return
            ClearCurr()
            LoadAllTech(dlg.TextBox1.Text.Trim)
            MessageBox.Show(String.Format("{0}!", LanManage.Ins.GetString("新建工艺成功")), LanManage.Ins.GetString("提示"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Builds a new Tech named nm from the current lvtech rows and inserts it. It returns the
    ''' Insert result, or 0 after an exception. The new tech receives the same TechItem instances
    ''' the rows reference.
    ''' </summary>
    Private Function CreateTech(ByVal nm As String)
        Dim tech As New Tech
        tech.Name = nm
        tech.Items.Clear()
        For Each itm As ListViewItem In lvtech.Items
            tech.Items.Add(DirectCast(itm.Tag, TechItem))
            tech.Items(tech.Items.Count - 1).Tag = Nothing
        Next
        Try
            Return XMLDB.MyDataBase.Insert(Of Tech)(tech)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return 0
    End Function

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        ' Deletion requires a selection, refuses the current tech, and refuses when fewer than two
        ' non-current techs exist.
        If cbxGY.SelectedIndex > -1 Then
            If Not CType(cbxGY.SelectedItem, Tech).IsCurr Then
                Dim itemnum As Integer = 0
                ' Counts the non-current entries. For [current clone, A, B] the count is 2, so A
                ' can be deleted. For [current clone, A] it is 1, and the last-tech message is
                ' shown.
                For i = 0 To cbxGY.Items.Count - 1
                    If Not CType(cbxGY.Items(i), Tech).IsCurr Then
                        itemnum += 1
                    End If
                Next
                If itemnum > 1 Then
                    If MessageBox.Show(String.Format("{0}?", LanManage.Ins.GetString("您确定要删除此工艺吗")), LanManage.Ins.GetString("提示"),
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        If XMLDB.MyDataBase.Delete(Of Tech)(DirectCast(cbxGY.SelectedItem, Tech)) > 0 Then
                            ' cbxGY.Text still holds the deleted name, which is no longer in the
                            ' list, so LoadAllTech falls back to the first entry.
                            LoadAllTech(cbxGY.Text)
                            MessageBox.Show(String.Format("{0}!", LanManage.Ins.GetString("删除工艺成功")), LanManage.Ins.GetString("提示"),
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                Else
                    MessageBox.Show(LanManage.Ins.GetString("不能删除最后一个工艺"), LanManage.Ins.GetString("提示"),
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show(LanManage.Ins.GetString("不能删除当前工艺"), LanManage.Ins.GetString("提示"),
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show(String.Format("{0}!", LanManage.Ins.GetString("请先选择一个工艺")), LanManage.Ins.GetString("提示"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnaddtechitem_Click(sender As Object, e As EventArgs) Handles btnaddtechitem.Click
        Dim frm As New frmSelectTechItem(cbxWave.Checked)
        If frm.ShowDialog = DialogResult.OK Then
            ' The chosen style comes from the dialog's selected entry, through its v member.
            Dim techitm As New TechItem(CType(frm.cbxTS.SelectedItem.v, TechStyle))
            Dim currGY As Tech = CType(cbxGY.SelectedItem, Tech)
            ' With no tech selected, the item goes only into lvtech, where CreateTech can pick it
            ' up.
            If currGY Is Nothing Then
                Dim litm As New ListViewItem
                litm.Text = LanManage.Ins.GetString(StringValue.GetValue(techitm.Style))
                litm.Tag = techitm
                litm.ImageIndex = 0
                lvtech.Items.Add(litm)
            Else
                currGY.Items.Add(techitm)
                ' UpdateTech without a name rebuilds the rows and selects the first one.
                UpdateTech()
            End If
            haschanged = True
        End If
    End Sub

    Private Sub lvtech_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles lvtech.SelectedIndexChanged
        ' Shows the TechItem of the selected row. Each text box, masked box and check box whose
        ' name after its first three characters matches a TechItem property is loaded from it, so
        ' txtTempFrom maps to TempFrom.
        If lvtech.SelectedIndices.Count > 0 Then
            Dim titm As TechItem = CType(lvtech.SelectedItems(0).Tag, TechItem)
            Dim t As System.Type = titm.GetType
            For Each pnitm As Panel In flpzc.Controls
                pnitm.Visible = False
                For Each ctl As Control In pnitm.Controls
                    If TypeOf ctl Is TextBox OrElse TypeOf ctl Is MaskedTextBox Then
                        Dim pi As Reflection.PropertyInfo = t.GetProperty(ctl.Name.Substring(3))
                        If pi IsNot Nothing Then
                            If ctl.Parent Is pnTimeFromTo Then
                                ' Controls inside pnTimeFromTo hold seconds, shown in HH:MM:SS
                                ' form.
                                ctl.Text = SecondToHHMMSS(pi.GetValue(titm, Nothing))
                            Else
                                ctl.Text = pi.GetValue(titm, Nothing)
                            End If
                            ' Removing before adding keeps exactly one handler attached, however
                            ' often rows are selected.
                            RemoveHandler ctl.TextChanged, AddressOf txtTempFrom_TextChanged
                            AddHandler ctl.TextChanged, AddressOf txtTempFrom_TextChanged
                        End If
                    ElseIf TypeOf ctl Is CheckBox Then
                        Dim pi As Reflection.PropertyInfo = t.GetProperty(ctl.Name.Substring(3))
                        If pi IsNot Nothing Then
                            DirectCast(ctl, CheckBox).Checked = pi.GetValue(titm, Nothing)
                            RemoveHandler DirectCast(ctl, CheckBox).CheckedChanged, AddressOf Checkbox_CheckedChange
                            AddHandler DirectCast(ctl, CheckBox).CheckedChanged, AddressOf Checkbox_CheckedChange
                        End If
                    End If
                Next
            Next
            ' The title box is filled only while it is empty, so it keeps the text from an earlier
            ' selection.
            If String.IsNullOrEmpty(txtTitle.Text) Then
                txtTitle.Text = titm.Title
            End If
            pnTitle.Visible = True
            ' Every panel was hidden in the loop above. Only the panels for this style are shown
            ' again, and styles not listed show just the title.
            Select Case titm.Style
                Case TechStyle.升温段
                    pnTempFromTo.Visible = True
                    pnTimeFromTo.Visible = True
                    pnDisplaySlope.Visible = True
                Case TechStyle.以上时间
                    pnTemp.Visible = True
                    pnTimeFromTo.Visible = True
                Case TechStyle.峰值温度, TechStyle.预热区峰值
                    pnTempFromTo.Visible = True
                Case TechStyle.主波峰值
                    pnFirstWaveTempFromTo.Visible = True
                Case TechStyle.副波峰值
                    pnSecondWaveTempFromTo.Visible = True
                Case TechStyle.主波浸锡时间
                    pnFirstWaveTimeFromTo.Visible = True
                Case TechStyle.副波浸锡时间
                    pnSecondWaveTimeFromTo.Visible = True
                Case TechStyle.升温斜率, TechStyle.降温段
                    pnTempFromTo.Visible = True
                    pnSlopeFromTo.Visible = True
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Writes a check box's state back to the TechItem property of the same name, for Boolean
    ''' properties only.
    ''' </summary>
    Private Sub Checkbox_CheckedChange(sender As Object, e As EventArgs)
        Dim act As CheckBox = DirectCast(sender, CheckBox)
        If lvtech.SelectedItems.Count > 0 Then
            Dim titm As TechItem = CType(lvtech.SelectedItems(0).Tag, TechItem)
            Dim t As System.Type = titm.GetType
            Dim pi As Reflection.PropertyInfo = t.GetProperty(act.Name.Substring(3))
            If pi.PropertyType = GetType(Boolean) Then
                pi.SetValue(titm, Convert.ChangeType(Val(act.Checked), pi.PropertyType), Nothing)
            End If
            If act.Focus Then
                haschanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared TextChanged handler for every mapped text control. It writes the text into the
    ''' matching TechItem property, so edits go straight into the object that SaveTech later copies.
    ''' </summary>
    Private Sub txtTempFrom_TextChanged(sender As Object, e As EventArgs)
        Dim act As Control = DirectCast(sender, Control)
        If lvtech.SelectedItems.Count > 0 Then
            Dim titm As TechItem = CType(lvtech.SelectedItems(0).Tag, TechItem)
            Dim t As System.Type = titm.GetType
            Dim pi As Reflection.PropertyInfo = t.GetProperty(act.Name.Substring(3))
            If pi.PropertyType = GetType(Decimal) Then
                If act.Parent Is pnTimeFromTo Then
                    ' Time fields in pnTimeFromTo are converted from HH:MM:SS back to seconds.
                    ' Other Decimal fields go through Val, so "12.5x" gives 12.5 and an empty box
                    ' gives 0.
                    pi.SetValue(titm, Convert.ChangeType(HHMMSSToSecond(act.Text), pi.PropertyType), Nothing)
                Else
                    pi.SetValue(titm, Convert.ChangeType(Val(act.Text), pi.PropertyType), Nothing)
                End If
            Else
                ' Non-Decimal properties get the raw text through Convert.ChangeType, which throws
                ' if the text does not fit the type.
                pi.SetValue(titm, Convert.ChangeType(act.Text, pi.PropertyType), Nothing)
            End If
            If act.Focus Then
                haschanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every selected row from both lvtech and the tech's Items, so the two stay in step.
    ''' </summary>
    Private Sub btnDelTechitem_Click(sender As Object, e As EventArgs) Handles btnDelTechitem.Click
        Dim currGY As Tech = CType(cbxGY.SelectedItem, Tech)
        If currGY IsNot Nothing Then
            For Each itm As ListViewItem In lvtech.SelectedItems
                Dim tmp = itm.Tag
                currGY.Items.Remove(DirectCast(tmp, TechItem))
                lvtech.Items.Remove(itm)
                haschanged = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected tech. A current tech of a non-CSV file is not written to the database;
    ''' instead CurrTech is replaced by a clone carrying the new name.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles btnChangeName.Click
        If cbxGY.SelectedIndex > -1 Then
            Dim currTech As Tech = CType(cbxGY.SelectedItem, Tech)
            Dim dlg As New frmEditName(currTech.Name)
            If dlg.ShowDialog = DialogResult.OK Then
                currTech.Name = dlg.TextBox1.Text
                Try
                    If Not currTech.IsCurr OrElse frmCanvas.Ins.HB.CurrFileInfo.FullFileName.ToUpper.EndsWith("CSV") Then
                        XMLDB.MyDataBase.Update(Of Tech)(currTech)
                    Else
                        frmCanvas.Ins.HB.CurrTech = CType(currTech.Clone, Tech)
                    End If
                    If currTech.IsCurr Then
                        ' A current tech also refreshes the list and the canvas grid so the new
                        ' name shows there.
                        LoadAllTech(cbxGY.Text)
                        FillFenXiData(frmCanvas.Ins.dgvFenxi, frmCanvas.Ins.HB.CurrTech)
                    End If

                    MessageBox.Show(String.Format("{0}!", LanManage.Ins.GetString("更改成功")), LanManage.Ins.GetString("提示"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception

                    MsgBox(ex.Message)
                End Try
                ' Reselects the tech under its new name once any update has finished.
                LoadAllTech(currTech.Name)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected row up by one in lvtech and in the tech's Items. UpdateTech built the
    ''' rows in Items order, so the indexes match. With idx 2, both move to index 1.
    ''' </summary>
    Private Sub btnUP_Click(sender As Object, e As EventArgs) Handles btnUP.Click
        Dim currTech As Tech = CType(cbxGY.SelectedItem, Tech)
        If currTech IsNot Nothing Then
            If lvtech.SelectedItems.Count > 0 Then
                Dim itm As ListViewItem = lvtech.SelectedItems(0)
                Dim idx As Integer = itm.Index
                If idx > 0 Then
                    lvtech.Items.Remove(itm)
                    lvtech.Items.Insert(idx - 1, itm)
                    Dim tm = itm.Tag
                    currTech.Items.Remove(DirectCast(tm, TechItem))
                    currTech.Items.Insert(idx - 1, DirectCast(tm, TechItem))
                    itm.Selected = True
                    haschanged = True
                End If
            End If
        End If
    End Sub
    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        Dim currTech As Tech = CType(cbxGY.SelectedItem, Tech)
        If currTech IsNot Nothing Then
            If lvtech.SelectedItems.Count > 0 Then
                Dim itm As ListViewItem = lvtech.SelectedItems(0)
                Dim idx As Integer = itm.Index
                ' The last row cannot move down. For 4 rows, idx must be below 3.
                If idx < lvtech.Items.Count - 1 Then
                    lvtech.Items.Remove(itm)
                    lvtech.Items.Insert(idx + 1, itm)
                    Dim tm = itm.Tag
                    currTech.Items.Remove(DirectCast(tm, TechItem))
                    currTech.Items.Insert(idx + 1, DirectCast(tm, TechItem))
                    itm.Selected = True
                    haschanged = True
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Makes the selected tech current and saves the data file. The test here compares object
    ''' references, while frmTech_FormClosing compares ObjKey. The info and analysis grids are then
    ''' refreshed, and the list is reloaded.
    ''' </summary>
    Private Sub btnSetCurr_Click(sender As Object, e As EventArgs) Handles btnSetCurr.Click
        If Not String.IsNullOrEmpty(frmCanvas.Ins.HB.CurrFileInfo.FullFileName) AndAlso
                cbxGY.SelectedItem IsNot frmCanvas.Ins.HB.CurrTech Then
            If MessageBox.Show(String.Format("{0}?", LanManage.Ins.GetString("是否把选择的工艺设置为当前工艺")),
                        LanManage.Ins.GetString("提示"),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                frmCanvas.Ins.HB.CurrTech = CType(cbxGY.SelectedItem, Tech)
                frmCanvas.Ins.SaveDataFile()
            End If
        End If
        FillInfo(frmCanvas.Ins.HB, frmCanvas.Ins.dgvInfo)
        FillFenXiData(frmCanvas.Ins.dgvFenxi, frmCanvas.Ins.HB.CurrTech)
        LoadAllTech()
    End Sub

    ''' <summary>
    ''' Writes the wave choice into the selected tech at once: 2 when checked, 0 otherwise.
    ''' </summary>
    Private Sub cbxWave_Click(sender As Object, e As EventArgs) Handles cbxWave.Click
        If cbxGY.SelectedIndex > -1 Then
            Dim itm As Tech = CType(cbxGY.SelectedItem, Tech)
            itm.type = If(cbxWave.Checked, 2, 0)
        End If
    End Sub

    ''' <summary>
    ''' The tinning box and its labels are shown only for wave techs.
    ''' </summary>
    Private Sub cbxWave_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWave.CheckedChanged
        lblTinning.Visible = cbxWave.Checked
        txtTinning.Visible = cbxWave.Checked
        Label1.Visible = cbxWave.Checked
        If cbxWave.Focused Then
            haschanged = True
        End If
    End Sub


    ''' <summary>
    ''' Updates Tinning only while the box has focus, so text set by UpdateTech is not treated as an
    ''' edit.
    ''' </summary>
    Private Sub txtTinning_TextChanged(sender As Object, e As EventArgs) Handles txtTinning.TextChanged
        If txtTinning.Focused Then
            haschanged = True
            Dim item As Tech = CType(cbxGY.SelectedItem, Tech)
            If item IsNot Nothing Then
                item.Tinning = Val(txtTinning.Text)
            End If
        End If
    End Sub
End Class
