Namespace My
    ' アプリケーションの開始フォーム
    Partial Friend Class MyApplication
        ' フォーム毎の設定の保存先 (アプリケーション名)
        Private _SettingAppName As String

        Protected Overrides Sub OnCreateMainForm()
            ' The default Form_Main instance is what the application shows first.
            Me.MainForm = Global.UserLib.Form_Main
        End Sub

        ' 設定の保存先を 会社名\製品名 にする
        Public Sub ReadWriteModeSetting(ByVal CompanyName As String, ByVal ProductName As String, ByVal Section As String)
            ' Company and product are joined with a backslash, so "A" and "B" give "A\B", the
            ' application name GetSetting reads under; call this first.
            _SettingAppName = CompanyName & "\" & ProductName
        End Sub

        ' 保存先から Section の Key の値を読む (無ければ DefaultValue)
        Public Function GetSetting(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
            ' A missing key returns DefaultValue.
            Return Interaction.GetSetting(_SettingAppName, Section, Key, DefaultValue)
        End Function
    End Class
End Namespace
