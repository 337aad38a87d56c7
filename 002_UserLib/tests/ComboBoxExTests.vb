Public Class ComboBoxExTests
    ''' <summary>The box shows its own text and takes a choice: no frame overlay covers it where
    ''' the frame's hole is not kept (Mono).</summary>
    <Fact>
    Public Sub Choice_IsSeenInTheBox()
        Dim cmb As New ComboBoxEx With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}
        cmb.Items.AddRange(New Object() {"ファイル名", "拡張子"})
        Using frm As New Form
            frm.Controls.Add(cmb)
            frm.Show()
            cmb.SelectedIndex = 1
            Assert.Equal("拡張子", cmb.Text)
            Assert.Null(cmb.GetChildAtPoint(New Point(cmb.Width \ 2, cmb.Height \ 2), GetChildAtPointSkip.Invisible))
        End Using
    End Sub

    ''' <summary>Form_Main's rule box, whose 10.5pt font is set after it is made, draws its rule:
    ''' Mono drew nothing where a line of Japanese text was taller than the item.</summary>
    <Fact>
    Public Sub Rule_IsDrawnInFontSetLater()
        Using m As New MainForm(""), bmp As New Bitmap(300, 60)
            Dim cmb As ComboBoxEx = m.Frm.Cmb_File
            cmb.DrawToBitmap(bmp, New Rectangle(Point.Empty, cmb.Size))
            Assert.Contains(Enumerable.Range(4, cmb.Width - 30), Function(x) Enumerable.Range(4, cmb.Height - 8).Any(Function(y) bmp.GetPixel(x, y).GetBrightness() < 0.3F))
        End Using
    End Sub
End Class
