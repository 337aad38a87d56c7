Public Class LabelSLTests
    Private Shared Function Shown(ByVal lbl As LabelSL) As Form
        Dim frm As New Form
        frm.Controls.Add(lbl)
        frm.Show()
        Return frm
    End Function

    ''' <summary>The first and last columns the label's OnPaint inks.</summary>
    Private Shared Function InkColumns(ByVal lbl As LabelSL) As Integer()
        Dim cols As New List(Of Integer)
        Using bmp As New Bitmap(lbl.Width, lbl.Height), g As Graphics = Graphics.FromImage(bmp)
            Invoke(lbl, "OnPaint", New PaintEventArgs(g, lbl.ClientRectangle))
            For x As Integer = 0 To bmp.Width - 1
                For y As Integer = 0 To bmp.Height - 1
                    If bmp.GetPixel(x, y).A <> 0 Then cols.Add(x) : Exit For
                Next
            Next
        End Using
        Return New Integer() {cols.First(), cols.Last()}
    End Function

    ''' <summary>AutoSize fits the text at FixHeight and follows a text change; a user resize is
    ''' undone, and turning AutoSize off gives back the size set before.</summary>
    <Fact>
    Public Sub AutoSize_FitsTextAtFixHeight()
        Dim lbl As New LabelSL With {.FixHeight = 16, .Size = New Size(200, 40), .TextValue = "ファイル名"}
        Using frm As Form = Shown(lbl), g As Graphics = lbl.CreateGraphics()
            Assert.Equal(Size.Ceiling(g.MeasureString("ファイル名", lbl.Font)).Width, lbl.Width)
            Assert.Equal(16, lbl.Height)
            Dim shortWidth As Integer = lbl.Width
            lbl.Text = "ファイル名の長い見出し"
            Assert.True(lbl.Width > shortWidth)
            Dim fitted As Size = lbl.Size
            lbl.Size = New Size(300, 60)
            Assert.Equal(fitted, lbl.Size)
            lbl.AutoSize = False
            Assert.Equal(New Size(200, 40), lbl.Size)
        End Using
    End Sub

    ''' <summary>AutoTrim leaves two blank pixels beside the drawn text: a right-aligned label of
    ''' fixed size moves its text to the right edge and cuts the blank before it out of the region;
    ''' an AutoSize label moves it to the left edge and ends its region after it.</summary>
    <Fact>
    Public Sub AutoTrim_KeepsTwoPixelsBesideTheText()
        Dim right As New LabelSL With {.AutoSize = False, .Size = New Size(200, 26), .TextAlign = LabelSL.Alignment.Right, .TextValue = "12 items"}
        Dim left As New LabelSL With {.AutoTrim = True, .FixHeight = 26, .TextValue = "R"}
        Using frm As Form = Shown(right), g As Graphics = frm.CreateGraphics()
            frm.Controls.Add(left)
            Assert.Equal(0.0F, right.Region.GetBounds(g).Left)
            right.AutoTrim = True
            Assert.Equal(right.Width - 3, InkColumns(right)(1))
            Assert.Equal(InkColumns(right)(0) - 2, right.Region.GetBounds(g).Left)
            Assert.Equal(2, InkColumns(left)(0))
            Assert.Equal(InkColumns(left)(1) + 3, left.Region.GetBounds(g).Right)
        End Using
    End Sub

    ''' <summary>A text wider than the label ends in an ellipsis with AutoEllipsis: its ink reaches
    ''' further right than the word-cut text without it.</summary>
    <Fact>
    Public Sub AutoEllipsis_FillsToTheEdge()
        Dim lbl As New LabelSL With {.AutoSize = False, .Size = New Size(120, 26), .TextValue = "abcdefgh ijklmnopqrstuvwxyz"}
        Using frm As Form = Shown(lbl)
            Dim plain As Integer = InkColumns(lbl)(1)
            lbl.AutoEllipsis = True
            Assert.True(InkColumns(lbl)(1) > plain)
        End Using
    End Sub

    ''' <summary>A double click on a blank label with AllowClipboard copies nothing and leaves the
    ''' clipboard as it was.</summary>
    <Fact>
    Public Sub DoubleClick_OnBlankTextLeavesClipboard()
        Dim lbl As New LabelSL With {.AllowClipboard = True, .Text = "  "}
        Using frm As Form = Shown(lbl)
            Clipboard.SetText("前の内容")
            Invoke(lbl, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0))
            Assert.Equal("前の内容", Clipboard.GetText())
        End Using
    End Sub
End Class
