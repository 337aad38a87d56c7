Namespace Global.AltTm
    Public Module UserConst
        ' フォーム表示前の共通設定 (デザイナーの Opacity = 0 を戻す)
        Public Sub PreSetForm(ByVal Form As Form)
            Form.Opacity = 1
        End Sub
    End Module
End Namespace

Namespace Cw32.System.iobject
    ' ファイル属性 (読み取り専用、隠しファイル、システムファイル)
    Public Enum FileAttributes As Integer
        FILE_ATTRIBUTE_READONLY = 1
        FILE_ATTRIBUTE_HIDDEN = 2
        FILE_ATTRIBUTE_SYSTEM = 4
    End Enum
End Namespace
