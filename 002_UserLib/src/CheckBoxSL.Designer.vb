<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(),
DebuggerStepThrough()> _
Partial Class CheckBoxSL
    Inherits System.Windows.Forms.UserControl

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'UserControl はコンポーネント一覧をクリーンアップするために Dispose をオーバーライドします。
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'Me
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.DoubleBuffered = True
        Me.Name = "CheckBoxSL"
        Me.Size = New System.Drawing.Size(96, 20)
        Me.ResumeLayout(False)

    End Sub

End Class
