Imports Model
Imports System.Text
Imports System.Reflection
Imports System.Security.Cryptography
Imports XMLDB

''' <summary>
''' Saves and updates oven definitions taken from the frmOven editor into MyDataBase, and deletes
''' them. The oven name is the lookup key, and a name already in the database is refused with a
''' message box and -1. Names shown in the combo box can carry a localized "current" suffix, which
''' is stripped before use. Zones are rebuilt each time from the first ZoneNumber entries of
''' CDevice1.
''' </summary>
Module OvenHelper

    ''' <returns>1可以保存,0警告,-1硬性警告</returns>
    Public Function SaveOven(ByVal frm As frmOven) As Integer

        ''通过名称获取当前数据库相同的记录
        Dim name As String
        ' Removes the localized "current" marker from the typed name: if the marker text is "当前",
        ' "Reflow(当前)" becomes "Reflow".
        name = frm.cbxSelected.Text.Replace("(" & LanManage.Ins.GetString("当前") & ")", "")

        ' A non-Nothing result means a record with this name already exists.
        Dim srcData = MyDataBase.Select(Of Oven)(name)
        '查到有同名数据则提示警告
        If srcData IsNot Nothing Then
            MessageBox.Show(LanManage.Ins.GetString("炉子名称已经存在,请换用其它名称"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            ''并返回警告符号
            Return -1
        End If


        Dim ov As New Oven
        ov.Name = name
        ov.Speed = frm.nudSpeed.Value


        ov.Zone = New List(Of ZoneInfo)
        ov.HaveBottomZone = frm.cbxButtomZone.Checked
        ' Replaces the zone list completely, so zones beyond ZoneNumber are never saved.
        For index = 0 To frm.CDevice1.ZoneNumber - 1
            ov.Zone.Add(frm.CDevice1(index))
        Next

        Dim val = MyDataBase.Insert(Of Oven)(ov)

        Return val
    End Function

    Public Function UpdateOven(ByVal frm As frmOven) As Integer

        ' Strips the "current" suffix from the running oven's name in place before the selected
        ' item is compared with the typed text.
        For Each item In frm.cbxSelected.Items
            Dim curr As Oven = CType(item, Oven)
            If curr Is frmCanvas.Ins.HB.CurrOven Then
                curr.Name = curr.Name.Replace("(" & LanManage.Ins.GetString("当前") & ")", "")

            End If
        Next


        Dim ff As Boolean
        Dim ov As Oven = CType(frm.cbxSelected.SelectedItem, Oven)
        ' With no selection, a new Oven is built, so ov.Name is compared against the typed text
        ' for a fresh object.
        If ov Is Nothing Then
            ov = New Oven
        End If

        '如果这个ov炉子不是当前正在运行的炉子,则保存其数据
        If ov IsNot frmCanvas.Ins.HB.CurrOven Then


            ' A renamed oven is written with Insert further down, and an unchanged name is written
            ' with Update.
            If ov.Name <> frm.cbxSelected.Text Then
                ff = True
            End If

            Dim oldName As String = ov.Name
            ov.Name = frm.cbxSelected.Text
            '通过名称获取当前数据库相同的记录
            If ff Then
                Dim srcData = MyDataBase.Select(Of Oven)(frm.cbxSelected.Text)
                '查到有同名数据则提示警告
                If srcData IsNot Nothing Then
                    If MyDataBase.Select(Of Oven)(frm.cbxSelected.Text) IsNot Nothing Then
                        ' Restores the name assigned just above, so a rejected rename leaves the
                        ' object unchanged.
                        ov.Name = oldName
                        MessageBox.Show(LanManage.Ins.GetString("炉子名称已经存在,请换用其它名称"), LanManage.Ins.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ''并返回警告符号
                        Return -1
                    End If
                End If
            End If

            ov.HaveBottomZone = frm.cbxButtomZone.Checked

            ov.Name = frm.cbxSelected.Text
            ov.Speed = frm.nudSpeed.Value

            ov.Zone = New List(Of ZoneInfo)
            For index = 0 To frm.CDevice1.ZoneNumber - 1
                ov.Zone.Add(frm.CDevice1(index))
            Next


            Dim val As Integer
            Try
                If ff Then
                    val = MyDataBase.Insert(Of Oven)(ov)
                Else

                    val = MyDataBase.Update(Of Oven)(ov)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Return val
        End If
        ' The oven currently running is never saved here.
        Return -1
    End Function

    Public Function DelOven(ByVal ov As Oven) As Integer

        Return MyDataBase.Delete(Of Oven)(ov)

    End Function

End Module
