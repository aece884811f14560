' Dialog for entering and checking a registration. Loading the form runs yanzhen_reg, which parses
' reg.dat from the program folder, fills both text boxes and sets Reged. OK saves the boxes to
' SerialNumber.dat and RegCode.dat and asks for a restart, while Cancel only closes.
Imports System.Text

Public Class RegForm

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\SerialNumber.dat", txtSerialNumber.Text, False, Encoding.ASCII)
            My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\RegCode.dat", txtRegCode.Text, False, Encoding.ASCII)
            MessageBox.Show("注册码已保存，请重新启动程序验证", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The dialog closes with OK even when saving failed; the error is only shown.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' reg.dat must be longer than 288 characters: 256 for the code, 32 for the encrypted expiry,
    ''' and the rest for the encrypted serial. Reged is set True only when the signature check on
    ''' the serial's hash passes and the expiry is today or later. Any exception, including a
    ''' missing file, leaves it False.
    ''' </summary>
    Public Sub yanzhen_reg()
        Reged = False
        Try
            Dim s As String = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\reg.dat")
            If (s.Length > 288) Then
                Dim mkh As String = rsa.MyHEX_TO_String(Mykeyhex)
                mkh = Encoding.UTF8.GetString(Convert.FromBase64String(mkh))
                Dim rkey As String = rsa.Decrypt(pub, mkh)
                Dim rc As String = s.Substring(0, 256)
                Dim edtime As String = s.Substring(256, 32)
                txtRegCode.Text = rc + edtime
                ' The expiry key is eight characters of rkey starting at offset 22, so rkey needs
                ' at least 30 characters.
                Dim dt As Date = rsa.Decrypt(edtime, rkey.Substring(22, 8))
                Dim sc As String = s.Substring(288)
                sc = rsa.Decrypt(sc, mkh)
                txtSerialNumber.Text = sc
                Dim r1 As Boolean = rsa.SignatureDeformatter(rkey, rsa.GetHash(sc), rc)
                Dim r2 As Boolean = DateDiff(DateInterval.Day, Now, dt) >= 0
                If r1 And r2 Then
                    Reged = True
                End If
            Else
                txtSerialNumber.Text = ""
                txtRegCode.Text = ""
            End If
        Catch ex As Exception
            Reged = False
        End Try
    End Sub

    Private Sub RegForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        yanzhen_reg()
    End Sub

End Class
