Public Class ButtonExTests
    ''' <summary>The form's AcceptButton is painted as the default button (outline in ForeColor)
    ''' while the form, just shown, has no active control yet, and plainly while another button
    ''' has focus.</summary>
    <Fact>
    Public Sub AcceptButton_PaintsDefaultOutline()
        Dim ok As New ButtonEx With {.Text = "OK", .Size = New Size(75, 24)}
        Dim other As New Button With {.Top = 40}
        Dim outlined As New List(Of Boolean)
        Dim paint As Action = Sub()
                                  Dim bmp As New Bitmap(ok.Width, ok.Height)
                                  ok.DrawToBitmap(bmp, New Rectangle(Point.Empty, ok.Size))
                                  outlined.Add(bmp.GetPixel(10, 0).ToArgb() = ok.ForeColor.ToArgb())
                              End Sub
        Using frm As New Form With {.AcceptButton = ok}
            frm.Controls.AddRange(New Control() {ok, other})
            AddHandler frm.Shown, Sub() paint()
            frm.Show()
            other.Select()
            paint()
            Assert.Equal({True, False}, outlined.ToArray())
        End Using
    End Sub
End Class
