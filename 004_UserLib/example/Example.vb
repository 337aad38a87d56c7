' README's example: a form with a LabelEx that lights up under the mouse and copies its
' text to the clipboard on a double click.
Module Example
    <STAThread>
    Sub Main()
        Dim frm As New Form With {.Text = "LabelEx", .ClientSize = New Size(240, 60)}
        frm.Controls.Add(New LabelEx With {.Text = "Double-click to copy me", .AutoSize = True,
                                           .Location = New Point(20, 20), .HoverEffect = True,
                                           .HoverColor = Color.Red, .AllowClipboard = True})
        Application.Run(frm)
    End Sub
End Module
