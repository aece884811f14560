' Loads the first stored RealConfig record into four numeric inputs when the dialog opens. On OK
' it copies the inputs back and saves them, inserting the record when Update returns 0.
Imports XMLDB
Imports Model
Public Class frmRealConfig
    ''' <summary>
    ''' Stays Nothing when the store held no record at load, so OK builds a new one.
    ''' </summary>
    Private RC As RealConfig
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If RC Is Nothing Then
            RC = New RealConfig
        End If
        RC.MaxTemp = nudMaxtemp.Value
        RC.MinTemp = nudMinTemp.Value
        RC.ToTemp = nudToTemp.Value
        RC.UpTemp = nudUpTemp.Value
        Dim ID As Integer = MyDataBase.Update(Of RealConfig)(RC)
        If ID = 0 Then
            MyDataBase.Insert(Of RealConfig)(RC)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmRealConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim ls As List(Of RealConfig) = MyDataBase.SelectAll(Of RealConfig)()
        ' If the list is empty, the inputs keep their designer defaults.
        If ls.Count > 0 Then
            ' Any records after the first are ignored.
            RC = ls.Item(0)
            nudMaxtemp.Value = RC.MaxTemp
            nudMinTemp.Value = RC.MinTemp
            nudToTemp.Value = RC.ToTemp
            nudUpTemp.Value = RC.UpTemp
        End If
    End Sub
End Class
