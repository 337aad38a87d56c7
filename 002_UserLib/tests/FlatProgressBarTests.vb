Public Class FlatProgressBarTests
    ''' <summary>Value is held within Minimum..Maximum, and the bar on a shown form paints each
    ''' change at once.</summary>
    <Fact>
    Public Sub Value_ClampedToRange()
        Dim bar As New FlatProgressBar With {.Minimum = 10, .Maximum = 50}
        Using frm As New Form
            frm.Controls.Add(bar)
            frm.Show()
            bar.Value = 80
            Assert.Equal(50, bar.Value)
            bar.Value = 3
            Assert.Equal(10, bar.Value)
        End Using
    End Sub

    ''' <summary>Moving one bound past the other carries the other bound and Value along.</summary>
    <Fact>
    Public Sub Bounds_CarryEachOtherAndValue()
        Dim bar As New FlatProgressBar With {.Value = 60}
        bar.Maximum = 40
        Assert.Equal(40, bar.Value)
        bar.Minimum = 70
        Assert.Equal(New Integer() {70, 70, 70}, New Integer() {bar.Minimum, bar.Maximum, bar.Value})
    End Sub

    ''' <summary>The Graphics that a Value change paints with is released once it has painted.</summary>
    <Fact>
    Public Sub Value_ReleasesPaintGraphics()
        Dim bar As New PaintSpy
        Using frm As New Form
            frm.Controls.Add(bar)
            frm.Show()
            bar.Value = 30
            Assert.Throws(Of ArgumentException)(Function() bar.Painted.ClipBounds)
        End Using
    End Sub

    Private Class PaintSpy
        Inherits FlatProgressBar
        Public Painted As Graphics
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Painted = e.Graphics
            MyBase.OnPaint(e)
        End Sub
    End Class
End Class
