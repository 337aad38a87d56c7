Public Class MessageBoxExTests
    ''' <summary>Dialog opens over its owner, returns the button the user presses and gives the
    ''' owner back its input.</summary>
    <Fact>
    Public Sub Dialog_ReturnsPressedButton()
        Using owner As New Form, box As New MessageBoxEx
            owner.Show()
            AddHandler box.Shown, Sub() CType(box.Controls("Button_2"), ButtonEx).PerformClick()
            Dim result As Integer = box.Dialog(owner, "上書きしますか？", "確認", MessageBoxEx.Buttons.YesNoCancel, MessageBoxIcon.Question)
            Assert.Equal(DialogResult.No, CType(result, DialogResult))
            Assert.True(owner.Enabled)
        End Using
    End Sub

    ''' <summary>The owner is optional: Dialog opens without one and returns the button pressed.</summary>
    <Fact>
    Public Sub Dialog_OpensWithoutOwner()
        Using box As New MessageBoxEx
            AddHandler box.Shown, Sub() CType(box.Controls("Button_1"), ButtonEx).PerformClick()
            Assert.Equal(DialogResult.OK, CType(box.Dialog(Nothing, "完了しました。"), DialogResult))
        End Using
    End Sub

    ''' <summary>Escape is refused while the box has no Cancel button (YesNo); the same box used
    ''' again with a Cancel button closes on Escape, answering Cancel.</summary>
    <Fact>
    Public Sub Escape_CancelsOnlyWhenBoxHasCancelButton()
        Using owner As New Form, box As New MessageBoxEx
            owner.Show()
            Dim afterEscape As New List(Of DialogResult)
            AddHandler box.VisibleChanged, Sub()
                                               If Not box.Visible Then Return
                                               Invoke(box, "Me_KeyDown", box, New KeyEventArgs(Keys.Escape))
                                               afterEscape.Add(box.DialogResult)
                                               If box.DialogResult = DialogResult.None Then CType(box.Controls("Button_1"), ButtonEx).PerformClick()
                                           End Sub
            Assert.Equal(DialogResult.Yes, CType(box.Dialog(owner, "削除しますか？", "", MessageBoxEx.Buttons.YesNo), DialogResult))
            Assert.Equal(DialogResult.Cancel, CType(box.Dialog(owner, "再試行しますか？", "", MessageBoxEx.Buttons.RetryCancel), DialogResult))
            Assert.Equal({DialogResult.None, DialogResult.Cancel}, afterEscape.ToArray())
        End Using
    End Sub
End Class
