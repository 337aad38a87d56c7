Namespace My
    ' アプリケーションの開始フォーム
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            ' The default instance of Form_Main, reached from the root namespace, becomes the
            ' startup form.
            Me.MainForm = Global.UserLib.Form_Main
        End Sub
    End Class
End Namespace
