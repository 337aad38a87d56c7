Partial Class Form_F2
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

    'Windows フォーム デザイナのために必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナのために必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_F2))
        Me.Lbl_Before = New UserLib.LabelSL()
        Me.Lbl_After = New UserLib.LabelSL()
        Me.Txt_BeforeName = New UserLib.TextBoxEx()
        Me.Txt_AfterName = New UserLib.TextBoxEx()
        Me.Chk_Ext = New UserLib.CheckBoxSL()
        Me.Btn_ReSize = New UserLib.ButtonEx()
        Me.Btn_Clip = New UserLib.ButtonEx()
        Me.Btn_Ok = New UserLib.ButtonEx()
        Me.Btn_Cancel = New UserLib.ButtonEx()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ClipboardCheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.AreaCheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Lbl_Before
        '
        Me.Lbl_Before.Location = New System.Drawing.Point(6, 7)
        Me.Lbl_Before.Name = "Lbl_Before"
        Me.Lbl_Before.Size = New System.Drawing.Size(48, 15)
        Me.Lbl_Before.TabIndex = 0
        Me.Lbl_Before.TextValue = "変更前"
        Me.ToolTip.SetToolTip(Me.Lbl_Before, "マウスのセンターボタンをクリックすると、変更前の内容を変更後の内容に復元できます。")
        '
        'Lbl_After
        '
        Me.Lbl_After.Location = New System.Drawing.Point(6, 29)
        Me.Lbl_After.Name = "Lbl_After"
        Me.Lbl_After.Size = New System.Drawing.Size(48, 15)
        Me.Lbl_After.TabIndex = 2
        Me.Lbl_After.TextValue = "変更後"
        Me.ToolTip.SetToolTip(Me.Lbl_After, "マウスのセンターボタンをクリックすると、変更後の内容を全て選択します。")
        '
        'Txt_BeforeName
        '
        Me.Txt_BeforeName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_BeforeName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_BeforeName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_BeforeName.Location = New System.Drawing.Point(58, 7)
        Me.Txt_BeforeName.Name = "Txt_BeforeName"
        Me.Txt_BeforeName.Read_Only = True
        Me.Txt_BeforeName.Size = New System.Drawing.Size(328, 20)
        Me.Txt_BeforeName.TabIndex = 1
        Me.Txt_BeforeName.TabStop = False
        Me.Txt_BeforeName.TextValue = Nothing
        '
        'Txt_AfterName
        '
        Me.Txt_AfterName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_AfterName.Location = New System.Drawing.Point(58, 31)
        Me.Txt_AfterName.MaxLength = 260
        Me.Txt_AfterName.Name = "Txt_AfterName"
        Me.Txt_AfterName.Size = New System.Drawing.Size(328, 20)
        Me.Txt_AfterName.TabIndex = 3
        Me.Txt_AfterName.TextValue = Nothing
        '
        'Chk_Ext
        '
        Me.Chk_Ext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Chk_Ext.AutoScale = False
        Me.Chk_Ext.MinimumHeight = 20
        Me.Chk_Ext.HoverEffect = True
        Me.Chk_Ext.Location = New System.Drawing.Point(58, 62)
        Me.Chk_Ext.Name = "Chk_Ext"
        Me.Chk_Ext.ShowFocusRect = True
        Me.Chk_Ext.Size = New System.Drawing.Size(65, 20)
        Me.Chk_Ext.TabIndex = 5
        Me.Chk_Ext.TextValue = "拡張子"
        Me.ToolTip.SetToolTip(Me.Chk_Ext, "ここのチェックを入れると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "拡張子の変更（削除）が可能になります。")
        Me.Chk_Ext.UnCheckedColor = System.Drawing.SystemColors.ControlDark
        '
        'Btn_ReSize
        '
        Me.Btn_ReSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_ReSize.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_ReSize.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_ReSize.Image = CType(resources.GetObject("Btn_ReSize.Image"), System.Drawing.Image)
        Me.Btn_ReSize.Location = New System.Drawing.Point(16, 60)
        Me.Btn_ReSize.Name = "Btn_ReSize"
        Me.Btn_ReSize.Size = New System.Drawing.Size(24, 24)
        Me.Btn_ReSize.TabIndex = 4
        Me.Btn_ReSize.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_ReSize, "テキストボックスの幅を自動調節します。")
        Me.Btn_ReSize.Visible = False
        '
        'Btn_Clip
        '
        Me.Btn_Clip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Clip.Enabled = False
        Me.Btn_Clip.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_Clip.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Clip.Image = CType(resources.GetObject("Btn_Clip.Image"), System.Drawing.Image)
        Me.Btn_Clip.Location = New System.Drawing.Point(204, 60)
        Me.Btn_Clip.Name = "Btn_Clip"
        Me.Btn_Clip.Size = New System.Drawing.Size(24, 24)
        Me.Btn_Clip.TabIndex = 6
        Me.Btn_Clip.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Clip, "クリップボードの内容を、変更後の内容に上書きします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "クリップボードの内容を、変更後の内容に上書きした後、変" & _
        "更を実行します。")
        '
        'Btn_Ok
        '
        Me.Btn_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_Ok.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Ok.Location = New System.Drawing.Point(236, 59)
        Me.Btn_Ok.Name = "Btn_Ok"
        Me.Btn_Ok.Size = New System.Drawing.Size(72, 26)
        Me.Btn_Ok.TabIndex = 7
        Me.Btn_Ok.Text = "変更"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Cancel.Location = New System.Drawing.Point(314, 59)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(72, 26)
        Me.Btn_Cancel.TabIndex = 8
        Me.Btn_Cancel.Text = "キャンセル"
        '
        'Form_F2
        '
        Me.AcceptButton = Me.Btn_Ok
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(392, 91)
        Me.Controls.Add(Me.Lbl_Before)
        Me.Controls.Add(Me.Lbl_After)
        Me.Controls.Add(Me.Txt_BeforeName)
        Me.Controls.Add(Me.Txt_AfterName)
        Me.Controls.Add(Me.Chk_Ext)
        Me.Controls.Add(Me.Btn_ReSize)
        Me.Controls.Add(Me.Btn_Clip)
        Me.Controls.Add(Me.Btn_Ok)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_F2"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ファイル名の変更"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_Before As UserLib.LabelSL
    Friend WithEvents Lbl_After As UserLib.LabelSL
    Friend WithEvents Txt_BeforeName As UserLib.TextBoxEx
    Friend WithEvents Txt_AfterName As UserLib.TextBoxEx
    Friend WithEvents Chk_Ext As UserLib.CheckBoxSL
    Friend WithEvents Btn_ReSize As UserLib.ButtonEx
    Friend WithEvents Btn_Clip As UserLib.ButtonEx
    Friend WithEvents Btn_Ok As UserLib.ButtonEx
    Friend WithEvents Btn_Cancel As UserLib.ButtonEx
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ClipboardCheckTimer As System.Windows.Forms.Timer
    Friend WithEvents AreaCheckTimer As System.Windows.Forms.Timer

End Class
