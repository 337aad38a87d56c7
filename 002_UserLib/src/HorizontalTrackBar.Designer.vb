<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class HorizontalTrackBar
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Pic_Slider = New System.Windows.Forms.PictureBox
        CType(Me.Pic_Slider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pic_Slider
        '
        Me.Pic_Slider.Location = New System.Drawing.Point(0, 0)
        Me.Pic_Slider.Name = "Pic_Slider"
        Me.Pic_Slider.Size = New System.Drawing.Size(11, 22)
        Me.Pic_Slider.TabIndex = 0
        Me.Pic_Slider.TabStop = False
        '
        'HorizontalTrackBar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.Pic_Slider)
        Me.DoubleBuffered = True
        Me.Name = "HorizontalTrackBar"
        Me.Size = New System.Drawing.Size(109, 27)
        CType(Me.Pic_Slider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pic_Slider As System.Windows.Forms.PictureBox

End Class
