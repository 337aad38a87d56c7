Public Class HorizontalTrackBarTests
    ''' <summary>A click on the painted bar moves the thumb there and raises ValueChanged; a click
    ''' below the bar, in the tick row, does nothing. Designer size 109 wide, 0 to 10, Medium thumb
    ''' 11 wide: 9.8 px a step, so X 50 is Value 5 and the thumb's Left 49.</summary>
    <Fact>
    Public Sub ClickOnBar_JumpsThere()
        Dim bar As New HorizontalTrackBar
        Dim changed As Integer
        AddHandler bar.ValueChanged, Sub() changed += 1
        Using frm As New Form
            frm.Controls.Add(bar)
            frm.Show()
            bar.Refresh()
            For Each y As Integer In {24, 10}
                Cursor.Position = bar.PointToScreen(New Point(50, y))
                Invoke(bar, "Me_MouseDown", bar, New MouseEventArgs(MouseButtons.Left, 1, 50, y, 0))
            Next
            Assert.Equal(5, bar.Value)
            Assert.Equal(1, changed)
            Assert.Equal(49, bar.Controls("Pic_Slider").Left)
        End Using
    End Sub

    ''' <summary>The bar is painted across the travel, a tick under the thumb's centre for every
    ''' TickFrequency values, and the pointed thumb is seen on the screen with its outline.</summary>
    <Fact>
    Public Sub Paint_DrawsBarTicksAndThumb()
        Dim bar As New HorizontalTrackBar With {.TickFrequency = 5}
        Using frm As New Form
            frm.Controls.Add(bar)
            frm.Show()
            Dim bmp As New Bitmap(bar.Width, bar.Height)
            bar.DrawToBitmap(bmp, New Rectangle(0, 0, bar.Width, bar.Height))
            Dim tick As Integer = bar.ForeColor.ToArgb()
            Assert.Equal({True, False, True, True}, {5, 10, 54, 103}.Select(Function(x) bmp.GetPixel(x, 24).ToArgb() = tick).ToArray())
            Assert.Equal(SystemColors.ControlDark.ToArgb(), bmp.GetPixel(60, 9).ToArgb())
            Dim thumb As Control = bar.Controls("Pic_Slider")
            thumb.Refresh()
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(thumb.PointToScreen(Point.Empty), Point.Empty, thumb.Size)
            End Using
            Assert.Equal(SystemColors.ControlDarkDark.ToArgb(), bmp.GetPixel(0, 10).ToArgb())
        End Using
    End Sub
End Class
