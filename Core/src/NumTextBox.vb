Imports System.Text.RegularExpressions

''' <summary>TextBox that takes only a (signed) number; NumicesPlace &gt; 0 limits the decimals, 0 leaves them free.</summary>
Public Class NumTextBox
    Inherits TextBox

    Public Property NumicesPlace As Integer

    ''' <summary>True when text is a number, or the start of one, that this box accepts.</summary>
    Private Function Accepts(text As String) As Boolean
        Dim dec = If(NumicesPlace > 0, "{0," & NumicesPlace & "}", "*")
        Return Regex.IsMatch(text, "^-?\d*(\.\d" & dec & ")?$")
    End Function

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) Then
            Dim t = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, e.KeyChar)
            e.Handled = Not Accepts(t)
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class
