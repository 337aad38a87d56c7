Public Class TabControlExTests
    ''' <summary>The tab under the mouse is tracked for the hover colours from the bounds its
    ''' owner drawing recorded, and let go when the mouse leaves.</summary>
    <Fact>
    Public Sub MouseMove_TracksHoveredTab()
        Dim tabs As New TabControlEx With {.Size = New Size(300, 100)}
        tabs.TabPages.Add("一般")
        tabs.TabPages.Add("表示")
        Using frm As New Form
            frm.Controls.Add(tabs)
            frm.Show()
            tabs.Refresh()
            Dim r As Rectangle = tabs.GetTabRect(1)
            Invoke(tabs, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0))
            Assert.Equal(1, GetField(tabs, "_Tab_onMouseIndex"))
            Invoke(tabs, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(-1, GetField(tabs, "_Tab_onMouseIndex"))
        End Using
    End Sub
End Class
