Public Class GroupBoxExTests
    Private Shared Function Shown(ByVal box As GroupBoxEx) As Form
        Dim frm As New Form With {.Size = New Size(400, 300)}
        box.Size = New Size(300, 180)
        frm.Controls.Add(box)
        frm.Show()
        Return frm
    End Function

    ''' <summary>Whether the region, as it is drawn, covers the middle of the box.</summary>
    Private Shared Function CoversMiddle(ByVal box As GroupBoxEx) As Boolean
        Using bmp As New Bitmap(box.Width, box.Height), g As Graphics = Graphics.FromImage(bmp)
            g.FillRegion(Brushes.Black, box.Region)
            Return bmp.GetPixel(box.Width \ 2, box.Height \ 2).A <> 0
        End Using
    End Function

    ''' <summary>The caption's rectangle lies over the caption label, and a right click on the caption
    ''' reaches the group box's MouseDown at a point inside it, as the settings quick menu needs.</summary>
    <Fact>
    Public Sub LabelRectangle_ReportsCaptionAndItsClicks()
        Dim box As New GroupBoxEx With {.Text = "対象ファイル"}
        Dim clicked As Point
        AddHandler box.MouseDown, Sub(s As Object, e As MouseEventArgs) clicked = e.Location
        Using frm As Form = Shown(box)
            Dim rect As Rectangle = box.LabelRectangle
            Assert.Equal(box.Label.Left, rect.Left)
            Assert.True(rect.Width > 0 AndAlso rect.Right <= box.Label.Right AndAlso rect.Height > 0)
            Invoke(box.Label, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 1, box.Label.Height \ 2, 0))
            Assert.True(rect.Contains(clicked))
        End Using
    End Sub

    ''' <summary>Right to left puts the caption at the right end; the top line runs through the
    ''' caption, or along the edge when there is none, and the region then keeps only the frame.
    ''' Both follow a text change.</summary>
    <Fact>
    Public Sub Caption_PlacedByRightToLeftAndText()
        Dim box As New GroupBoxEx With {.Text = "対 象", .RightToLeft = RightToLeft.Yes}
        Using frm As Form = Shown(box)
            Assert.True(box.LabelRectangle.Left > box.Width \ 2 AndAlso box.LabelRectangle.Right <= box.Width)
            Assert.Equal(box.LabelRectangle.Height \ 2, CType(GetField(box, "_pt_DarkLine"), Point())(0).Y)
            box.Text = ""
            Assert.Equal(0, CType(GetField(box, "_pt_DarkLine"), Point())(0).Y)
            Assert.False(CoversMiddle(box))
            box.Text = "対 象"
            Assert.True(CoversMiddle(box))
        End Using
    End Sub
End Class
