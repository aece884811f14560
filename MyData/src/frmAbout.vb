''' <summary>
''' 关于窗体
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class frmAbout

    ''' <summary>
    ''' On load, the form takes the executable's icon and fills its labels from the assembly
    ''' information.
    ''' </summary>
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath) '设置图标
        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        ' 将所有其他标签设置为相应的程序集信息。
        Me.LabelProductName.Text = My.Application.Info.ProductName
        ' The word before the version number comes from LanManage.Ins.GetString, so it follows the
        ' current language setting.
        Me.LabelVersion.Text = LanManage.Ins.GetString("版本") + ": " + My.Application.Info.Version.ToString
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
        ' The logo is read from logo.png in the startup folder. Any failure is swallowed, leaving
        ' the picture box with whatever image it already had.
        Try
            Me.LogoPictureBox.Image = Bitmap.FromFile(Application.StartupPath + "\logo.png")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closing is the only action of the OK button.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
