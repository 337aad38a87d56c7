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
End Class
