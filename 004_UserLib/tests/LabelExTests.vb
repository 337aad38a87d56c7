Imports System.Reflection

Public Class LabelExTests
    Private Shared Sub DoubleClick(ByVal lbl As LabelEx)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lbl, {EventArgs.Empty})
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lbl, {EventArgs.Empty})
    End Sub

    ''' <summary>A double click copies the text when AllowClipboard, and else leaves the clipboard as it was.</summary>
    <Fact>
    Public Sub DoubleClick_CopiesTextOnlyWhenAllowed()
        Using frm As New Form, lbl As New LabelEx With {.Text = "label text", .AllowClipboard = True}
            frm.Controls.Add(lbl)
            frm.Show()
            Clipboard.SetText("before")
            DoubleClick(lbl)
            Assert.Equal("label text", Clipboard.GetText())
            lbl.AllowClipboard = False
            Clipboard.SetText("before")
            DoubleClick(lbl)
            Assert.Equal("before", Clipboard.GetText())
            ' An image on the clipboard stays, and an empty label copies nothing.
            Clipboard.SetImage(New Bitmap(4, 4))
            DoubleClick(lbl)
            Assert.True(Clipboard.ContainsImage())
            lbl.Text = ""
            lbl.AllowClipboard = True
            DoubleClick(lbl)
            Assert.True(Clipboard.ContainsImage())
        End Using
    End Sub

    ''' <summary>With HoverEffect the label takes HoverColor under the mouse and its own colour after.</summary>
    <Fact>
    Public Sub Hover_ShowsHoverColorAndRestores()
        Using frm As New Form, lbl As New LabelEx With {.Text = "x", .ForeColor = Color.Blue, .HoverEffect = True, .HoverColor = Color.Red}
            frm.Controls.Add(lbl)
            frm.Show()
            GetType(Control).GetMethod("OnMouseEnter", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lbl, {EventArgs.Empty})
            Assert.Equal(Color.Red, lbl.ForeColor)
            GetType(Control).GetMethod("OnMouseLeave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lbl, {EventArgs.Empty})
            Assert.Equal(Color.Blue, lbl.ForeColor)
            ' A colour set while HoverEffect is off is the one restored once it is on again.
            lbl.HoverEffect = False
            lbl.ForeColor = Color.Green
            lbl.HoverEffect = True
            GetType(Control).GetMethod("OnMouseEnter", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lbl, {EventArgs.Empty})
            GetType(Control).GetMethod("OnMouseLeave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lbl, {EventArgs.Empty})
            Assert.Equal(Color.Green, lbl.ForeColor)
        End Using
    End Sub
End Class
