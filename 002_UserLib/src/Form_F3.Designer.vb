<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_F3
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
    Me.Label1 = New UserLib.LabelSL
    Me.Label2 = New UserLib.LabelSL
    Me.Lbl_FileName = New UserLib.LabelSL
    Me.Chk_R = New UserLib.CheckBoxSL
    Me.Chk_H = New UserLib.CheckBoxSL
    Me.Chk_S = New UserLib.CheckBoxSL
    Me.Btn_Ok = New UserLib.ButtonEx
    Me.Btn_Cancel = New UserLib.ButtonEx
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = False
    Me.Label1.AutoTrim = True
    Me.Label1.Location = New System.Drawing.Point(2, 7)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(48, 26)
    Me.Label1.TabIndex = 0
    Me.Label1.TextAlign = UserLib.LabelSL.Alignment.Right
    Me.Label1.TextValue = "ファイル"
    '
    'Label2
    '
    Me.Label2.AutoSize = False
    Me.Label2.AutoTrim = True
    Me.Label2.Location = New System.Drawing.Point(2, 42)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(48, 20)
    Me.Label2.TabIndex = 2
    Me.Label2.TextAlign = UserLib.LabelSL.Alignment.Right
    Me.Label2.TextValue = "属性"
    '
    'Lbl_FileName
    '
    Me.Lbl_FileName.AllowClipboard = True
    Me.Lbl_FileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Lbl_FileName.AutoEllipsis = True
    Me.Lbl_FileName.AutoSize = False
    Me.Lbl_FileName.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.Lbl_FileName.Location = New System.Drawing.Point(56, 7)
    Me.Lbl_FileName.Name = "Lbl_FileName"
    Me.Lbl_FileName.Size = New System.Drawing.Size(250, 26)
    Me.Lbl_FileName.TabIndex = 1
    '
    'Chk_R
    '
    Me.Chk_R.AutoScale = False
    Me.Chk_R.MinimumHeight = 20
    Me.Chk_R.HoverEffect = True
    Me.Chk_R.Location = New System.Drawing.Point(56, 42)
    Me.Chk_R.Name = "Chk_R"
    Me.Chk_R.ShowFocusRect = True
    Me.Chk_R.Size = New System.Drawing.Size(84, 20)
    Me.Chk_R.TabIndex = 3
    Me.Chk_R.TextValue = "Read Only"
    Me.Chk_R.UnCheckedColor = System.Drawing.SystemColors.ControlDarkDark
    '
    'Chk_H
    '
    Me.Chk_H.AutoScale = False
    Me.Chk_H.MinimumHeight = 20
    Me.Chk_H.HoverEffect = True
    Me.Chk_H.Location = New System.Drawing.Point(56, 63)
    Me.Chk_H.Name = "Chk_H"
    Me.Chk_H.ShowFocusRect = True
    Me.Chk_H.Size = New System.Drawing.Size(63, 20)
    Me.Chk_H.TabIndex = 4
    Me.Chk_H.TextValue = "Hidden"
    Me.Chk_H.UnCheckedColor = System.Drawing.SystemColors.ControlDarkDark
    '
    'Chk_S
    '
    Me.Chk_S.AutoScale = False
    Me.Chk_S.MinimumHeight = 20
    Me.Chk_S.HoverEffect = True
    Me.Chk_S.Location = New System.Drawing.Point(56, 84)
    Me.Chk_S.Name = "Chk_S"
    Me.Chk_S.ShowFocusRect = True
    Me.Chk_S.Size = New System.Drawing.Size(67, 20)
    Me.Chk_S.TabIndex = 5
    Me.Chk_S.TextValue = "System"
    Me.Chk_S.UnCheckedColor = System.Drawing.SystemColors.ControlDarkDark
    '
    'Btn_Ok
    '
    Me.Btn_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Btn_Ok.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Btn_Ok.Location = New System.Drawing.Point(156, 81)
    Me.Btn_Ok.Name = "Btn_Ok"
    Me.Btn_Ok.Size = New System.Drawing.Size(72, 26)
    Me.Btn_Ok.TabIndex = 6
    Me.Btn_Ok.Text = "変更"
    '
    'Btn_Cancel
    '
    Me.Btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Btn_Cancel.Location = New System.Drawing.Point(234, 81)
    Me.Btn_Cancel.Name = "Btn_Cancel"
    Me.Btn_Cancel.Size = New System.Drawing.Size(72, 26)
    Me.Btn_Cancel.TabIndex = 7
    Me.Btn_Cancel.Text = "キャンセル"
    '
    'Form_F3
    '
    Me.AcceptButton = Me.Btn_Ok
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.Btn_Cancel
    Me.ClientSize = New System.Drawing.Size(312, 113)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Lbl_FileName)
    Me.Controls.Add(Me.Chk_R)
    Me.Controls.Add(Me.Chk_H)
    Me.Controls.Add(Me.Chk_S)
    Me.Controls.Add(Me.Btn_Ok)
    Me.Controls.Add(Me.Btn_Cancel)
    Me.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Form_F3"
    Me.Opacity = 0
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "属性の変更"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As UserLib.LabelSL
  Friend WithEvents Label2 As UserLib.LabelSL
  Friend WithEvents Lbl_FileName As UserLib.LabelSL
  Friend WithEvents Chk_R As UserLib.CheckBoxSL
  Friend WithEvents Chk_H As UserLib.CheckBoxSL
  Friend WithEvents Chk_S As UserLib.CheckBoxSL
  Friend WithEvents Btn_Ok As UserLib.ButtonEx
  Friend WithEvents Btn_Cancel As UserLib.ButtonEx
End Class
