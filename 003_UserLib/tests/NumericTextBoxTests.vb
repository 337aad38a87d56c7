Public Class NumericTextBoxTests
    ''' <summary>Clicking into the box (its inner TextBox selected, as a click does) after another
    ''' control had focus makes it active without Enter re-entering, the inner TextBox is what is
    ''' seen there, and Up/Down step Value by Increment, held within Minimum and Maximum.</summary>
    <Fact>
    Public Sub ClickIn_UpDownStepWithinRange()
        Dim num As New NumericTextBox With {.Width = 60, .Minimum = -5, .Maximum = 12, .Increment = 5}
        Dim other As New Button
        Using frm As New Form
            frm.Controls.Add(other)
            frm.Controls.Add(num)
            frm.Show()
            other.Select()
            Dim inner As TextBox = CType(num.Controls("TextBox"), TextBox)
            inner.Select()
            Assert.Same(num, frm.ActiveControl)
            Assert.Same(inner, num.GetChildAtPoint(New Point(num.Width \ 2, num.Height \ 2), GetChildAtPointSkip.Invisible))
            Dim seen As New List(Of Integer)
            For Each key As Keys In {Keys.Up, Keys.Up, Keys.Up, Keys.Down, Keys.Down, Keys.Down, Keys.Down}
                Invoke(num, "TextBox_KeyDown", inner, New KeyEventArgs(key))
                seen.Add(num.Value)
            Next
            Assert.Equal({5, 10, 12, 7, 2, -3, -5}, seen.ToArray())
            Assert.Equal("-5", num.Text)
        End Using
    End Sub

    ''' <summary>Typed letters are refused, digits and (with a negative Minimum) the minus sign
    ''' pass; the key that a paste (Ctrl+V) brings passes once unfiltered.</summary>
    <Fact>
    Public Sub KeyPress_RefusesLetters()
        Dim num As New NumericTextBox With {.Minimum = -5}
        Dim inner As TextBox = CType(num.Controls("TextBox"), TextBox)
        Dim refused As New List(Of Boolean)
        For Each c As Char In "a7-x"
            If c = "x"c Then Invoke(num, "TextBox_KeyDown", inner, New KeyEventArgs(Keys.Control Or Keys.V))
            Dim e As New KeyPressEventArgs(c)
            Invoke(num, "TextBox_KeyPress", inner, e)
            refused.Add(e.Handled)
        Next
        Assert.Equal({True, False, False, False}, refused.ToArray())
    End Sub

    ''' <summary>Turning the separator on at 0 keeps zero as empty text; a negative Maximum over
    ''' Minimum 0 drags Minimum below 0, and the minus sign then passes.</summary>
    <Fact>
    Public Sub Setters_KeepZeroEmptyAndLetMinusThrough()
        Dim num As New NumericTextBox With {.ThousandsSeparator = True}
        Assert.Equal("", num.Text)
        num.Maximum = -5
        Dim e As New KeyPressEventArgs("-"c)
        Invoke(num, "TextBox_KeyPress", num.Controls("TextBox"), e)
        Assert.False(e.Handled)
    End Sub
End Class
