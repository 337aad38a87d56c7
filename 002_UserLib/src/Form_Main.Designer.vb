Partial Class Form_Main
    Inherits System.Windows.Forms.Form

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
        Me.StripSeparator_S_E2 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_Culture = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_Cmb_Culture = New System.Windows.Forms.ToolStripComboBox()
        Me.StripMenu_DateTimeFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_Cmb_DateTimeFormat = New System.Windows.Forms.ToolStripComboBox()
        Me.StripSeparator_S1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_IniOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_UndoOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_LogOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_ListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripMenu_SelectConversion = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_L1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_NameAcquisition = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.ContextMenu_Notify = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripMenu_Setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripMenu_TaskBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_N1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripSeparator_N2 = New System.Windows.Forms.ToolStripSeparator()
        Me.StripMenu_Quit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Btn_Erase = New System.Windows.Forms.Button()
        Me.Btn_Undo = New System.Windows.Forms.Button()
        Me.Lbl_Mode_Lamp_1 = New System.Windows.Forms.Label()
        Me.Lbl_Mode_Lamp_2 = New System.Windows.Forms.Label()
        Me.Lbl_CheckLamp = New System.Windows.Forms.Label()
        Me.Btn_Col0Reset = New UserLib.ButtonEx()
        Me.Btn_Col2Reset = New UserLib.ButtonEx()
        Me.DelaySettingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Btn_Dummy = New System.Windows.Forms.Button()
        Me.Notify_Icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Btn_Open = New UserLib.ButtonEx()
        Me.Lbl_Attr_R = New UserLib.LabelSL()
        Me.Lbl_Attr_H = New UserLib.LabelSL()
        Me.Lbl_Attr_S = New UserLib.LabelSL()
        Me.Lbl_Items = New UserLib.LabelSL()
        Me.Btn_ChckMode = New UserLib.ButtonEx()
        Me.Btn_TreeMode = New UserLib.ButtonEx()
        Me.Btn_FileMode = New UserLib.ButtonEx()
        Me.ProgressBar = New UserLib.FlatProgressBar()
        Me.Btn_Exec = New UserLib.ButtonEx()
        Me.ListView = New UserLib.ListViewEx()
        Me.Column_0 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.Column_1 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.Column_2 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.GroupBox1 = New UserLib.GroupBoxEx()
        Me.Lbl_Blank1 = New System.Windows.Forms.Label()
        Me.Lbl_Blank2 = New System.Windows.Forms.Label()
        Me.Cmb_File = New UserLib.ComboBoxEx()
        Me.Cmb_Ext = New UserLib.ComboBoxEx()
        Me.Cmb_Num = New UserLib.ComboBoxEx()
        Me.Cmb_Text_1 = New UserLib.ComboBoxEx()
        Me.Cmb_Text_2 = New UserLib.ComboBoxEx()
        Me.Label1 = New UserLib.LabelSL()
        Me.Label2 = New UserLib.LabelSL()
        Me.Label3 = New UserLib.LabelSL()
        Me.Label4 = New UserLib.LabelSL()
        Me.GroupBox2 = New UserLib.GroupBoxEx()
        Me.Btn_Clear_1 = New UserLib.ButtonEx()
        Me.Btn_Clear_2 = New UserLib.ButtonEx()
        Me.ContextMenu_Setting.SuspendLayout()
        Me.ContextMenu_ListView.SuspendLayout()
        Me.ContextMenu_Notify.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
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
        Me.StripMenu_ExtSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_GridLines, Me.StripMenu_CtrlUpDown, Me.StripSeparator_S_E1, Me.StripMenu_Emphasis, Me.StripSeparator_S_E2, Me.StripMenu_Culture, Me.StripMenu_DateTimeFormat})
        Me.StripMenu_ExtSetting.Name = "StripMenu_ExtSetting"
        Me.StripMenu_ExtSetting.Size = New System.Drawing.Size(213, 22)
        Me.StripMenu_ExtSetting.Text = "拡張設定"
        '
        'StripMenu_GridLines
        '
        Me.StripMenu_GridLines.CheckOnClick = True
        Me.StripMenu_GridLines.Name = "StripMenu_GridLines"
        Me.StripMenu_GridLines.Size = New System.Drawing.Size(176, 22)
        Me.StripMenu_GridLines.Text = "グリッド線"
        '
        'StripMenu_CtrlUpDown
        '
        Me.StripMenu_CtrlUpDown.CheckOnClick = True
        Me.StripMenu_CtrlUpDown.Name = "StripMenu_CtrlUpDown"
        Me.StripMenu_CtrlUpDown.Size = New System.Drawing.Size(176, 22)
        Me.StripMenu_CtrlUpDown.Text = "[Ctrl] + [↑,↓]"
        '
        'StripSeparator_S_E1
        '
        Me.StripSeparator_S_E1.Name = "StripSeparator_S_E1"
        Me.StripSeparator_S_E1.Size = New System.Drawing.Size(173, 6)
        '
        'StripMenu_Emphasis
        '
        Me.StripMenu_Emphasis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_E0, Me.StripMenu_E1, Me.StripMenu_E2, Me.StripMenu_E3})
        Me.StripMenu_Emphasis.Name = "StripMenu_Emphasis"
        Me.StripMenu_Emphasis.Size = New System.Drawing.Size(176, 22)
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
        'StripSeparator_S_E2
        '
        Me.StripSeparator_S_E2.Name = "StripSeparator_S_E2"
        Me.StripSeparator_S_E2.Size = New System.Drawing.Size(173, 6)
        '
        'StripMenu_Culture
        '
        Me.StripMenu_Culture.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_Cmb_Culture})
        Me.StripMenu_Culture.Name = "StripMenu_Culture"
        Me.StripMenu_Culture.Size = New System.Drawing.Size(176, 22)
        Me.StripMenu_Culture.Text = "カルチャ"
        '
        'StripMenu_Cmb_Culture
        '
        Me.StripMenu_Cmb_Culture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StripMenu_Cmb_Culture.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripMenu_Cmb_Culture.Items.AddRange(New Object() {"ja-JP", "en-US"})
        Me.StripMenu_Cmb_Culture.Name = "StripMenu_Cmb_Culture"
        Me.StripMenu_Cmb_Culture.Size = New System.Drawing.Size(75, 22)
        '
        'StripMenu_DateTimeFormat
        '
        Me.StripMenu_DateTimeFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_Cmb_DateTimeFormat})
        Me.StripMenu_DateTimeFormat.Name = "StripMenu_DateTimeFormat"
        Me.StripMenu_DateTimeFormat.Size = New System.Drawing.Size(176, 22)
        Me.StripMenu_DateTimeFormat.Text = "日時ファイル名書式"
        '
        'StripMenu_Cmb_DateTimeFormat
        '
        Me.StripMenu_Cmb_DateTimeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StripMenu_Cmb_DateTimeFormat.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripMenu_Cmb_DateTimeFormat.Items.AddRange(New Object() {"yyyyMMdd HHmmss", "ddMMyyyy HHmmss", "MMddyyyy HHmmss", "yyyy-MM-dd HHmmss", "dd-MM-yyyy HHmmss", "MM-dd-yyyy HHmmss", "MMM dd, yyyy HHmmss", "MMMM dd, yyyy HHmmss"})
        Me.StripMenu_Cmb_DateTimeFormat.Name = "StripMenu_Cmb_DateTimeFormat"
        Me.StripMenu_Cmb_DateTimeFormat.Size = New System.Drawing.Size(180, 22)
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
        Me.ContextMenu_ListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_SelectConversion, Me.StripSeparator_L1, Me.StripMenu_NameAcquisition, Me.StripSeparator_L2, Me.StripMenu_Open, Me.StripSeparator_L3, Me.StripMenu_SelectAllItem, Me.StripMenu_ToggleSelection, Me.StripSeparator_L4, Me.StripMenu_DeleteItem, Me.StripMenu_AttributeChange, Me.StripSeparator_L5, Me.StripMenu_VerInfo})
        Me.ContextMenu_ListView.Name = "ContextMenu_ListView"
        Me.ContextMenu_ListView.Size = New System.Drawing.Size(156, 210)
        '
        'StripMenu_SelectConversion
        '
        Me.StripMenu_SelectConversion.Image = Global.UserLib.My.Resources.Resources.Conversion_16x16_Blue
        Me.StripMenu_SelectConversion.Name = "StripMenu_SelectConversion"
        Me.StripMenu_SelectConversion.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_SelectConversion.Text = "変換"
        '
        'StripSeparator_L1
        '
        Me.StripSeparator_L1.Name = "StripSeparator_L1"
        Me.StripSeparator_L1.Size = New System.Drawing.Size(152, 6)
        '
        'StripMenu_NameAcquisition
        '
        Me.StripMenu_NameAcquisition.Name = "StripMenu_NameAcquisition"
        Me.StripMenu_NameAcquisition.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_NameAcquisition.Text = "名前取得"
        '
        'StripSeparator_L2
        '
        Me.StripSeparator_L2.Name = "StripSeparator_L2"
        Me.StripSeparator_L2.Size = New System.Drawing.Size(152, 6)
        '
        'StripMenu_Open
        '
        Me.StripMenu_Open.Image = Global.UserLib.My.Resources.Resources.Folder_Open_16x16
        Me.StripMenu_Open.Name = "StripMenu_Open"
        Me.StripMenu_Open.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_Open.Text = "開く"
        '
        'StripSeparator_L3
        '
        Me.StripSeparator_L3.Name = "StripSeparator_L3"
        Me.StripSeparator_L3.Size = New System.Drawing.Size(152, 6)
        '
        'StripMenu_SelectAllItem
        '
        Me.StripMenu_SelectAllItem.Name = "StripMenu_SelectAllItem"
        Me.StripMenu_SelectAllItem.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_SelectAllItem.Text = "すべて選択"
        '
        'StripMenu_ToggleSelection
        '
        Me.StripMenu_ToggleSelection.Name = "StripMenu_ToggleSelection"
        Me.StripMenu_ToggleSelection.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_ToggleSelection.Text = "選択の切り替え"
        '
        'StripSeparator_L4
        '
        Me.StripSeparator_L4.Name = "StripSeparator_L4"
        Me.StripSeparator_L4.Size = New System.Drawing.Size(152, 6)
        '
        'StripMenu_DeleteItem
        '
        Me.StripMenu_DeleteItem.Image = Global.UserLib.My.Resources.Resources.Delete_16x16
        Me.StripMenu_DeleteItem.Name = "StripMenu_DeleteItem"
        Me.StripMenu_DeleteItem.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_DeleteItem.Text = "削除"
        '
        'StripMenu_AttributeChange
        '
        Me.StripMenu_AttributeChange.Image = Global.UserLib.My.Resources.Resources.Conversion_16x16_Red
        Me.StripMenu_AttributeChange.Name = "StripMenu_AttributeChange"
        Me.StripMenu_AttributeChange.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_AttributeChange.Text = "属性の変更"
        '
        'StripSeparator_L5
        '
        Me.StripSeparator_L5.Name = "StripSeparator_L5"
        Me.StripSeparator_L5.Size = New System.Drawing.Size(152, 6)
        '
        'StripMenu_VerInfo
        '
        Me.StripMenu_VerInfo.Image = Global.UserLib.My.Resources.Resources.Info_16x16
        Me.StripMenu_VerInfo.Name = "StripMenu_VerInfo"
        Me.StripMenu_VerInfo.Size = New System.Drawing.Size(155, 22)
        Me.StripMenu_VerInfo.Text = "バージョン情報"
        '
        'ContextMenu_Notify
        '
        Me.ContextMenu_Notify.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenu_Setting, Me.StripMenu_TaskBar, Me.StripSeparator_N1, Me.StripMenu_About, Me.StripSeparator_N2, Me.StripMenu_Quit})
        Me.ContextMenu_Notify.Name = "ContextMenu_Notify"
        Me.ContextMenu_Notify.ShowCheckMargin = True
        Me.ContextMenu_Notify.ShowImageMargin = False
        Me.ContextMenu_Notify.Size = New System.Drawing.Size(159, 104)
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
        'ToolTip
        '
        Me.ToolTip.Active = False
        '
        'Btn_Erase
        '
        Me.Btn_Erase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Erase.Enabled = False
        Me.Btn_Erase.FlatAppearance.BorderSize = 0
        Me.Btn_Erase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Erase.ImageIndex = 12
        Me.Btn_Erase.ImageList = Me.ImageList1
        Me.Btn_Erase.Location = New System.Drawing.Point(301, 4)
        Me.Btn_Erase.Name = "Btn_Erase"
        Me.Btn_Erase.Padding = New System.Windows.Forms.Padding(0, 0, 2, 1)
        Me.Btn_Erase.Size = New System.Drawing.Size(26, 26)
        Me.Btn_Erase.TabIndex = 3
        Me.Btn_Erase.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Erase, "リストをクリアします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "処理済のファイルをリストから削除します。")
        '
        'Btn_Undo
        '
        Me.Btn_Undo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Undo.Enabled = False
        Me.Btn_Undo.FlatAppearance.BorderSize = 0
        Me.Btn_Undo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Undo.ImageIndex = 11
        Me.Btn_Undo.ImageList = Me.ImageList1
        Me.Btn_Undo.Location = New System.Drawing.Point(335, 4)
        Me.Btn_Undo.Name = "Btn_Undo"
        Me.Btn_Undo.Padding = New System.Windows.Forms.Padding(0, 0, 2, 1)
        Me.Btn_Undo.Size = New System.Drawing.Size(26, 26)
        Me.Btn_Undo.TabIndex = 4
        Me.Btn_Undo.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Undo, "１つ前の操作を元に戻します。")
        '
        'Lbl_Mode_Lamp_1
        '
        Me.Lbl_Mode_Lamp_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Mode_Lamp_1.Image = Global.UserLib.My.Resources.Resources.Dot_4x4_Red
        Me.Lbl_Mode_Lamp_1.Location = New System.Drawing.Point(323, 192)
        Me.Lbl_Mode_Lamp_1.Name = "Lbl_Mode_Lamp_1"
        Me.Lbl_Mode_Lamp_1.Size = New System.Drawing.Size(20, 8)
        Me.Lbl_Mode_Lamp_1.TabIndex = 16
        Me.ToolTip.SetToolTip(Me.Lbl_Mode_Lamp_1, "表示モードを解除します。")
        '
        'Lbl_Mode_Lamp_2
        '
        Me.Lbl_Mode_Lamp_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Mode_Lamp_2.Enabled = False
        Me.Lbl_Mode_Lamp_2.Image = Global.UserLib.My.Resources.Resources.Dot_4x4_Red
        Me.Lbl_Mode_Lamp_2.Location = New System.Drawing.Point(355, 192)
        Me.Lbl_Mode_Lamp_2.Name = "Lbl_Mode_Lamp_2"
        Me.Lbl_Mode_Lamp_2.Size = New System.Drawing.Size(20, 8)
        Me.Lbl_Mode_Lamp_2.TabIndex = 16
        Me.ToolTip.SetToolTip(Me.Lbl_Mode_Lamp_2, "表示モードを解除します。")
        '
        'Lbl_CheckLamp
        '
        Me.Lbl_CheckLamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_CheckLamp.Image = Global.UserLib.My.Resources.Resources.Dot_4x4_LightSeaGreen
        Me.Lbl_CheckLamp.Location = New System.Drawing.Point(389, 192)
        Me.Lbl_CheckLamp.Name = "Lbl_CheckLamp"
        Me.Lbl_CheckLamp.Size = New System.Drawing.Size(20, 8)
        Me.Lbl_CheckLamp.TabIndex = 17
        Me.ToolTip.SetToolTip(Me.Lbl_CheckLamp, "確認モードを解除します。")
        '
        'Btn_Col0Reset
        '
        Me.Btn_Col0Reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Col0Reset.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_Col0Reset.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Col0Reset.ImageIndex = 7
        Me.Btn_Col0Reset.ImageList = Me.ImageList1
        Me.Btn_Col0Reset.Location = New System.Drawing.Point(320, 200)
        Me.Btn_Col0Reset.Name = "Btn_Col0Reset"
        Me.Btn_Col0Reset.Size = New System.Drawing.Size(26, 26)
        Me.Btn_Col0Reset.TabIndex = 18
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
        Me.Btn_Col2Reset.Location = New System.Drawing.Point(352, 200)
        Me.Btn_Col2Reset.Name = "Btn_Col2Reset"
        Me.Btn_Col2Reset.Size = New System.Drawing.Size(26, 26)
        Me.Btn_Col2Reset.TabIndex = 19
        Me.Btn_Col2Reset.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Col2Reset, "表示モードを 'Path' モードにします。")
        '
        'Btn_Dummy
        '
        Me.Btn_Dummy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Dummy.Enabled = False
        Me.Btn_Dummy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Dummy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Btn_Dummy.Location = New System.Drawing.Point(322, 273)
        Me.Btn_Dummy.Name = "Btn_Dummy"
        Me.Btn_Dummy.Size = New System.Drawing.Size(153, 24)
        Me.Btn_Dummy.TabIndex = 25
        Me.Btn_Dummy.Text = "Dummy"
        '
        'Notify_Icon
        '
        Me.Notify_Icon.ContextMenuStrip = Me.ContextMenu_Notify
        Me.Notify_Icon.Icon = CType(resources.GetObject("Notify_Icon.Icon"), System.Drawing.Icon)
        Me.Notify_Icon.Visible = True
        '
        'Btn_Open
        '
        Me.Btn_Open.FlatAppearance.BorderSize = 0
        Me.Btn_Open.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_Open.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Open.ImageIndex = 0
        Me.Btn_Open.ImageList = Me.ImageList1
        Me.Btn_Open.Location = New System.Drawing.Point(90, 4)
        Me.Btn_Open.Name = "Btn_Open"
        Me.Btn_Open.Size = New System.Drawing.Size(26, 26)
        Me.Btn_Open.TabIndex = 1
        '
        'Lbl_Attr_R
        '
        Me.Lbl_Attr_R.AutoTrim = True
        Me.Lbl_Attr_R.FixHeight = 26
        Me.Lbl_Attr_R.Font = New System.Drawing.Font("Tahoma", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Attr_R.HoverEffect = True
        Me.Lbl_Attr_R.Location = New System.Drawing.Point(123, 4)
        Me.Lbl_Attr_R.Name = "Lbl_Attr_R"
        Me.Lbl_Attr_R.Size = New System.Drawing.Size(14, 26)
        Me.Lbl_Attr_R.TabIndex = 2
        Me.Lbl_Attr_R.TextValue = "R"
        '
        'Lbl_Attr_H
        '
        Me.Lbl_Attr_H.AutoTrim = True
        Me.Lbl_Attr_H.FixHeight = 26
        Me.Lbl_Attr_H.Font = New System.Drawing.Font("Tahoma", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Attr_H.HoverEffect = True
        Me.Lbl_Attr_H.Location = New System.Drawing.Point(139, 4)
        Me.Lbl_Attr_H.Name = "Lbl_Attr_H"
        Me.Lbl_Attr_H.Size = New System.Drawing.Size(15, 26)
        Me.Lbl_Attr_H.TabIndex = 2
        Me.Lbl_Attr_H.TextValue = "H"
        '
        'Lbl_Attr_S
        '
        Me.Lbl_Attr_S.AutoTrim = True
        Me.Lbl_Attr_S.FixHeight = 26
        Me.Lbl_Attr_S.Font = New System.Drawing.Font("Tahoma", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Attr_S.HoverEffect = True
        Me.Lbl_Attr_S.Location = New System.Drawing.Point(154, 4)
        Me.Lbl_Attr_S.Name = "Lbl_Attr_S"
        Me.Lbl_Attr_S.Size = New System.Drawing.Size(13, 26)
        Me.Lbl_Attr_S.TabIndex = 2
        Me.Lbl_Attr_S.TextValue = "S"
        '
        'Lbl_Items
        '
        Me.Lbl_Items.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Items.AutoSize = False
        Me.Lbl_Items.AutoTrim = True
        Me.Lbl_Items.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Items.Location = New System.Drawing.Point(366, 4)
        Me.Lbl_Items.Name = "Lbl_Items"
        Me.Lbl_Items.Size = New System.Drawing.Size(104, 26)
        Me.Lbl_Items.TabIndex = 2
        Me.Lbl_Items.TextAlign = UserLib.LabelSL.Alignment.Right
        Me.Lbl_Items.TextValue = "000,000 items"
        '
        'Btn_ChckMode
        '
        Me.Btn_ChckMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_ChckMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_ChckMode.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_ChckMode.ImageIndex = 9
        Me.Btn_ChckMode.ImageList = Me.ImageList1
        Me.Btn_ChckMode.Location = New System.Drawing.Point(386, 200)
        Me.Btn_ChckMode.Name = "Btn_ChckMode"
        Me.Btn_ChckMode.Size = New System.Drawing.Size(26, 26)
        Me.Btn_ChckMode.TabIndex = 20
        Me.Btn_ChckMode.TabStop = False
        '
        'Btn_TreeMode
        '
        Me.Btn_TreeMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_TreeMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_TreeMode.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_TreeMode.ImageIndex = 4
        Me.Btn_TreeMode.ImageList = Me.ImageList1
        Me.Btn_TreeMode.Location = New System.Drawing.Point(420, 200)
        Me.Btn_TreeMode.Name = "Btn_TreeMode"
        Me.Btn_TreeMode.Size = New System.Drawing.Size(26, 26)
        Me.Btn_TreeMode.TabIndex = 21
        Me.Btn_TreeMode.TabStop = False
        '
        'Btn_FileMode
        '
        Me.Btn_FileMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_FileMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak
        Me.Btn_FileMode.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_FileMode.ImageIndex = 1
        Me.Btn_FileMode.ImageList = Me.ImageList1
        Me.Btn_FileMode.Location = New System.Drawing.Point(452, 200)
        Me.Btn_FileMode.Name = "Btn_FileMode"
        Me.Btn_FileMode.Size = New System.Drawing.Size(26, 26)
        Me.Btn_FileMode.TabIndex = 22
        Me.Btn_FileMode.TabStop = False
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.BackColor = System.Drawing.SystemColors.Window
        Me.ProgressBar.GradationEffect = UserLib.FlatProgressBar.Gradation.Normal
        Me.ProgressBar.Location = New System.Drawing.Point(320, 264)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(158, 7)
        Me.ProgressBar.TabIndex = 23
        Me.ProgressBar.Value = 100
        Me.ProgressBar.Visible = False
        '
        'Btn_Exec
        '
        Me.Btn_Exec.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Exec.DisabledColorState = False
        Me.Btn_Exec.Enabled = False
        Me.Btn_Exec.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Exec.Location = New System.Drawing.Point(320, 271)
        Me.Btn_Exec.Name = "Btn_Exec"
        Me.Btn_Exec.Size = New System.Drawing.Size(158, 28)
        Me.Btn_Exec.TabIndex = 24
        Me.Btn_Exec.Text = "実  行"
        '
        'ListView
        '
        Me.ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView.ColumnPaddingWidth = 6
        Me.ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_0, Me.Column_1, Me.Column_2})
        Me.ListView.ContextMenuStrip = Me.ContextMenu_ListView
        Me.ListView.Font = New System.Drawing.Font("MeiryoKe_UIGothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListView.FullRowSelect = True
        Me.ListView.HeaderVisual = UserLib.ListViewEx.Header.Gradation
        Me.ListView.HideSelection = False
        Me.ListView.Location = New System.Drawing.Point(9, 33)
        Me.ListView.MarkerPaddingWidth = 8
        Me.ListView.MinDrawTextWidth = 4
        Me.ListView.Name = "ListView"
        Me.ListView.OwnerDraw = True
        Me.ListView.Size = New System.Drawing.Size(464, 152)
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
        Me.Column_1.Width = 370
        '
        'Column_2
        '
        Me.Column_2.Text = "拡張子"
        Me.Column_2.Width = 71
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BorderEraseWidth = 107
        Me.GroupBox1.Controls.Add(Me.Lbl_Blank1)
        Me.GroupBox1.Controls.Add(Me.Lbl_Blank2)
        Me.GroupBox1.HoverEffect = True
        Me.GroupBox1.Location = New System.Drawing.Point(4, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(474, 180)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "対象ファイル        "
        '
        'Lbl_Blank1
        '
        Me.Lbl_Blank1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Blank1.Location = New System.Drawing.Point(296, 0)
        Me.Lbl_Blank1.Name = "Lbl_Blank1"
        Me.Lbl_Blank1.Size = New System.Drawing.Size(28, 13)
        Me.Lbl_Blank1.TabIndex = 0
        '
        'Lbl_Blank2
        '
        Me.Lbl_Blank2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Blank2.Location = New System.Drawing.Point(330, 0)
        Me.Lbl_Blank2.Name = "Lbl_Blank2"
        Me.Lbl_Blank2.Size = New System.Drawing.Size(28, 13)
        Me.Lbl_Blank2.TabIndex = 0
        '
        'Cmb_File
        '
        Me.Cmb_File.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Cmb_File.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_File.IntegralHeight = False
        Me.Cmb_File.Location = New System.Drawing.Point(10, 222)
        Me.Cmb_File.MaxDropDownItems = 7
        Me.Cmb_File.Name = "Cmb_File"
        Me.Cmb_File.Size = New System.Drawing.Size(181, 22)
        Me.Cmb_File.TabIndex = 8
        '
        'Cmb_Ext
        '
        Me.Cmb_Ext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Ext.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Ext.IntegralHeight = False
        Me.Cmb_Ext.Items.AddRange(New Object() {"変換なし", "全て大文字", "全て小文字", "拡張子の変更"})
        Me.Cmb_Ext.Location = New System.Drawing.Point(10, 267)
        Me.Cmb_Ext.MaxDropDownItems = 5
        Me.Cmb_Ext.Name = "Cmb_Ext"
        Me.Cmb_Ext.Size = New System.Drawing.Size(181, 22)
        Me.Cmb_Ext.TabIndex = 10
        '
        'Cmb_Num
        '
        Me.Cmb_Num.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Num.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Num.Font = New System.Drawing.Font("Lucida Console", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Num.IntegralHeight = False
        Me.Cmb_Num.Location = New System.Drawing.Point(197, 222)
        Me.Cmb_Num.MaxDropDownItems = 5
        Me.Cmb_Num.Name = "Cmb_Num"
        Me.Cmb_Num.Size = New System.Drawing.Size(64, 22)
        Me.Cmb_Num.TabIndex = 12
        Me.Cmb_Num.Visible = False
        '
        'Cmb_Text_1
        '
        Me.Cmb_Text_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Text_1.IntegralHeight = False
        Me.Cmb_Text_1.Location = New System.Drawing.Point(197, 222)
        Me.Cmb_Text_1.MaxDropDownItems = 5
        Me.Cmb_Text_1.Name = "Cmb_Text_1"
        Me.Cmb_Text_1.Size = New System.Drawing.Size(111, 22)
        Me.Cmb_Text_1.Sorted = True
        Me.Cmb_Text_1.TabIndex = 13
        Me.Cmb_Text_1.Visible = False
        '
        'Cmb_Text_2
        '
        Me.Cmb_Text_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Text_2.IntegralHeight = False
        Me.Cmb_Text_2.Location = New System.Drawing.Point(197, 267)
        Me.Cmb_Text_2.MaxDropDownItems = 5
        Me.Cmb_Text_2.Name = "Cmb_Text_2"
        Me.Cmb_Text_2.Size = New System.Drawing.Size(111, 22)
        Me.Cmb_Text_2.Sorted = True
        Me.Cmb_Text_2.TabIndex = 15
        Me.Cmb_Text_2.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.FixHeight = 16
        Me.Label1.Location = New System.Drawing.Point(8, 205)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.TextValue = "ファイル名"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.FixHeight = 16
        Me.Label2.Location = New System.Drawing.Point(8, 250)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.TextValue = "拡張子名"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.FixHeight = 16
        Me.Label3.Location = New System.Drawing.Point(195, 205)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.TextValue = "検索文字列"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.FixHeight = 16
        Me.Label4.Location = New System.Drawing.Point(195, 250)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 16)
        Me.Label4.TabIndex = 14
        Me.Label4.TextValue = "置換文字列"
        Me.Label4.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 200)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(310, 99)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        '
        'Btn_Clear_1
        '
        Me.Btn_Clear_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Clear_1.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.Btn_Clear_1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Btn_Clear_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Clear_1.Location = New System.Drawing.Point(295, 206)
        Me.Btn_Clear_1.Name = "Btn_Clear_1"
        Me.Btn_Clear_1.Size = New System.Drawing.Size(13, 13)
        Me.Btn_Clear_1.TabIndex = 11
        Me.Btn_Clear_1.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Clear_1, "コンボボックスの内容をクリアします。")
        Me.Btn_Clear_1.Visible = False
        '
        'Btn_Clear_2
        '
        Me.Btn_Clear_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Clear_2.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.Btn_Clear_2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Btn_Clear_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Clear_2.Location = New System.Drawing.Point(295, 251)
        Me.Btn_Clear_2.Name = "Btn_Clear_2"
        Me.Btn_Clear_2.Size = New System.Drawing.Size(13, 13)
        Me.Btn_Clear_2.TabIndex = 14
        Me.Btn_Clear_2.TabStop = False
        Me.ToolTip.SetToolTip(Me.Btn_Clear_2, "コンボボックスの内容をクリアします。")
        Me.Btn_Clear_2.Visible = False
        '
        'Form_Main
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(482, 303)
        Me.Controls.Add(Me.Btn_Open)
        Me.Controls.Add(Me.Lbl_Attr_R)
        Me.Controls.Add(Me.Lbl_Attr_H)
        Me.Controls.Add(Me.Lbl_Attr_S)
        Me.Controls.Add(Me.Btn_Erase)
        Me.Controls.Add(Me.Btn_Undo)
        Me.Controls.Add(Me.Lbl_Items)
        Me.Controls.Add(Me.Lbl_Mode_Lamp_1)
        Me.Controls.Add(Me.Lbl_Mode_Lamp_2)
        Me.Controls.Add(Me.Lbl_CheckLamp)
        Me.Controls.Add(Me.Btn_Clear_1)
        Me.Controls.Add(Me.Btn_Clear_2)
        Me.Controls.Add(Me.Btn_Col0Reset)
        Me.Controls.Add(Me.Btn_Col2Reset)
        Me.Controls.Add(Me.Btn_ChckMode)
        Me.Controls.Add(Me.Btn_TreeMode)
        Me.Controls.Add(Me.Btn_FileMode)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.Btn_Exec)
        Me.Controls.Add(Me.ListView)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Cmb_File)
        Me.Controls.Add(Me.Cmb_Ext)
        Me.Controls.Add(Me.Cmb_Num)
        Me.Controls.Add(Me.Cmb_Text_1)
        Me.Controls.Add(Me.Cmb_Text_2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Btn_Dummy)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form_Main"
        Me.Opacity = 0R
        Me.ToolTip.SetToolTip(Me, "Form" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F1] 設定" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ListView" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F2] ファイル名変更" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " " & _
                "[F3] ファイル属性変更" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F5] 更新" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F7] パス名リスト" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " [F8] ファイル" & _
                "名リスト")
        Me.ContextMenu_Setting.ResumeLayout(False)
        Me.ContextMenu_ListView.ResumeLayout(False)
        Me.ContextMenu_Notify.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
