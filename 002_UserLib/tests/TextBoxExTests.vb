Public Class TextBoxExTests
    ''' <summary>Clicking into the box (its inner TextBox selected, as a click does) after another
    ''' control had focus makes it active without Enter re-entering; the inner TextBox is what is
    ''' seen there; a designer's TextValue Nothing is the empty text, and what is typed is Text.</summary>
    <Fact>
    Public Sub ClickIn_TypesIntoVisibleInnerTextBox()
        Dim txt As New TextBoxEx With {.Width = 120, .TextValue = Nothing}
        Dim other As New Button
        Using frm As New Form
            frm.Controls.Add(other)
            frm.Controls.Add(txt)
            frm.Show()
            other.Select()
            Dim inner As TextBox = CType(txt.Controls("TextBox"), TextBox)
            inner.Select()
            Assert.Same(txt, frm.ActiveControl)
            Assert.Same(inner, txt.GetChildAtPoint(New Point(txt.Width \ 2, txt.Height \ 2), GetChildAtPointSkip.Invisible))
            Assert.Equal("", txt.Text)
            Dim raised As Integer
            AddHandler txt.TextChanged, Sub() raised += 1
            inner.Text = "新しい名前"
            Assert.Equal("新しい名前", txt.Text)
            Assert.Equal(1, raised)
        End Using
    End Sub

    ''' <summary>Multiline turned on for the first time on a shown box keeps the box's height.</summary>
    <Fact>
    Public Sub Multiline_FirstTurnedOn_KeepsHeight()
        Dim txt As New TextBoxEx With {.Width = 120}
        Using frm As New Form
            frm.Controls.Add(txt)
            frm.Show()
            Dim h As Integer = txt.Height
            txt.Multiline = True
            Assert.Equal(h, txt.Height)
        End Using
    End Sub

    ''' <summary>The message record handed to PeekMessage is as large as the native MSG of the
    ''' process (28 bytes in 32-bit, 48 in 64-bit), so the call writes inside it.</summary>
    <Fact>
    Public Sub WinMessage_MsgFitsNativeRecord()
        Dim msg As Type = GetType(WinMessage).GetNestedType("MSG", Reflection.BindingFlags.NonPublic)
        Assert.Equal(If(IntPtr.Size = 8, 48, 28), Runtime.InteropServices.Marshal.SizeOf(msg))
    End Sub
End Class
