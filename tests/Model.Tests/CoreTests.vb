''' <summary>Core.NumTextBox: typed keys pass only while the text stays a number within NumicesPlace decimals.</summary>
Public Class CoreTests
    ''' <summary>
    ''' Box opens OnKeyPress to the test: Typed sets the text with the caret at its end, sends one
    ''' key and reports whether the key was let through.
    ''' </summary>
    Private Class Box
        Inherits Core.NumTextBox
        Public Function Typed(text As String, key As Char) As Boolean
            Me.Text = text : SelectionStart = text.Length
            Dim e As New KeyPressEventArgs(key)
            OnKeyPress(e)
            Return Not e.Handled
        End Function
    End Class

    <Fact>
    Public Sub NumTextBoxTakesOnlyNumbersWithinItsDecimals()
        Dim b As New Box With {.NumicesPlace = 2}
        Assert.True(b.Typed("", "-"c))
        Assert.True(b.Typed("-1.2", "5"c))
        Assert.False(b.Typed("1.25", "5"c))
        Assert.False(b.Typed("1.2", "."c))
        Assert.False(b.Typed("12", "a"c))
        Assert.False(b.Typed("12", "-"c))
        Assert.True(b.Typed("12", ChrW(8)))
        b.NumicesPlace = 0
        ' With NumicesPlace 0, any number of decimals is accepted.
        Assert.True(b.Typed("1.2345", "6"c))
    End Sub
End Class
