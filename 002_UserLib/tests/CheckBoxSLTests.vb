Public Class CheckBoxSLTests
    ''' <summary>A left click released on the box toggles it and raises CheckedChanged once.</summary>
    <Fact>
    Public Sub UserClick_TogglesAndRaisesCheckedChanged()
        Dim chk As New CheckBoxSL With {.TextValue = "ログ書き込み"}
        Dim raised As Integer
        AddHandler chk.CheckedChanged, Sub() raised += 1
        Using frm As New Form
            frm.Controls.Add(chk)
            frm.Show()
            Cursor.Position = chk.PointToScreen(New Point(chk.Width \ 2, chk.Height \ 2))
            Invoke(chk, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Invoke(chk, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Assert.True(chk.Checked)
            Assert.Equal(1, raised)
        End Using
    End Sub

    ''' <summary>AutoSize fits the mark and the text beside it (the mark alone when there is no
    ''' text) and keeps MinimumHeight; a user resize is undone.</summary>
    <Fact>
    Public Sub AutoSize_FitsMarkAndText()
        Dim chk As New CheckBoxSL With {.MinimumHeight = 30}
        Using frm As New Form
            frm.Controls.Add(chk)
            frm.Show()
            Dim markOnly As Size = chk.Size
            chk.Text = "設定ファイル書き込み"
            Dim g As Graphics = chk.CreateGraphics()
            Dim textRect As Rectangle = CType(GetField(chk, "_DrawTextRectangle"), Rectangle)
            Assert.True(textRect.Left >= markOnly.Width AndAlso textRect.Width >= g.MeasureString(chk.Text, chk.Font).Width)
            g.Dispose()
            Assert.Equal(30, chk.Height)
            Dim fitted As Size = chk.Size
            chk.Size = New Size(300, 60)
            Assert.Equal(fitted, chk.Size)
            chk.Text = ""
            Assert.Equal(markOnly, chk.Size)
        End Using
    End Sub

    ''' <summary>With ThreeState the Space key steps Unchecked, Checked, Indeterminate and back.</summary>
    <Fact>
    Public Sub SpaceKey_CyclesThreeStates()
        Dim chk As New CheckBoxSL With {.ThreeState = True}
        Dim seen As New List(Of CheckState)
        For i As Integer = 1 To 3
            Invoke(chk, "OnKeyDown", New KeyEventArgs(Keys.Space))
            Invoke(chk, "OnKeyUp", New KeyEventArgs(Keys.Space))
            seen.Add(chk.CheckState)
        Next
        Assert.Equal(New CheckState() {CheckState.Checked, CheckState.Indeterminate, CheckState.Unchecked}, seen.ToArray())
    End Sub
End Class
