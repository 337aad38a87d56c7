Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'それを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
        Me.ContextMenu_Setting = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripMenu_BaseSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_DialogBox = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_ToolTip = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_MsgSound = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_LogWrite = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_IniSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_S_B1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_FontSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_Cmb_FontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.StripMenu_ExtSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_GridLines = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_CtrlUpDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_S_E1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_Emphasis = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_E0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_E1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_E2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_E3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_S1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_IniOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_UndoOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_LogOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_ListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripMenu_SelectConversion = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_L1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_CreationTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_DateModified = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_L2 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_L3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_SelectAllItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_ToggleSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_L4 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_DeleteItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_AttributeChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_L5 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_VerInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Picker = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripMenu_P1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_P2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_P3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Random = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripMenu_R0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_R0_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_R0_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_R1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_R1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_R2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_R3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_R4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_R5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Notify = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripMenu_Setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_TaskBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_N1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_N2 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_Quit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Lbl_DPlus = New UserLib.LabelSL()
        Me.Lbl_TPlus = New UserLib.LabelSL()
        Me.Txt_Date_Ajst = New UserLib.NumericTextBox()
        Me.Txt_Time_Ajst = New UserLib.NumericTextBox()
        Me.Lbl_DAdjustMode = New UserLib.LabelSL()
        Me.Lbl_TAdjustMode = New UserLib.LabelSL()
        Me.Chk_Rand = New UserLib.CheckBoxSL()
        Me.Btn_Erase = New System.Windows.Forms.Button()
        Me.Btn_Undo = New System.Windows.Forms.Button()
        Me.Lbl_Mode_Lamp_1 = New System.Windows.Forms.Label()
        Me.Lbl_Mode_Lamp_2 = New System.Windows.Forms.Label()
        Me.Lbl_CheckLamp = New System.Windows.Forms.Label()
        Me.Btn_Col0Reset = New UserLib.ButtonEx()
        Me.Btn_Col2Reset = New UserLib.ButtonEx()
        Me.Btn_Make = New UserLib.ButtonEx()
        Me.Btn_Repl = New UserLib.ButtonEx()
        Me.Btn_Next = New System.Windows.Forms.Button()
        Me.Btn_Prev = New System.Windows.Forms.Button()
        Me.Btn_UTC0 = New System.Windows.Forms.Button()
        Me.Btn_Exec = New UserLib.ButtonEx()
        Me.Btn_DtClr = New UserLib.ButtonEx()
        Me.Btn_TmClr = New UserLib.ButtonEx()
        Me.DelaySettingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Notify_Icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Btn_Dummy = New System.Windows.Forms.Button()
        Me.Lbl_Attr_R = New UserLib.LabelSL()
        Me.Lbl_Attr_H = New UserLib.LabelSL()
        Me.Lbl_Attr_S = New UserLib.LabelSL()
        Me.Lbl_Items = New UserLib.LabelSL()
        Me.ListView = New UserLib.ListViewEx()
        Me.Column_0 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProgressBar = New UserLib.FlatProgressBar()
        Me.GroupBox1 = New UserLib.GroupBoxEx()
        Me.Lbl_Blank1 = New System.Windows.Forms.Label()
        Me.Lbl_Blank2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New UserLib.GroupBoxEx()
        Me.Chk_Make = New UserLib.CheckBoxSL()
        Me.Chk_Repl = New UserLib.CheckBoxSL()
        Me.GroupBox3 = New UserLib.GroupBoxEx()
        Me.Chk_Date = New UserLib.CheckBoxSL()
        Me.Chk_Time = New UserLib.CheckBoxSL()
        Me.Pck_Date = New UserLib.DateTimePickerEx()
        Me.Pck_Time = New UserLib.DateTimePickerEx()
        Me.Btn_UTC9 = New System.Windows.Forms.Button()
        Me.Cmb_DateTimeLog = New UserLib.ComboBoxEx()
        Me.Btn_LogApply = New UserLib.ButtonEx()
        Me.Btn_Open = New UserLib.ButtonEx()
        Me.Btn_ChckMode = New UserLib.ButtonEx()
        Me.Btn_TreeMode = New UserLib.ButtonEx()
        Me.Btn_FileMode = New UserLib.ButtonEx()
        Me.ContextMenu_Setting.SuspendLayout()
        Me.ContextMenu_ListView.SuspendLayout()
        Me.ContextMenu_Picker.SuspendLayout()
        Me.ContextMenu_Random.SuspendLayout()
        Me.ContextMenu_Notify.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenu_Setting
        '
        Me.ContextMenu_Setting.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_BaseSetting, Me.StripMenu_ExtSetting, Me.StripSeparator_S1, Me.StripMenu_IniOpen, Me.StripMenu_UndoOpen, Me.StripMenu_LogOpen})
        Me.ContextMenu_Setting.Name = "ContextMenu_Setting"
        Me.ContextMenu_Setting.Size = New System.Drawing.Size(214, 120)
        '
        'StripMenu_BaseSetting
        '
        Me.StripMenu_BaseSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_DialogBox, Me.StripMenu_ToolTip, Me.StripMenu_MsgSound, Me.StripMenu_LogWrite, Me.StripMenu_IniSave, Me.StripSeparator_S_B1, Me.StripMenu_FontSize})
        Me.StripMenu_BaseSetting.Name = "StripMenu_BaseSetting"
        Me.StripMenu_BaseSetting.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_BaseSetting.Text = "基本設定"
        '
        'StripMenu_DialogBox
        '
        Me.StripMenu_DialogBox.CheckOnClick = True
        Me.StripMenu_DialogBox.Name = "StripMenu_DialogBox"
        Me.StripMenu_DialogBox.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_DialogBox.Text = "OS既定のダイアログボックス"
        '
        'StripMenu_ToolTip
        '
        Me.StripMenu_ToolTip.Name = "StripMenu_ToolTip"
        Me.StripMenu_ToolTip.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_ToolTip.Text = "ツールチップ表示"
        '
        'StripMenu_MsgSound
        '
        Me.StripMenu_MsgSound.CheckOnClick = True
        Me.StripMenu_MsgSound.Name = "StripMenu_MsgSound"
        Me.StripMenu_MsgSound.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_MsgSound.Text = "メッセージサウンド"
        '
        'StripMenu_LogWrite
        '
        Me.StripMenu_LogWrite.CheckOnClick = True
        Me.StripMenu_LogWrite.Name = "StripMenu_LogWrite"
        Me.StripMenu_LogWrite.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_LogWrite.Text = "ログ書き込み"
        '
        'StripMenu_IniSave
        '
        Me.StripMenu_IniSave.CheckOnClick = True
        Me.StripMenu_IniSave.Name = "StripMenu_IniSave"
        Me.StripMenu_IniSave.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_IniSave.Text = "設定ファイル書き込み"
        '
        'StripSeparator_S_B1
        '
        Me.StripSeparator_S_B1.Name = "StripSeparator_S_B1"
        Me.StripSeparator_S_B1.Size = New System.Drawing.Size(210, 6)
        '
        'StripMenu_FontSize
        '
        Me.StripMenu_FontSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_Cmb_FontSize})
        Me.StripMenu_FontSize.Name = "StripMenu_FontSize"
        Me.StripMenu_FontSize.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_FontSize.Text = "フォントサイズ"
        '
        'StripMenu_Cmb_FontSize
        '
        Me.StripMenu_Cmb_FontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StripMenu_Cmb_FontSize.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripMenu_Cmb_FontSize.Name = "StripMenu_Cmb_FontSize"
        Me.StripMenu_Cmb_FontSize.Size = New System.Drawing.Size(90, 22)
        '
        'StripMenu_ExtSetting
        '
        Me.StripMenu_ExtSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_GridLines, Me.StripMenu_CtrlUpDown, Me.StripSeparator_S_E1, Me.StripMenu_Emphasis})
        Me.StripMenu_ExtSetting.Name = "StripMenu_ExtSetting"
        Me.StripMenu_ExtSetting.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_ExtSetting.Text = "拡張設定"
        '
        'StripMenu_GridLines
        '
        Me.StripMenu_GridLines.CheckOnClick = True
        Me.StripMenu_GridLines.Name = "StripMenu_GridLines"
        Me.StripMenu_GridLines.Size = New System.Drawing.Size(160, 22)
        Me.StripMenu_GridLines.Text = "グリッド線"
        '
        'StripMenu_CtrlUpDown
        '
        Me.StripMenu_CtrlUpDown.CheckOnClick = True
        Me.StripMenu_CtrlUpDown.Name = "StripMenu_CtrlUpDown"
        Me.StripMenu_CtrlUpDown.Size = New System.Drawing.Size(160, 22)
        Me.StripMenu_CtrlUpDown.Text = "[Ctrl] + [↑,↓]"
        '
        'StripSeparator_S_E1
        '
        Me.StripSeparator_S_E1.Name = "StripSeparator_S_E1"
        Me.StripSeparator_S_E1.Size = New System.Drawing.Size(157, 6)
        '
        'StripMenu_Emphasis
        '
        Me.StripMenu_Emphasis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_E0, Me.StripMenu_E1, Me.StripMenu_E2, Me.StripMenu_E3})
        Me.StripMenu_Emphasis.Name = "StripMenu_Emphasis"
        Me.StripMenu_Emphasis.Size = New System.Drawing.Size(160, 22)
        Me.StripMenu_Emphasis.Text = "強調表示"
        '
        'StripMenu_E0
        '
        Me.StripMenu_E0.Checked = True
        Me.StripMenu_E0.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.StripMenu_E0.Name = "StripMenu_E0"
        Me.StripMenu_E0.Size = New System.Drawing.Size(98, 22)
        Me.StripMenu_E0.Text = "なし"
        '
        'StripMenu_E1
        '
        Me.StripMenu_E1.Name = "StripMenu_E1"
        Me.StripMenu_E1.Size = New System.Drawing.Size(98, 22)
        Me.StripMenu_E1.Text = "淡い"
        '
        'StripMenu_E2
        '
        Me.StripMenu_E2.Name = "StripMenu_E2"
        Me.StripMenu_E2.Size = New System.Drawing.Size(98, 22)
        Me.StripMenu_E2.Text = "  ↕"
        '
        'StripMenu_E3
        '
        Me.StripMenu_E3.Name = "StripMenu_E3"
        Me.StripMenu_E3.Size = New System.Drawing.Size(98, 22)
        Me.StripMenu_E3.Text = "濃い"
        '
        'StripSeparator_S1
        '
        Me.StripSeparator_S1.Name = "StripSeparator_S1"
        Me.StripSeparator_S1.Size = New System.Drawing.Size(210, 6)
        '
        'StripMenu_IniOpen
        '
        Me.StripMenu_IniOpen.Name = "StripMenu_IniOpen"
        Me.StripMenu_IniOpen.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_IniOpen.Text = "設定ファイルをメモ帳で開く"
        '
        'StripMenu_UndoOpen
        '
        Me.StripMenu_UndoOpen.Name = "StripMenu_UndoOpen"
        Me.StripMenu_UndoOpen.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_UndoOpen.Text = "Undoファイルをメモ帳で開く"
        '
        'StripMenu_LogOpen
        '
        Me.StripMenu_LogOpen.Name = "StripMenu_LogOpen"
        Me.StripMenu_LogOpen.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_LogOpen.Text = "ログファイルをメモ帳で開く"
        '
        'ContextMenu_ListView
        '
        Me.ContextMenu_ListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_SelectConversion, Me.StripSeparator_L1, Me.StripMenu_CreationTime, Me.StripMenu_DateModified, Me.StripSeparator_L2, Me.StripMenu_Open, Me.StripSeparator_L3, Me.StripMenu_SelectAllItem, Me.StripMenu_ToggleSelection, Me.StripSeparator_L4, Me.StripMenu_DeleteItem, Me.StripMenu_AttributeChange, Me.StripSeparator_L5, Me.StripMenu_VerInfo})
        Me.ContextMenu_ListView.Name = "ContextMenu_ListView"
        Me.ContextMenu_ListView.Size = New System.Drawing.Size(260, 232)
        '
        'StripMenu_SelectConversion
        '
        Me.StripMenu_SelectConversion.Image = Global.UserLib.My.Resources.Resources.Conversion_16x16_Blue
        Me.StripMenu_SelectConversion.Name = "StripMenu_SelectConversion"
        Me.StripMenu_SelectConversion.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_SelectConversion.Text = "変換"
        '
        'StripSeparator_L1
        '
        Me.StripSeparator_L1.Name = "StripSeparator_L1"
        Me.StripSeparator_L1.Size = New System.Drawing.Size(256, 6)
        '
        'StripMenu_CreationTime
        '
        Me.StripMenu_CreationTime.Name = "StripMenu_CreationTime"
        Me.StripMenu_CreationTime.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_CreationTime.Text = "「作成日時」を変更日時に設定する"
        '
        'StripMenu_DateModified
        '
        Me.StripMenu_DateModified.Name = "StripMenu_DateModified"
        Me.StripMenu_DateModified.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_DateModified.Text = "「更新日時」を変更日時に設定する"
        '
        'StripSeparator_L2
        '
        Me.StripSeparator_L2.Name = "StripSeparator_L2"
        Me.StripSeparator_L2.Size = New System.Drawing.Size(256, 6)
        '
        'StripMenu_Open
        '
        Me.StripMenu_Open.Image = Global.UserLib.My.Resources.Resources.Folder_Open_16x16
        Me.StripMenu_Open.Name = "StripMenu_Open"
        Me.StripMenu_Open.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_Open.Text = "開く"
        '
        'StripSeparator_L3
        '
        Me.StripSeparator_L3.Name = "StripSeparator_L3"
        Me.StripSeparator_L3.Size = New System.Drawing.Size(256, 6)
        '
        'StripMenu_SelectAllItem
        '
        Me.StripMenu_SelectAllItem.Name = "StripMenu_SelectAllItem"
        Me.StripMenu_SelectAllItem.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_SelectAllItem.Text = "すべて選択"
        '
        'StripMenu_ToggleSelection
        '
        Me.StripMenu_ToggleSelection.Name = "StripMenu_ToggleSelection"
        Me.StripMenu_ToggleSelection.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_ToggleSelection.Text = "選択の切り替え"
        '
        'StripSeparator_L4
        '
        Me.StripSeparator_L4.Name = "StripSeparator_L4"
        Me.StripSeparator_L4.Size = New System.Drawing.Size(256, 6)
        '
        'StripMenu_DeleteItem
        '
        Me.StripMenu_DeleteItem.Image = Global.UserLib.My.Resources.Resources.Delete_16x16
        Me.StripMenu_DeleteItem.Name = "StripMenu_DeleteItem"
        Me.StripMenu_DeleteItem.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_DeleteItem.Text = "削除"
        '
        'StripMenu_AttributeChange
        '
        Me.StripMenu_AttributeChange.Image = Global.UserLib.My.Resources.Resources.Conversion_16x16_Red
        Me.StripMenu_AttributeChange.Name = "StripMenu_AttributeChange"
        Me.StripMenu_AttributeChange.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_AttributeChange.Text = "属性の変更"
        '
        'StripSeparator_L5
        '
        Me.StripSeparator_L5.Name = "StripSeparator_L5"
        Me.StripSeparator_L5.Size = New System.Drawing.Size(256, 6)
        '
        'StripMenu_VerInfo
        '
        Me.StripMenu_VerInfo.Image = Global.UserLib.My.Resources.Resources.Info_16x16
        Me.StripMenu_VerInfo.Name = "StripMenu_VerInfo"
        Me.StripMenu_VerInfo.Size = New System.Drawing.Size(259, 22)
        Me.StripMenu_VerInfo.Text = "バージョン情報"
        '
        'ContextMenu_Picker
        '
        Me.ContextMenu_Picker.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_P1, Me.StripMenu_P2, Me.StripMenu_P3})
        Me.ContextMenu_Picker.Name = "ContextMenu_Picker"
        Me.ContextMenu_Picker.Size = New System.Drawing.Size(251, 70)
        '
        'StripMenu_P1
        '
        Me.StripMenu_P1.Image = Global.UserLib.My.Resources.Resources.Clip_16x16
        Me.StripMenu_P1.Name = "StripMenu_P1"
        Me.StripMenu_P1.Size = New System.Drawing.Size(250, 22)
        Me.StripMenu_P1.Text = "標準書式で貼り付け"
        '
        'StripMenu_P2
        '
        Me.StripMenu_P2.Name = "StripMenu_P2"
        Me.StripMenu_P2.Size = New System.Drawing.Size(250, 22)
        Me.StripMenu_P2.Text = "簡易書式で貼り付け"
        '
        'StripMenu_P3
        '
        Me.StripMenu_P3.Name = "StripMenu_P3"
        Me.StripMenu_P3.Size = New System.Drawing.Size(250, 22)
        Me.StripMenu_P3.Text = "カルチャ指定 (en-US) で貼り付け"
        '
        'ContextMenu_Random
        '
        Me.ContextMenu_Random.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_R0, Me.StripSeparator_R1, Me.StripMenu_R1, Me.StripMenu_R2, Me.StripMenu_R3, Me.StripMenu_R4, Me.StripMenu_R5})
        Me.ContextMenu_Random.Name = "ContextMenu_Random"
        Me.ContextMenu_Random.Size = New System.Drawing.Size(114, 142)
        '
        'StripMenu_R0
        '
        Me.StripMenu_R0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_R0_0, Me.StripMenu_R0_1})
        Me.StripMenu_R0.Name = "StripMenu_R0"
        Me.StripMenu_R0.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R0.Text = "下限値"
        '
        'StripMenu_R0_0
        '
        Me.StripMenu_R0_0.Name = "StripMenu_R0_0"
        Me.StripMenu_R0_0.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R0_0.Text = "0"
        '
        'StripMenu_R0_1
        '
        Me.StripMenu_R0_1.Checked = True
        Me.StripMenu_R0_1.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.StripMenu_R0_1.Name = "StripMenu_R0_1"
        Me.StripMenu_R0_1.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R0_1.Text = "設定値"
        '
        'StripSeparator_R1
        '
        Me.StripSeparator_R1.Name = "StripSeparator_R1"
        Me.StripSeparator_R1.Size = New System.Drawing.Size(110, 6)
        '
        'StripMenu_R1
        '
        Me.StripMenu_R1.Name = "StripMenu_R1"
        Me.StripMenu_R1.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R1.Text = "100 ％"
        '
        'StripMenu_R2
        '
        Me.StripMenu_R2.Name = "StripMenu_R2"
        Me.StripMenu_R2.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R2.Text = "125 ％"
        '
        'StripMenu_R3
        '
        Me.StripMenu_R3.Checked = True
        Me.StripMenu_R3.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.StripMenu_R3.Name = "StripMenu_R3"
        Me.StripMenu_R3.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R3.Text = "150 ％"
        '
        'StripMenu_R4
        '
        Me.StripMenu_R4.Name = "StripMenu_R4"
        Me.StripMenu_R4.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R4.Text = "175 ％"
        '
        'StripMenu_R5
        '
        Me.StripMenu_R5.Name = "StripMenu_R5"
        Me.StripMenu_R5.Size = New System.Drawing.Size(113, 22)
        Me.StripMenu_R5.Text = "200 ％"
        '
        'ContextMenu_Notify
        '
        Me.ContextMenu_Notify.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_Setting, Me.StripMenu_TaskBar, Me.StripSeparator_N1, Me.StripMenu_About, Me.StripSeparator_N2, Me.StripMenu_Quit})
        Me.ContextMenu_Notify.Name = "ContextMenu_Notify"
        Me.ContextMenu_Notify.ShowCheckMargin = True
        Me.ContextMenu_Notify.ShowImageMargin = False
        Me.ContextMenu_Notify.Size = New System.Drawing.Size(159, 126)
        '
        'StripMenu_Setting
        '
        Me.StripMenu_Setting.Name = "StripMenu_Setting"
        Me.StripMenu_Setting.Size = New System.Drawing.Size(158, 22)
        Me.StripMenu_Setting.Text = "  設定  [F1]"
        '
        'StripMenu_TaskBar
        '
        Me.StripMenu_TaskBar.Checked = True
        Me.StripMenu_TaskBar.CheckOnClick = True
        Me.StripMenu_TaskBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StripMenu_TaskBar.Name = "StripMenu_TaskBar"
        Me.StripMenu_TaskBar.Size = New System.Drawing.Size(158, 22)
        Me.StripMenu_TaskBar.Text = "  タスクバー表示"
        '
        'StripSeparator_N1
        '
        Me.StripSeparator_N1.Name = "StripSeparator_N1"
        Me.StripSeparator_N1.Size = New System.Drawing.Size(155, 6)
        '
        'StripMenu_About
        '
        Me.StripMenu_About.Name = "StripMenu_About"
        Me.StripMenu_About.Size = New System.Drawing.Size(158, 22)
        Me.StripMenu_About.Text = "  バージョン情報"
        '
        'StripSeparator_N2
        '
        Me.StripSeparator_N2.Name = "StripSeparator_N2"
        Me.StripSeparator_N2.Size = New System.Drawing.Size(155, 6)
        '
        'StripMenu_Quit
        '
        Me.StripMenu_Quit.Name = "StripMenu_Quit"
        Me.StripMenu_Quit.Size = New System.Drawing.Size(158, 22)
        Me.StripMenu_Quit.Text = "  終了"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Folder_Open_16x16.png")
        Me.ImageList1.Images.SetKeyName(1, "File_16x16.png")
        Me.ImageList1.Images.SetKeyName(2, "Folder_Close_16x16.png")
        Me.ImageList1.Images.SetKeyName(3, "Star_16x16.png")
        Me.ImageList1.Images.SetKeyName(4, "List_16x16.png")
        Me.ImageList1.Images.SetKeyName(5, "Directory_16x16.png")
        Me.ImageList1.Images.SetKeyName(6, "Tree_16x16.png")
        Me.ImageList1.Images.SetKeyName(7, "Arrow_Left_16x16.png")
        Me.ImageList1.Images.SetKeyName(8, "Arrow_Right_16x16.png")
        Me.ImageList1.Images.SetKeyName(9, "Delete_16x16.png")
        Me.ImageList1.Images.SetKeyName(10, "Check_16x16.png")
        Me.ImageList1.Images.SetKeyName(11, "Undo_16x16.png")
        Me.ImageList1.Images.SetKeyName(12, "Erase_All_16x16.png")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "File_14x15.png")
        Me.ImageList2.Images.SetKeyName(1, "Folder_14x15.png")
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "Null_8x9.png")
        Me.ImageList3.Images.SetKeyName(1, "Arrow_8x9_Blue.png")
        '
        'ToolTip
        '
        Me.ToolTip.Active = False
        '
        'Lbl_DPlus
        '
        Me.Lbl_DPlus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_DPlus.FixHeight = 22
        Me.Lbl_DPlus.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_DPlus.HoverEffect = True
        Me.Lbl_DPlus.Location = New System.Drawing.Point(221, 13)
        Me.Lbl_DPlus.Name = "Lbl_DPlus"
        Me.Lbl_DPlus.Size = New System.Drawing.Size(11, 22)
        Me.Lbl_DPlus.TabIndex = 5
        Me.Lbl_DPlus.TextValue = "+"
        Me.ToolTip.SetToolTip(Me.Lbl_DPlus, "日付調整の設定を読み込みます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "日付調整の設定を変更しま" & _
                "す。")
        '
        'Lbl_TPlus
        '
        Me.Lbl_TPlus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_TPlus.FixHeight = 22
        Me.Lbl_TPlus.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_TPlus.HoverEffect = True
        Me.Lbl_TPlus.Location = New System.Drawing.Point(221, 37)
        Me.Lbl_TPlus.Name = "Lbl_TPlus"
        Me.Lbl_TPlus.Size = New System.Drawing.Size(11, 22)
        Me.Lbl_TPlus.TabIndex = 13
        Me.Lbl_TPlus.TextValue = "+"
        Me.ToolTip.SetToolTip(Me.Lbl_TPlus, "時刻調整の設定を読み込みます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "時刻調整の設定を変更します" & _
                "。")
        '
        'Txt_Date_Ajst
        '
        Me.Txt_Date_Ajst.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Date_Ajst.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Date_Ajst.Location = New System.Drawing.Point(232, 14)
        Me.Txt_Date_Ajst.Name = "Txt_Date_Ajst"
        Me.Txt_Date_Ajst.Size = New System.Drawing.Size(30, 21)
        Me.Txt_Date_Ajst.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.Txt_Date_Ajst, "設定した日数が加算されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "日付調整値をクリアします。")
        '
        'Txt_Time_Ajst
        '
        Me.Txt_Time_Ajst.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Time_Ajst.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Time_Ajst.Location = New System.Drawing.Point(232, 38)
        Me.Txt_Time_Ajst.Name = "Txt_Time_Ajst"
        Me.Txt_Time_Ajst.Size = New System.Drawing.Size(30, 21)
        Me.Txt_Time_Ajst.TabIndex = 14
        Me.ToolTip.SetToolTip(Me.Txt_Time_Ajst, "設定した時間が加算されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "時刻調整値をクリアします。")
        '
        'Lbl_DAdjustMode
        '
        Me.Lbl_DAdjustMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_DAdjustMode.FixHeight = 21
        Me.Lbl_DAdjustMode.HoverEffect = True
        Me.Lbl_DAdjustMode.Location = New System.Drawing.Point(264, 14)
        Me.Lbl_DAdjustMode.Name = "Lbl_DAdjustMode"
        Me.Lbl_DAdjustMode.Size = New System.Drawing.Size(17, 21)
        Me.Lbl_DAdjustMode.TabIndex = 7
        Me.Lbl_DAdjustMode.TextValue = "日"
        Me.ToolTip.SetToolTip(Me.Lbl_DAdjustMode, "日付の単位を切り替えます。")
        '
        'Lbl_TAdjustMode
        '
        Me.Lbl_TAdjustMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_TAdjustMode.FixHeight = 21
        Me.Lbl_TAdjustMode.HoverEffect = True
        Me.Lbl_TAdjustMode.Location = New System.Drawing.Point(264, 38)
        Me.Lbl_TAdjustMode.Name = "Lbl_TAdjustMode"
        Me.Lbl_TAdjustMode.Size = New System.Drawing.Size(17, 21)
        Me.Lbl_TAdjustMode.TabIndex = 15
        Me.Lbl_TAdjustMode.TextValue = "秒"
        Me.ToolTip.SetToolTip(Me.Lbl_TAdjustMode, "時間の単位を切り替えます。")
        '
        'Chk_Rand
        '
        Me.Chk_Rand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chk_Rand.AutoScale = False
        Me.Chk_Rand.ContextMenuStrip = Me.ContextMenu_Random
        Me.Chk_Rand.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chk_Rand.Location = New System.Drawing.Point(284, 38)
        Me.Chk_Rand.MinimumHeight = 21
        Me.Chk_Rand.Name = "Chk_Rand"
        Me.Chk_Rand.Size = New System.Drawing.Size(11, 21)
        Me.Chk_Rand.TabIndex = 16
        Me.ToolTip.SetToolTip(Me.Chk_Rand, "調整値をランダムにします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右クリックで変動量を設定できます。")
        '
        'Btn_Erase
        '
        Me.Btn_Erase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Erase.Enabled = False
        Me.Btn_Erase.FlatAppearance.BorderSize = 0
        Me.Btn_Erase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Erase.ImageIndex = 12
        Me.Btn_Erase.ImageList = Me.ImageList1
        Me.Btn_Erase.Location = New System.Drawing.Point(431, 3)
        Me.Btn_Erase.Name = "Btn_Erase"
        Me.Btn_Erase.Padding = New System.Windows.Forms.Padding(0, 0, 2, 1)
        Me.Btn_Erase.Size = New System.Drawing.Size(22, 22)
        Me.Btn_Erase.TabIndex = 3
        Me.Btn_Erase.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Erase, "リストをクリアします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "処理済のファイルをリストから削除しま" & _
                "す。")
        '
        'Btn_Undo
        '
        Me.Btn_Undo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Undo.Enabled = False
        Me.Btn_Undo.FlatAppearance.BorderSize = 0
        Me.Btn_Undo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Undo.ImageIndex = 11
        Me.Btn_Undo.ImageList = Me.ImageList1
        Me.Btn_Undo.Location = New System.Drawing.Point(463, 3)
        Me.Btn_Undo.Name = "Btn_Undo"
        Me.Btn_Undo.Padding = New System.Windows.Forms.Padding(0, 0, 2, 1)
        Me.Btn_Undo.Size = New System.Drawing.Size(22, 22)
        Me.Btn_Undo.TabIndex = 4
        Me.Btn_Undo.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Undo, "１つ前の操作を元に戻します。")
        '
        'Lbl_Mode_Lamp_1
        '
        Me.Lbl_Mode_Lamp_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Mode_Lamp_1.Image = Global.UserLib.My.Resources.Resources.Dot_4x4_Red
        Me.Lbl_Mode_Lamp_1.Location = New System.Drawing.Point(450, 212)
        Me.Lbl_Mode_Lamp_1.Name = "Lbl_Mode_Lamp_1"
        Me.Lbl_Mode_Lamp_1.Size = New System.Drawing.Size(12, 6)
        Me.Lbl_Mode_Lamp_1.TabIndex = 10
        Me.ToolTip.SetToolTip(Me.Lbl_Mode_Lamp_1, "表示モードを解除します。")
        '
        'Lbl_Mode_Lamp_2
        '
        Me.Lbl_Mode_Lamp_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Mode_Lamp_2.Enabled = False
        Me.Lbl_Mode_Lamp_2.Image = Global.UserLib.My.Resources.Resources.Dot_4x4_Red
        Me.Lbl_Mode_Lamp_2.Location = New System.Drawing.Point(478, 212)
        Me.Lbl_Mode_Lamp_2.Name = "Lbl_Mode_Lamp_2"
        Me.Lbl_Mode_Lamp_2.Size = New System.Drawing.Size(12, 6)
        Me.Lbl_Mode_Lamp_2.TabIndex = 10
        Me.ToolTip.SetToolTip(Me.Lbl_Mode_Lamp_2, "表示モードを解除します。")
        '
        'Lbl_CheckLamp
        '
        Me.Lbl_CheckLamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_CheckLamp.Image = Global.UserLib.My.Resources.Resources.Dot_4x4_LightSeaGreen
        Me.Lbl_CheckLamp.Location = New System.Drawing.Point(510, 212)
        Me.Lbl_CheckLamp.Name = "Lbl_CheckLamp"
        Me.Lbl_CheckLamp.Size = New System.Drawing.Size(12, 6)
        Me.Lbl_CheckLamp.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.Lbl_CheckLamp, "確認モードを解除します。")
        '
        'Btn_Col0Reset
        '
        Me.Btn_Col0Reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Col0Reset.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_Col0Reset.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Col0Reset.ImageIndex = 7
        Me.Btn_Col0Reset.ImageList = Me.ImageList1
        Me.Btn_Col0Reset.Location = New System.Drawing.Point(444, 219)
        Me.Btn_Col0Reset.Name = "Btn_Col0Reset"
        Me.Btn_Col0Reset.Size = New System.Drawing.Size(24, 24)
        Me.Btn_Col0Reset.TabIndex = 12
        Me.Btn_Col0Reset.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Col0Reset, "表示モードを 'Smart' モードにします。")
        '
        'Btn_Col2Reset
        '
        Me.Btn_Col2Reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Col2Reset.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_Col2Reset.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Col2Reset.ImageIndex = 8
        Me.Btn_Col2Reset.ImageList = Me.ImageList1
        Me.Btn_Col2Reset.Location = New System.Drawing.Point(472, 219)
        Me.Btn_Col2Reset.Name = "Btn_Col2Reset"
        Me.Btn_Col2Reset.Size = New System.Drawing.Size(24, 24)
        Me.Btn_Col2Reset.TabIndex = 13
        Me.Btn_Col2Reset.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Col2Reset, "表示モードを 'Path' モードにします。")
        '
        'Btn_Make
        '
        Me.Btn_Make.GradationEffect = UserLib.ButtonEx.Gradation.Simple
        Me.Btn_Make.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Make.ImageIndex = 0
        Me.Btn_Make.ImageList = Me.ImageList3
        Me.Btn_Make.ImagePadding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Btn_Make.Location = New System.Drawing.Point(14, 17)
        Me.Btn_Make.Name = "Btn_Make"
        Me.Btn_Make.Size = New System.Drawing.Size(15, 15)
        Me.Btn_Make.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.Btn_Make, "更新日時を、作成日時に変更します。")
        '
        'Btn_Repl
        '
        Me.Btn_Repl.GradationEffect = UserLib.ButtonEx.Gradation.Simple
        Me.Btn_Repl.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Repl.ImageIndex = 0
        Me.Btn_Repl.ImageList = Me.ImageList3
        Me.Btn_Repl.ImagePadding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Btn_Repl.Location = New System.Drawing.Point(14, 41)
        Me.Btn_Repl.Name = "Btn_Repl"
        Me.Btn_Repl.Size = New System.Drawing.Size(15, 15)
        Me.Btn_Repl.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.Btn_Repl, "作成日時を、更新日時に変更します。")
        '
        'Btn_Next
        '
        Me.Btn_Next.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Next.FlatAppearance.BorderSize = 0
        Me.Btn_Next.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Next.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Next.Image = Global.UserLib.My.Resources.Resources.Plus_5x5
        Me.Btn_Next.Location = New System.Drawing.Point(210, 14)
        Me.Btn_Next.Name = "Btn_Next"
        Me.Btn_Next.Padding = New System.Windows.Forms.Padding(0, 0, 2, 2)
        Me.Btn_Next.Size = New System.Drawing.Size(9, 9)
        Me.Btn_Next.TabIndex = 3
        Me.Btn_Next.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Next, "日付を1週間進めます。")
        '
        'Btn_Prev
        '
        Me.Btn_Prev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Prev.FlatAppearance.BorderSize = 0
        Me.Btn_Prev.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Prev.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Prev.Image = Global.UserLib.My.Resources.Resources.Minus_5x5
        Me.Btn_Prev.Location = New System.Drawing.Point(210, 25)
        Me.Btn_Prev.Name = "Btn_Prev"
        Me.Btn_Prev.Padding = New System.Windows.Forms.Padding(0, 0, 2, 2)
        Me.Btn_Prev.Size = New System.Drawing.Size(9, 9)
        Me.Btn_Prev.TabIndex = 4
        Me.Btn_Prev.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Prev, "日付を1週間戻します。")
        '
        'Btn_UTC0
        '
        Me.Btn_UTC0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_UTC0.FlatAppearance.BorderSize = 0
        Me.Btn_UTC0.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_UTC0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_UTC0.Image = Global.UserLib.My.Resources.Resources.Minus_5x5
        Me.Btn_UTC0.Location = New System.Drawing.Point(210, 49)
        Me.Btn_UTC0.Name = "Btn_UTC0"
        Me.Btn_UTC0.Padding = New System.Windows.Forms.Padding(0, 0, 2, 2)
        Me.Btn_UTC0.Size = New System.Drawing.Size(9, 9)
        Me.Btn_UTC0.TabIndex = 12
        Me.Btn_UTC0.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_UTC0, "UTC +0:00 に修正します。")
        '
        'Btn_Exec
        '
        Me.Btn_Exec.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Exec.DisabledColorState = False
        Me.Btn_Exec.Enabled = False
        Me.Btn_Exec.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Exec.Location = New System.Drawing.Point(444, 253)
        Me.Btn_Exec.Name = "Btn_Exec"
        Me.Btn_Exec.Size = New System.Drawing.Size(144, 26)
        Me.Btn_Exec.TabIndex = 18
        Me.Btn_Exec.Text = "実  行"
        '
        'Btn_DtClr
        '
        Me.Btn_DtClr.GradationEffect = UserLib.ButtonEx.Gradation.Simple
        Me.Btn_DtClr.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_DtClr.ImageIndex = 0
        Me.Btn_DtClr.Location = New System.Drawing.Point(14, 18)
        Me.Btn_DtClr.Name = "Btn_DtClr"
        Me.Btn_DtClr.Size = New System.Drawing.Size(13, 13)
        Me.Btn_DtClr.TabIndex = 0
        Me.Btn_DtClr.TabStop = False
        '
        'Btn_TmClr
        '
        Me.Btn_TmClr.GradationEffect = UserLib.ButtonEx.Gradation.Simple
        Me.Btn_TmClr.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_TmClr.Location = New System.Drawing.Point(14, 42)
        Me.Btn_TmClr.Name = "Btn_TmClr"
        Me.Btn_TmClr.Size = New System.Drawing.Size(13, 13)
        Me.Btn_TmClr.TabIndex = 8
        Me.Btn_TmClr.TabStop = False
        '
        'DelaySettingTimer
        '
        '
        'Notify_Icon
        '
        Me.Notify_Icon.ContextMenuStrip = Me.ContextMenu_Notify
        Me.Notify_Icon.Icon = CType(resources.GetObject("Notify_Icon.Icon"), System.Drawing.Icon)
        Me.Notify_Icon.Visible = True
        '
        'Btn_Dummy
        '
        Me.Btn_Dummy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Dummy.Enabled = False
        Me.Btn_Dummy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Dummy.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Dummy.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.Btn_Dummy.Location = New System.Drawing.Point(446, 255)
        Me.Btn_Dummy.Name = "Btn_Dummy"
        Me.Btn_Dummy.Size = New System.Drawing.Size(140, 22)
        Me.Btn_Dummy.TabIndex = 19
        Me.Btn_Dummy.Text = "Dummy"
        '
        'Lbl_Attr_R
        '
        Me.Lbl_Attr_R.AutoTrim = True
        Me.Lbl_Attr_R.FixHeight = 22
        Me.Lbl_Attr_R.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Attr_R.HoverEffect = True
        Me.Lbl_Attr_R.Location = New System.Drawing.Point(107, 3)
        Me.Lbl_Attr_R.Name = "Lbl_Attr_R"
        Me.Lbl_Attr_R.Size = New System.Drawing.Size(12, 22)
        Me.Lbl_Attr_R.TabIndex = 2
        Me.Lbl_Attr_R.TextValue = "R"
        '
        'Lbl_Attr_H
        '
        Me.Lbl_Attr_H.AutoTrim = True
        Me.Lbl_Attr_H.FixHeight = 22
        Me.Lbl_Attr_H.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Attr_H.HoverEffect = True
        Me.Lbl_Attr_H.Location = New System.Drawing.Point(121, 3)
        Me.Lbl_Attr_H.Name = "Lbl_Attr_H"
        Me.Lbl_Attr_H.Size = New System.Drawing.Size(13, 22)
        Me.Lbl_Attr_H.TabIndex = 2
        Me.Lbl_Attr_H.TextValue = "H"
        '
        'Lbl_Attr_S
        '
        Me.Lbl_Attr_S.AutoTrim = True
        Me.Lbl_Attr_S.FixHeight = 22
        Me.Lbl_Attr_S.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Attr_S.HoverEffect = True
        Me.Lbl_Attr_S.Location = New System.Drawing.Point(135, 3)
        Me.Lbl_Attr_S.Name = "Lbl_Attr_S"
        Me.Lbl_Attr_S.Size = New System.Drawing.Size(11, 22)
        Me.Lbl_Attr_S.TabIndex = 2
        Me.Lbl_Attr_S.TextValue = "S"
        '
        'Lbl_Items
        '
        Me.Lbl_Items.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Items.AutoSize = False
        Me.Lbl_Items.AutoTrim = True
        Me.Lbl_Items.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Items.Location = New System.Drawing.Point(492, 3)
        Me.Lbl_Items.Name = "Lbl_Items"
        Me.Lbl_Items.Size = New System.Drawing.Size(88, 22)
        Me.Lbl_Items.TabIndex = 2
        Me.Lbl_Items.TextAlign = UserLib.LabelSL.Alignment.Right
        Me.Lbl_Items.TextValue = "000,000 items"
        '
        'ListView
        '
        Me.ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView.ColumnPaddingWidth = 6
        Me.ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_0, Me.Column_1, Me.Column_2, Me.Column_3})
        Me.ListView.ContextMenuStrip = Me.ContextMenu_ListView
        Me.ListView.Font = New System.Drawing.Font("MeiryoKe_UIGothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListView.FullRowSelect = True
        Me.ListView.HeaderVisual = UserLib.ListViewEx.Header.Gradation
        Me.ListView.HideSelection = False
        Me.ListView.Location = New System.Drawing.Point(9, 28)
        Me.ListView.MarkerPaddingWidth = 8
        Me.ListView.MinDrawTextWidth = 4
        Me.ListView.Name = "ListView"
        Me.ListView.OwnerDraw = True
        Me.ListView.Size = New System.Drawing.Size(574, 175)
        Me.ListView.SmallImageList = Me.ImageList2
        Me.ListView.TabIndex = 5
        Me.ListView.UseCompatibleStateImageBehavior = False
        Me.ListView.View = System.Windows.Forms.View.Details
        '
        'Column_0
        '
        Me.Column_0.Text = " "
        Me.Column_0.Width = 19
        '
        'Column_1
        '
        Me.Column_1.Text = "名前"
        Me.Column_1.Width = 283
        '
        'Column_2
        '
        Me.Column_2.Text = "作成日時"
        Me.Column_2.Width = 134
        '
        'Column_3
        '
        Me.Column_3.Text = "更新日時"
        Me.Column_3.Width = 134
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.BackColor = System.Drawing.SystemColors.Window
        Me.ProgressBar.GradationEffect = UserLib.FlatProgressBar.Gradation.Normal
        Me.ProgressBar.Location = New System.Drawing.Point(444, 247)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(144, 6)
        Me.ProgressBar.TabIndex = 17
        Me.ProgressBar.Value = 100
        Me.ProgressBar.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BorderEraseWidth = 92
        Me.GroupBox1.Controls.Add(Me.Lbl_Blank1)
        Me.GroupBox1.Controls.Add(Me.Lbl_Blank2)
        Me.GroupBox1.HoverEffect = True
        Me.GroupBox1.Location = New System.Drawing.Point(4, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 200)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "対象ファイル"
        '
        'Lbl_Blank1
        '
        Me.Lbl_Blank1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Blank1.Location = New System.Drawing.Point(424, 0)
        Me.Lbl_Blank1.Name = "Lbl_Blank1"
        Me.Lbl_Blank1.Size = New System.Drawing.Size(28, 12)
        Me.Lbl_Blank1.TabIndex = 0
        '
        'Lbl_Blank2
        '
        Me.Lbl_Blank2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Blank2.Location = New System.Drawing.Point(456, 0)
        Me.Lbl_Blank2.Name = "Lbl_Blank2"
        Me.Lbl_Blank2.Size = New System.Drawing.Size(28, 12)
        Me.Lbl_Blank2.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Btn_Make)
        Me.GroupBox2.Controls.Add(Me.Btn_Repl)
        Me.GroupBox2.Controls.Add(Me.Chk_Make)
        Me.GroupBox2.Controls.Add(Me.Chk_Repl)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 213)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(112, 66)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "対 象"
        '
        'Chk_Make
        '
        Me.Chk_Make.AutoScale = False
        Me.Chk_Make.Checked = True
        Me.Chk_Make.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Make.HoverEffect = True
        Me.Chk_Make.Location = New System.Drawing.Point(35, 13)
        Me.Chk_Make.MinimumHeight = 22
        Me.Chk_Make.Name = "Chk_Make"
        Me.Chk_Make.Size = New System.Drawing.Size(71, 22)
        Me.Chk_Make.TabIndex = 1
        Me.Chk_Make.TextValue = "作成日時"
        Me.Chk_Make.UnCheckedColor = System.Drawing.SystemColors.ControlDark
        '
        'Chk_Repl
        '
        Me.Chk_Repl.AutoScale = False
        Me.Chk_Repl.Checked = True
        Me.Chk_Repl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Repl.HoverEffect = True
        Me.Chk_Repl.Location = New System.Drawing.Point(35, 37)
        Me.Chk_Repl.MinimumHeight = 22
        Me.Chk_Repl.Name = "Chk_Repl"
        Me.Chk_Repl.Size = New System.Drawing.Size(71, 22)
        Me.Chk_Repl.TabIndex = 3
        Me.Chk_Repl.TextValue = "更新日時"
        Me.Chk_Repl.UnCheckedColor = System.Drawing.SystemColors.ControlDark
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Btn_DtClr)
        Me.GroupBox3.Controls.Add(Me.Btn_TmClr)
        Me.GroupBox3.Controls.Add(Me.Chk_Date)
        Me.GroupBox3.Controls.Add(Me.Chk_Time)
        Me.GroupBox3.Controls.Add(Me.Pck_Date)
        Me.GroupBox3.Controls.Add(Me.Pck_Time)
        Me.GroupBox3.Controls.Add(Me.Btn_Next)
        Me.GroupBox3.Controls.Add(Me.Btn_Prev)
        Me.GroupBox3.Controls.Add(Me.Btn_UTC9)
        Me.GroupBox3.Controls.Add(Me.Btn_UTC0)
        Me.GroupBox3.Controls.Add(Me.Lbl_DPlus)
        Me.GroupBox3.Controls.Add(Me.Lbl_TPlus)
        Me.GroupBox3.Controls.Add(Me.Txt_Date_Ajst)
        Me.GroupBox3.Controls.Add(Me.Txt_Time_Ajst)
        Me.GroupBox3.Controls.Add(Me.Lbl_DAdjustMode)
        Me.GroupBox3.Controls.Add(Me.Lbl_TAdjustMode)
        Me.GroupBox3.Controls.Add(Me.Chk_Rand)
        Me.GroupBox3.HoverEffect = True
        Me.GroupBox3.Location = New System.Drawing.Point(124, 213)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(303, 66)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "変更日時"
        '
        'Chk_Date
        '
        Me.Chk_Date.AutoScale = False
        Me.Chk_Date.Checked = True
        Me.Chk_Date.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Date.HoverEffect = True
        Me.Chk_Date.Location = New System.Drawing.Point(33, 13)
        Me.Chk_Date.MinimumHeight = 22
        Me.Chk_Date.Name = "Chk_Date"
        Me.Chk_Date.Size = New System.Drawing.Size(46, 22)
        Me.Chk_Date.TabIndex = 1
        Me.Chk_Date.TextValue = "日付"
        Me.Chk_Date.UnCheckedColor = System.Drawing.SystemColors.ControlDark
        '
        'Chk_Time
        '
        Me.Chk_Time.AutoScale = False
        Me.Chk_Time.Checked = True
        Me.Chk_Time.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Time.HoverEffect = True
        Me.Chk_Time.Location = New System.Drawing.Point(33, 37)
        Me.Chk_Time.MinimumHeight = 22
        Me.Chk_Time.Name = "Chk_Time"
        Me.Chk_Time.Size = New System.Drawing.Size(46, 22)
        Me.Chk_Time.TabIndex = 9
        Me.Chk_Time.TextValue = "時刻"
        Me.Chk_Time.UnCheckedColor = System.Drawing.SystemColors.ControlDark
        '
        'Pck_Date
        '
        Me.Pck_Date.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pck_Date.ContextMenuStrip = Me.ContextMenu_Picker
        Me.Pck_Date.CustomFormat = "    yyyy/MM/dd"
        Me.Pck_Date.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pck_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Pck_Date.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Pck_Date.Location = New System.Drawing.Point(82, 13)
        Me.Pck_Date.Name = "Pck_Date"
        Me.Pck_Date.Size = New System.Drawing.Size(126, 22)
        Me.Pck_Date.TabIndex = 2
        '
        'Pck_Time
        '
        Me.Pck_Time.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pck_Time.ContextMenuStrip = Me.ContextMenu_Picker
        Me.Pck_Time.CustomFormat = "        HH:mm:ss"
        Me.Pck_Time.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pck_Time.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Pck_Time.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Pck_Time.Location = New System.Drawing.Point(82, 37)
        Me.Pck_Time.Name = "Pck_Time"
        Me.Pck_Time.ShowUpDown = True
        Me.Pck_Time.Size = New System.Drawing.Size(126, 22)
        Me.Pck_Time.TabIndex = 10
        '
        'Btn_UTC9
        '
        Me.Btn_UTC9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_UTC9.FlatAppearance.BorderSize = 0
        Me.Btn_UTC9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_UTC9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_UTC9.Image = Global.UserLib.My.Resources.Resources.Plus_5x5
        Me.Btn_UTC9.Location = New System.Drawing.Point(210, 38)
        Me.Btn_UTC9.Name = "Btn_UTC9"
        Me.Btn_UTC9.Padding = New System.Windows.Forms.Padding(0, 0, 2, 2)
        Me.Btn_UTC9.Size = New System.Drawing.Size(9, 9)
        Me.Btn_UTC9.TabIndex = 11
        Me.Btn_UTC9.TabStop = False
        '
        'Cmb_DateTimeLog
        '
        Me.Cmb_DateTimeLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_DateTimeLog.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_DateTimeLog.Enabled = False
        Me.Cmb_DateTimeLog.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_DateTimeLog.Location = New System.Drawing.Point(186, 239)
        Me.Cmb_DateTimeLog.Name = "Cmb_DateTimeLog"
        Me.Cmb_DateTimeLog.Size = New System.Drawing.Size(178, 22)
        Me.Cmb_DateTimeLog.TabIndex = 8
        '
        'Btn_LogApply
        '
        Me.Btn_LogApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_LogApply.Enabled = False
        Me.Btn_LogApply.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_LogApply.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_LogApply.Location = New System.Drawing.Point(370, 240)
        Me.Btn_LogApply.Name = "Btn_LogApply"
        Me.Btn_LogApply.Size = New System.Drawing.Size(40, 20)
        Me.Btn_LogApply.TabIndex = 9
        Me.Btn_LogApply.Text = "適用"
        '
        'Btn_Open
        '
        Me.Btn_Open.FlatAppearance.BorderSize = 0
        Me.Btn_Open.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_Open.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Open.ImageIndex = 0
        Me.Btn_Open.ImageList = Me.ImageList1
        Me.Btn_Open.Location = New System.Drawing.Point(79, 3)
        Me.Btn_Open.Name = "Btn_Open"
        Me.Btn_Open.Size = New System.Drawing.Size(22, 22)
        Me.Btn_Open.TabIndex = 1
        '
        'Btn_ChckMode
        '
        Me.Btn_ChckMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_ChckMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_ChckMode.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_ChckMode.ImageIndex = 9
        Me.Btn_ChckMode.ImageList = Me.ImageList1
        Me.Btn_ChckMode.Location = New System.Drawing.Point(504, 219)
        Me.Btn_ChckMode.Name = "Btn_ChckMode"
        Me.Btn_ChckMode.Size = New System.Drawing.Size(24, 24)
        Me.Btn_ChckMode.TabIndex = 14
        Me.Btn_ChckMode.TabStop = False
        '
        'Btn_TreeMode
        '
        Me.Btn_TreeMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_TreeMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_TreeMode.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_TreeMode.ImageIndex = 4
        Me.Btn_TreeMode.ImageList = Me.ImageList1
        Me.Btn_TreeMode.Location = New System.Drawing.Point(536, 219)
        Me.Btn_TreeMode.Name = "Btn_TreeMode"
        Me.Btn_TreeMode.Size = New System.Drawing.Size(24, 24)
        Me.Btn_TreeMode.TabIndex = 15
        Me.Btn_TreeMode.TabStop = False
        '
        'Btn_FileMode
        '
        Me.Btn_FileMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_FileMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_FileMode.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_FileMode.ImageIndex = 1
        Me.Btn_FileMode.ImageList = Me.ImageList1
        Me.Btn_FileMode.Location = New System.Drawing.Point(564, 219)
        Me.Btn_FileMode.Name = "Btn_FileMode"
        Me.Btn_FileMode.Size = New System.Drawing.Size(24, 24)
        Me.Btn_FileMode.TabIndex = 16
        Me.Btn_FileMode.TabStop = False
        '
        'Form_Main
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(592, 283)
        Me.Controls.Add(Me.Btn_Open)
        Me.Controls.Add(Me.Lbl_Attr_R)
        Me.Controls.Add(Me.Lbl_Attr_H)
        Me.Controls.Add(Me.Lbl_Attr_S)
        Me.Controls.Add(Me.Btn_Erase)
        Me.Controls.Add(Me.Btn_Undo)
        Me.Controls.Add(Me.Lbl_Items)
        Me.Controls.Add(Me.ListView)
        Me.Controls.Add(Me.Lbl_Mode_Lamp_1)
        Me.Controls.Add(Me.Lbl_Mode_Lamp_2)
        Me.Controls.Add(Me.Lbl_CheckLamp)
        Me.Controls.Add(Me.Btn_Col0Reset)
        Me.Controls.Add(Me.Btn_Col2Reset)
        Me.Controls.Add(Me.Btn_ChckMode)
        Me.Controls.Add(Me.Btn_TreeMode)
        Me.Controls.Add(Me.Btn_FileMode)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.Btn_Exec)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Btn_Dummy)
        Me.Controls.Add(Me.Cmb_DateTimeLog)
        Me.Controls.Add(Me.Btn_LogApply)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form_Main"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ToolTip.SetToolTip(Me, "Form" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F1] 設定" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ListView" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F2] フ" & _
                "ァイル名変更" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F3] ファイル属性変更" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F5] 更新" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F7] パス名リスト" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F8] ファイル名リ" & _
                "スト" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F9] ファイル名⇒タイムスタンプ")
        Me.ContextMenu_Setting.ResumeLayout(False)
        Me.ContextMenu_ListView.ResumeLayout(False)
        Me.ContextMenu_Picker.ResumeLayout(False)
        Me.ContextMenu_Random.ResumeLayout(False)
        Me.ContextMenu_Notify.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
