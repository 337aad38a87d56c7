Public Class DateTimePickerExTests
    ''' <summary>Clicking into the picker (the inner picker selected, as a click does) after another
    ''' control had focus makes it active without Enter re-entering; the inner picker is what is
    ''' seen there, and a new date is raised as this control's ValueChanged with its text.</summary>
    <Fact>
    Public Sub ClickIn_ChangesVisibleDate()
        Dim dtp As New DateTimePickerEx With {.Width = 160, .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy/MM/dd"}
        Dim other As New Button
        Dim changed As Integer
        AddHandler dtp.ValueChanged, Sub() changed += 1
        Using frm As New Form
            frm.Controls.Add(other)
            frm.Controls.Add(dtp)
            frm.Show()
            other.Select()
            Dim inner As DateTimePicker = CType(dtp.Controls("DateTimePicker"), DateTimePicker)
            inner.Select()
            Assert.Same(dtp, frm.ActiveControl)
            Assert.Same(inner, dtp.GetChildAtPoint(New Point(dtp.Width \ 2, dtp.Height \ 2), GetChildAtPointSkip.Invisible))
            inner.Value = New Date(2024, 2, 29)
            Assert.Equal(New Date(2024, 2, 29), dtp.Value)
            Assert.Equal("2024/02/29", dtp.Text)
            Assert.Equal(1, changed)
        End Using
    End Sub

    ''' <summary>The drop-down calendar draws its days in the picker's 9pt font: Mono drew none where
    ''' the font's line was a pixel taller than a day's cell.</summary>
    <Fact>
    Public Sub Calendar_DrawsItsDays()
        Dim dtp As New DateTimePickerEx With {.Font = New Font("Verdana", 9.0F), .Value = New Date(2024, 2, 29)}
        Dim inner As Control = dtp.Controls("DateTimePicker")
        Dim cal As MonthCalendar = CType(GetField(inner, "month_calendar"), MonthCalendar)
        Using frm As New Form, bmp As New Bitmap(300, 300)
            frm.Controls.Add(dtp)
            frm.Show()
            Invoke(inner, "DropDownMonthCalendar")
            cal.DrawToBitmap(bmp, New Rectangle(Point.Empty, cal.Size))
            Invoke(inner, "HideMonthCalendar")
            ' The middle third holds only day numbers (the rows above and below have the names and
            ' today's line), and they alone are drawn dark there.
            Assert.Contains(Enumerable.Range(cal.Height \ 3, cal.Height \ 3), Function(y) Enumerable.Range(0, cal.Width).Any(Function(x) bmp.GetPixel(x, y).GetBrightness() < 0.3F))
        End Using
    End Sub
End Class
