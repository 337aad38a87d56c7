Namespace Global.AltTm
    Public Module UserConst
        ' フォーム表示前の共通設定 (デザイナーの Opacity = 0 を戻す)
        Public Sub PreSetForm(ByVal Form As Form)
            ' Opacity 1 shows a form fully opaque.
            Form.Opacity = 1
        End Sub
    End Module
End Namespace
