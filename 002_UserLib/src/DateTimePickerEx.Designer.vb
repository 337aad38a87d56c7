<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 Global.System.Diagnostics.DebuggerStepThrough()> _
Partial Class DateTimePickerEx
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
		Me.DateTimePicker = New System.Windows.Forms.DateTimePicker
		Me.Frame = New System.Windows.Forms.PictureBox
		CType(Me.Frame, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'DateTimePicker
		'
		Me.DateTimePicker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DateTimePicker.Location = New System.Drawing.Point(0, 0)
		Me.DateTimePicker.Name = "DateTimePicker"
		Me.DateTimePicker.Size = New System.Drawing.Size(100, 19)
		Me.DateTimePicker.TabIndex = 5
		'
		'Frame
		'
		Me.Frame.Location = New System.Drawing.Point(0, 0)
		Me.Frame.Name = "Frame"
		Me.Frame.Size = New System.Drawing.Size(100, 19)
		Me.Frame.TabIndex = 6
		Me.Frame.TabStop = False
		'
		'DateTimePickerEx
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
		Me.Controls.Add(Me.Frame)
		Me.Controls.Add(Me.DateTimePicker)
		Me.Name = "DateTimePickerEx"
		Me.Size = New System.Drawing.Size(100, 19)
		CType(Me.Frame, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents DateTimePicker As System.Windows.Forms.DateTimePicker
	Friend WithEvents Frame As System.Windows.Forms.PictureBox
End Class
