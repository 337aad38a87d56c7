<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.DebuggerStepThrough()> _
Partial Class MessageBoxEx
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageBoxEx))
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Lbl_icon = New System.Windows.Forms.Label()
        Me.Lbl_text = New System.Windows.Forms.Label()
        Me.Button_1 = New UserLib.ButtonEx()
        Me.Button_2 = New UserLib.ButtonEx()
        Me.Button_3 = New UserLib.ButtonEx()
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(Resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Warning 32x32.png")
        Me.ImageList.Images.SetKeyName(1, "Inquiry 32x32.png")
        Me.ImageList.Images.SetKeyName(2, "Caution 32x32.png")
        Me.ImageList.Images.SetKeyName(3, "Information 32x32.png")
        '
        'Lbl_icon
        '
        Me.Lbl_icon.BackColor = System.Drawing.SystemColors.Window
        Me.Lbl_icon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Lbl_icon.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Lbl_icon.ImageIndex = 3
        Me.Lbl_icon.ImageList = Me.ImageList
        Me.Lbl_icon.Location = New System.Drawing.Point(0, 0)
        Me.Lbl_icon.Margin = New System.Windows.Forms.Padding(0)
        Me.Lbl_icon.Name = "Lbl_icon"
        Me.Lbl_icon.Padding = New System.Windows.Forms.Padding(14, 14, 0, 0)
        Me.Lbl_icon.Size = New System.Drawing.Size(48, 48)
        Me.Lbl_icon.TabIndex = 1
        Me.Lbl_icon.Visible = False
        '
        'Lbl_text
        '
        Me.Lbl_text.BackColor = System.Drawing.SystemColors.Window
        Me.Lbl_text.Location = New System.Drawing.Point(0, 0)
        Me.Lbl_text.Margin = New System.Windows.Forms.Padding(0)
        Me.Lbl_text.Name = "Lbl_text"
        Me.Lbl_text.Padding = New System.Windows.Forms.Padding(56, 16, 16, 16)
        Me.Lbl_text.Size = New System.Drawing.Size(106, 64)
        Me.Lbl_text.TabIndex = 2
        Me.Lbl_text.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbl_text.Visible = False
        '
        'Button_1
        '
        Me.Button_1.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
        Me.Button_1.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Button_1.Location = New System.Drawing.Point(0, 72)
        Me.Button_1.Name = "Button_1"
        Me.Button_1.Size = New System.Drawing.Size(24, 24)
        Me.Button_1.TabIndex = 0
        Me.Button_1.Visible = False
        '
        'Button_2
        '
        Me.Button_2.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
        Me.Button_2.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Button_2.Location = New System.Drawing.Point(24, 72)
        Me.Button_2.Name = "Button_2"
        Me.Button_2.Size = New System.Drawing.Size(24, 24)
        Me.Button_2.TabIndex = 1
        Me.Button_2.Visible = False
        '
        'Button_3
        '
        Me.Button_3.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
        Me.Button_3.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Button_3.Location = New System.Drawing.Point(48, 72)
        Me.Button_3.Name = "Button_3"
        Me.Button_3.Size = New System.Drawing.Size(24, 24)
        Me.Button_3.TabIndex = 2
        Me.Button_3.Visible = False
        '
        'MessageBoxEx
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(106, 103)
        Me.Controls.Add(Me.Lbl_icon)
        Me.Controls.Add(Me.Lbl_text)
        Me.Controls.Add(Me.Button_1)
        Me.Controls.Add(Me.Button_2)
        Me.Controls.Add(Me.Button_3)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MessageBoxEx"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Lbl_icon As System.Windows.Forms.Label
    Friend WithEvents Lbl_text As System.Windows.Forms.Label
    Friend WithEvents Button_1 As UserLib.ButtonEx
    Friend WithEvents Button_2 As UserLib.ButtonEx
    Friend WithEvents Button_3 As UserLib.ButtonEx
End Class
