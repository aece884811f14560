' Restricts text entry to numbers. KeyPress rejects keys other than digits, backspace and a single
' decimal point, and the two text-changed checks undo any edit that leaves non-digit characters.
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Public Class RegxDigitText
    Public Shared Sub KeyPress(ByVal e As KeyPressEventArgs, ByVal text As String)
        ' Codes 48 to 57 are '0' to '9', 8 is backspace, and 46 is '.', which passes only while
        ' the text has no '.' yet.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 8 Then '只能输入0-9的数字
            If Asc(e.KeyChar) <> 46 Then '小数点
                e.Handled = True
            Else
                If text.IndexOf(".") > -1 Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Public Sub TextboxTextChanged(ByVal sender As TextBox, ByVal e As EventArgs)
        If Not Regex.IsMatch(sender.Text, "^\d*$") Then
            sender.Undo()
        End If
    End Sub

    Public Shared Sub ControlTextChanged(ByVal handle As Integer, ByVal Text As String)
        Dim r = Regex.IsMatch(Text, "^\d*$")
        If Not r Then
            System.Windows.Forms.SendKeys.Send("^z")
            Console.WriteLine("undo")
            Return
        End If

    End Sub
End Class
