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
End Class
