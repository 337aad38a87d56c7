#pragma warning disable 1591

using Microsoft.VisualBasic;
using ComponentModel = System.ComponentModel;
using Drawing = System.Drawing;
using Forms = System.Windows.Forms;

public partial class Form_Main : global::System.Windows.Forms.Form
{
	[global::System.Diagnostics.DebuggerStepThrough()]
	private void InitializeComponent()
	{
		this.components = new ComponentModel.Container();
		ComponentModel.ComponentResourceManager resources = new ComponentModel.ComponentResourceManager(typeof(Form_Main));
		this.ContextMenu_Setting = new Forms.ContextMenuStrip(this.components);
		this.StripMenu_BaseSetting = new Forms.ToolStripMenuItem();
		this.StripMenu_DialogBox = new Forms.ToolStripMenuItem();
		this.StripMenu_ToolTip = new Forms.ToolStripMenuItem();
		this.StripMenu_MsgSound = new Forms.ToolStripMenuItem();
		this.StripMenu_LogWrite = new Forms.ToolStripMenuItem();
		this.StripMenu_IniSave = new Forms.ToolStripMenuItem();
		this.StripSeparator_S_B1 = new Forms.ToolStripSeparator();
		this.StripMenu_FontSize = new Forms.ToolStripMenuItem();
		this.StripMenu_Cmb_FontSize = new Forms.ToolStripComboBox();
		this.StripMenu_ExtSetting = new Forms.ToolStripMenuItem();
		this.StripMenu_GridLines = new Forms.ToolStripMenuItem();
		this.StripMenu_CtrlUpDown = new Forms.ToolStripMenuItem();
		this.StripSeparator_S_E1 = new Forms.ToolStripSeparator();
		this.StripMenu_Emphasis = new Forms.ToolStripMenuItem();
		this.StripMenu_E0 = new Forms.ToolStripMenuItem();
		this.StripMenu_E1 = new Forms.ToolStripMenuItem();
		this.StripMenu_E2 = new Forms.ToolStripMenuItem();
		this.StripMenu_E3 = new Forms.ToolStripMenuItem();
		this.StripSeparator_S_E2 = new Forms.ToolStripSeparator();
		this.StripMenu_Culture = new Forms.ToolStripMenuItem();
		this.StripMenu_Cmb_Culture = new Forms.ToolStripComboBox();
		this.StripMenu_DateTimeFormat = new Forms.ToolStripMenuItem();
		this.StripMenu_Cmb_DateTimeFormat = new Forms.ToolStripComboBox();
		this.StripSeparator_S1 = new Forms.ToolStripSeparator();
		this.StripMenu_IniOpen = new Forms.ToolStripMenuItem();
		this.StripMenu_UndoOpen = new Forms.ToolStripMenuItem();
		this.StripMenu_LogOpen = new Forms.ToolStripMenuItem();
		this.ContextMenu_ListView = new Forms.ContextMenuStrip(this.components);
		this.StripMenu_SelectConversion = new Forms.ToolStripMenuItem();
		this.StripSeparator_L1 = new Forms.ToolStripSeparator();
		this.StripMenu_NameAcquisition = new Forms.ToolStripMenuItem();
		this.StripSeparator_L2 = new Forms.ToolStripSeparator();
		this.StripMenu_Open = new Forms.ToolStripMenuItem();
		this.StripSeparator_L3 = new Forms.ToolStripSeparator();
		this.StripMenu_SelectAllItem = new Forms.ToolStripMenuItem();
		this.StripMenu_ToggleSelection = new Forms.ToolStripMenuItem();
		this.StripSeparator_L4 = new Forms.ToolStripSeparator();
		this.StripMenu_DeleteItem = new Forms.ToolStripMenuItem();
		this.StripMenu_AttributeChange = new Forms.ToolStripMenuItem();
		this.StripSeparator_L5 = new Forms.ToolStripSeparator();
		this.StripMenu_VerInfo = new Forms.ToolStripMenuItem();
		this.ContextMenu_Notify = new Forms.ContextMenuStrip(this.components);
		this.StripMenu_Setting = new Forms.ToolStripMenuItem();
		this.StripMenu_TaskBar = new Forms.ToolStripMenuItem();
		this.StripSeparator_N1 = new Forms.ToolStripSeparator();
		this.StripMenu_About = new Forms.ToolStripMenuItem();
		this.StripSeparator_N2 = new Forms.ToolStripSeparator();
		this.StripMenu_Quit = new Forms.ToolStripMenuItem();
		this.ImageList1 = new Forms.ImageList(this.components);
		this.ImageList2 = new Forms.ImageList(this.components);
		this.ToolTip = new Forms.ToolTip(this.components);
		this.Btn_Erase = new Forms.Button();
		this.Btn_Undo = new Forms.Button();
		this.Lbl_Mode_Lamp_1 = new Forms.Label();
		this.Lbl_Mode_Lamp_2 = new Forms.Label();
		this.Lbl_CheckLamp = new Forms.Label();
		this.Btn_Col0Reset = new UserLib.ButtonEx();
		this.Btn_Col2Reset = new UserLib.ButtonEx();
		this.DelaySettingTimer = new Forms.Timer(this.components);
		this.Notify_Icon = new Forms.NotifyIcon(this.components);
		this.Btn_Dummy = new Forms.Button();
		this.Btn_Open = new UserLib.ButtonEx();
		this.Lbl_Attr_R = new UserLib.LabelSL();
		this.Lbl_Attr_H = new UserLib.LabelSL();
		this.Lbl_Attr_S = new UserLib.LabelSL();
		this.Lbl_Items = new UserLib.LabelSL();
		this.Btn_Clear_1 = new UserLib.ButtonEx();
		this.Btn_Clear_2 = new UserLib.ButtonEx();
		this.Btn_ChckMode = new UserLib.ButtonEx();
		this.Btn_TreeMode = new UserLib.ButtonEx();
		this.Btn_FileMode = new UserLib.ButtonEx();
		this.ProgressBar = new UserLib.FlatProgressBar();
		this.Btn_Exec = new UserLib.ButtonEx();
		this.ListView = new UserLib.ListViewEx();
		this.Column_0 = new Forms.ColumnHeader();
		this.Column_1 = new Forms.ColumnHeader();
		this.Column_2 = new Forms.ColumnHeader();
		this.GroupBox1 = new UserLib.GroupBoxEx();
		this.Lbl_Blank1 = new Forms.Label();
		this.Lbl_Blank2 = new Forms.Label();
		this.Cmb_File = new UserLib.ComboBoxEx();
		this.Cmb_Ext = new UserLib.ComboBoxEx();
		this.Cmb_Num = new UserLib.ComboBoxEx();
		this.Cmb_Text_1 = new UserLib.ComboBoxEx();
		this.Cmb_Text_2 = new UserLib.ComboBoxEx();
		this.Label1 = new UserLib.LabelSL();
		this.Label2 = new UserLib.LabelSL();
		this.Label3 = new UserLib.LabelSL();
		this.Label4 = new UserLib.LabelSL();
		this.GroupBox2 = new UserLib.GroupBoxEx();
		this.ContextMenu_Setting.SuspendLayout();
		this.ContextMenu_ListView.SuspendLayout();
		this.ContextMenu_Notify.SuspendLayout();
		this.GroupBox1.SuspendLayout();
		this.SuspendLayout();
		//
		//ContextMenu_Setting
		//
		this.ContextMenu_Setting.Items.AddRange(new Forms.ToolStripItem[] { this.StripMenu_BaseSetting, this.StripMenu_ExtSetting, this.StripSeparator_S1, this.StripMenu_IniOpen, this.StripMenu_UndoOpen, this.StripMenu_LogOpen });
		this.ContextMenu_Setting.Name = "ContextMenu_Setting";
		this.ContextMenu_Setting.Size = new Drawing.Size(214, 120);
		//
		//StripMenu_BaseSetting
		//
		this.StripMenu_BaseSetting.DropDownItems.AddRange(new Forms.ToolStripItem[] { this.StripMenu_DialogBox, this.StripMenu_ToolTip, this.StripMenu_MsgSound, this.StripMenu_LogWrite, this.StripMenu_IniSave, this.StripSeparator_S_B1, this.StripMenu_FontSize });
		this.StripMenu_BaseSetting.Name = "StripMenu_BaseSetting";
		this.StripMenu_BaseSetting.Size = new Drawing.Size(213, 22);
		this.StripMenu_BaseSetting.Text = "基本設定";
		//
		//StripMenu_DialogBox
		//
		this.StripMenu_DialogBox.CheckOnClick = true;
		this.StripMenu_DialogBox.Name = "StripMenu_DialogBox";
		this.StripMenu_DialogBox.Size = new Drawing.Size(213, 22);
		this.StripMenu_DialogBox.Text = "OS既定のダイアログボックス";
		//
		//StripMenu_ToolTip
		//
		this.StripMenu_ToolTip.Name = "StripMenu_ToolTip";
		this.StripMenu_ToolTip.Size = new Drawing.Size(213, 22);
		this.StripMenu_ToolTip.Text = "ツールチップ表示";
		//
		//StripMenu_MsgSound
		//
		this.StripMenu_MsgSound.CheckOnClick = true;
		this.StripMenu_MsgSound.Name = "StripMenu_MsgSound";
		this.StripMenu_MsgSound.Size = new Drawing.Size(213, 22);
		this.StripMenu_MsgSound.Text = "メッセージサウンド";
		//
		//StripMenu_LogWrite
		//
		this.StripMenu_LogWrite.CheckOnClick = true;
		this.StripMenu_LogWrite.Name = "StripMenu_LogWrite";
		this.StripMenu_LogWrite.Size = new Drawing.Size(213, 22);
		this.StripMenu_LogWrite.Text = "ログ書き込み";
		//
		//StripMenu_IniSave
		//
		this.StripMenu_IniSave.CheckOnClick = true;
		this.StripMenu_IniSave.Name = "StripMenu_IniSave";
		this.StripMenu_IniSave.Size = new Drawing.Size(213, 22);
		this.StripMenu_IniSave.Text = "設定ファイル書き込み";
		//
		//StripSeparator_S_B1
		//
		this.StripSeparator_S_B1.Name = "StripSeparator_S_B1";
		this.StripSeparator_S_B1.Size = new Drawing.Size(210, 6);
		//
		//StripMenu_FontSize
		//
		this.StripMenu_FontSize.DropDownItems.AddRange(new Forms.ToolStripItem[] { this.StripMenu_Cmb_FontSize });
		this.StripMenu_FontSize.Name = "StripMenu_FontSize";
		this.StripMenu_FontSize.Size = new Drawing.Size(213, 22);
		this.StripMenu_FontSize.Text = "フォントサイズ";
		//
		//StripMenu_Cmb_FontSize
		//
		this.StripMenu_Cmb_FontSize.DropDownStyle = Forms.ComboBoxStyle.DropDownList;
		this.StripMenu_Cmb_FontSize.Font = new Drawing.Font("Verdana", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.StripMenu_Cmb_FontSize.Name = "StripMenu_Cmb_FontSize";
		this.StripMenu_Cmb_FontSize.Size = new Drawing.Size(90, 22);
		//
		//StripMenu_ExtSetting
		//
		this.StripMenu_ExtSetting.DropDownItems.AddRange(new Forms.ToolStripItem[] { this.StripMenu_GridLines, this.StripMenu_CtrlUpDown, this.StripSeparator_S_E1, this.StripMenu_Emphasis, this.StripSeparator_S_E2, this.StripMenu_Culture, this.StripMenu_DateTimeFormat });
		this.StripMenu_ExtSetting.Name = "StripMenu_ExtSetting";
		this.StripMenu_ExtSetting.Size = new Drawing.Size(213, 22);
		this.StripMenu_ExtSetting.Text = "拡張設定";
		//
		//StripMenu_GridLines
		//
		this.StripMenu_GridLines.CheckOnClick = true;
		this.StripMenu_GridLines.Name = "StripMenu_GridLines";
		this.StripMenu_GridLines.Size = new Drawing.Size(176, 22);
		this.StripMenu_GridLines.Text = "グリッド線";
		//
		//StripMenu_CtrlUpDown
		//
		this.StripMenu_CtrlUpDown.CheckOnClick = true;
		this.StripMenu_CtrlUpDown.Name = "StripMenu_CtrlUpDown";
		this.StripMenu_CtrlUpDown.Size = new Drawing.Size(176, 22);
		this.StripMenu_CtrlUpDown.Text = "[Ctrl] + [↑,↓]";
		//
		//StripSeparator_S_E1
		//
		this.StripSeparator_S_E1.Name = "StripSeparator_S_E1";
		this.StripSeparator_S_E1.Size = new Drawing.Size(173, 6);
		//
		//StripMenu_Emphasis
		//
		this.StripMenu_Emphasis.DropDownItems.AddRange(new Forms.ToolStripItem[] { this.StripMenu_E0, this.StripMenu_E1, this.StripMenu_E2, this.StripMenu_E3 });
		this.StripMenu_Emphasis.Name = "StripMenu_Emphasis";
		this.StripMenu_Emphasis.Size = new Drawing.Size(176, 22);
		this.StripMenu_Emphasis.Text = "強調表示";
		//
		//StripMenu_E0
		//
		this.StripMenu_E0.Checked = true;
		this.StripMenu_E0.CheckState = Forms.CheckState.Indeterminate;
		this.StripMenu_E0.Name = "StripMenu_E0";
		this.StripMenu_E0.Size = new Drawing.Size(98, 22);
		this.StripMenu_E0.Text = "なし";
		//
		//StripMenu_E1
		//
		this.StripMenu_E1.Name = "StripMenu_E1";
		this.StripMenu_E1.Size = new Drawing.Size(98, 22);
		this.StripMenu_E1.Text = "淡い";
		//
		//StripMenu_E2
		//
		this.StripMenu_E2.Name = "StripMenu_E2";
		this.StripMenu_E2.Size = new Drawing.Size(98, 22);
		this.StripMenu_E2.Text = "  ↕";
		//
		//StripMenu_E3
		//
		this.StripMenu_E3.Name = "StripMenu_E3";
		this.StripMenu_E3.Size = new Drawing.Size(98, 22);
		this.StripMenu_E3.Text = "濃い";
		//
		//StripSeparator_S_E2
		//
		this.StripSeparator_S_E2.Name = "StripSeparator_S_E2";
		this.StripSeparator_S_E2.Size = new Drawing.Size(173, 6);
		//
		//StripMenu_Culture
		//
		this.StripMenu_Culture.DropDownItems.AddRange(new Forms.ToolStripItem[] { this.StripMenu_Cmb_Culture });
		this.StripMenu_Culture.Name = "StripMenu_Culture";
		this.StripMenu_Culture.Size = new Drawing.Size(176, 22);
		this.StripMenu_Culture.Text = "カルチャ";
		//
		//StripMenu_Cmb_Culture
		//
		this.StripMenu_Cmb_Culture.DropDownStyle = Forms.ComboBoxStyle.DropDownList;
		this.StripMenu_Cmb_Culture.Font = new Drawing.Font("Verdana", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.StripMenu_Cmb_Culture.Items.AddRange(new object[] { "ja-JP", "en-US" });
		this.StripMenu_Cmb_Culture.Name = "StripMenu_Cmb_Culture";
		this.StripMenu_Cmb_Culture.Size = new Drawing.Size(75, 22);
		//
		//StripMenu_DateTimeFormat
		//
		this.StripMenu_DateTimeFormat.DropDownItems.AddRange(new Forms.ToolStripItem[] { this.StripMenu_Cmb_DateTimeFormat });
		this.StripMenu_DateTimeFormat.Name = "StripMenu_DateTimeFormat";
		this.StripMenu_DateTimeFormat.Size = new Drawing.Size(176, 22);
		this.StripMenu_DateTimeFormat.Text = "日時ファイル名書式";
		//
		//StripMenu_Cmb_DateTimeFormat
		//
		this.StripMenu_Cmb_DateTimeFormat.DropDownStyle = Forms.ComboBoxStyle.DropDownList;
		this.StripMenu_Cmb_DateTimeFormat.Font = new Drawing.Font("Verdana", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.StripMenu_Cmb_DateTimeFormat.Items.AddRange(new object[] { "yyyyMMdd HHmmss", "ddMMyyyy HHmmss", "MMddyyyy HHmmss", "yyyy-MM-dd HHmmss", "dd-MM-yyyy HHmmss", "MM-dd-yyyy HHmmss", "MMM dd, yyyy HHmmss", "MMMM dd, yyyy HHmmss" });
		this.StripMenu_Cmb_DateTimeFormat.Name = "StripMenu_Cmb_DateTimeFormat";
		this.StripMenu_Cmb_DateTimeFormat.Size = new Drawing.Size(180, 22);
		//
		//StripSeparator_S1
		//
		this.StripSeparator_S1.Name = "StripSeparator_S1";
		this.StripSeparator_S1.Size = new Drawing.Size(210, 6);
		//
		//StripMenu_IniOpen
		//
		this.StripMenu_IniOpen.Name = "StripMenu_IniOpen";
		this.StripMenu_IniOpen.Size = new Drawing.Size(213, 22);
		this.StripMenu_IniOpen.Text = "設定ファイルをメモ帳で開く";
		//
		//StripMenu_UndoOpen
		//
		this.StripMenu_UndoOpen.Name = "StripMenu_UndoOpen";
		this.StripMenu_UndoOpen.Size = new Drawing.Size(213, 22);
		this.StripMenu_UndoOpen.Text = "Undoファイルをメモ帳で開く";
		//
		//StripMenu_LogOpen
		//
		this.StripMenu_LogOpen.Name = "StripMenu_LogOpen";
		this.StripMenu_LogOpen.Size = new Drawing.Size(213, 22);
		this.StripMenu_LogOpen.Text = "ログファイルをメモ帳で開く";
		//
		//ContextMenu_ListView
		//
		this.ContextMenu_ListView.Items.AddRange(new Forms.ToolStripItem[] { this.StripMenu_SelectConversion, this.StripSeparator_L1, this.StripMenu_NameAcquisition, this.StripSeparator_L2, this.StripMenu_Open, this.StripSeparator_L3, this.StripMenu_SelectAllItem, this.StripMenu_ToggleSelection, this.StripSeparator_L4, this.StripMenu_DeleteItem, this.StripMenu_AttributeChange, this.StripSeparator_L5, this.StripMenu_VerInfo });
		this.ContextMenu_ListView.Name = "ContextMenu_ListView";
		this.ContextMenu_ListView.Size = new Drawing.Size(156, 210);
		//
		//StripMenu_SelectConversion
		//
		this.StripMenu_SelectConversion.Image = global::My.Resources.Resources.Conversion_16x16_Blue;
		this.StripMenu_SelectConversion.Name = "StripMenu_SelectConversion";
		this.StripMenu_SelectConversion.Size = new Drawing.Size(155, 22);
		this.StripMenu_SelectConversion.Text = "変換";
		//
		//StripSeparator_L1
		//
		this.StripSeparator_L1.Name = "StripSeparator_L1";
		this.StripSeparator_L1.Size = new Drawing.Size(152, 6);
		//
		//StripMenu_NameAcquisition
		//
		this.StripMenu_NameAcquisition.Name = "StripMenu_NameAcquisition";
		this.StripMenu_NameAcquisition.Size = new Drawing.Size(155, 22);
		this.StripMenu_NameAcquisition.Text = "名前取得";
		//
		//StripSeparator_L2
		//
		this.StripSeparator_L2.Name = "StripSeparator_L2";
		this.StripSeparator_L2.Size = new Drawing.Size(152, 6);
		//
		//StripMenu_Open
		//
		this.StripMenu_Open.Image = global::My.Resources.Resources.Folder_Open_16x16;
		this.StripMenu_Open.Name = "StripMenu_Open";
		this.StripMenu_Open.Size = new Drawing.Size(155, 22);
		this.StripMenu_Open.Text = "開く";
		//
		//StripSeparator_L3
		//
		this.StripSeparator_L3.Name = "StripSeparator_L3";
		this.StripSeparator_L3.Size = new Drawing.Size(152, 6);
		//
		//StripMenu_SelectAllItem
		//
		this.StripMenu_SelectAllItem.Name = "StripMenu_SelectAllItem";
		this.StripMenu_SelectAllItem.Size = new Drawing.Size(155, 22);
		this.StripMenu_SelectAllItem.Text = "すべて選択";
		//
		//StripMenu_ToggleSelection
		//
		this.StripMenu_ToggleSelection.Name = "StripMenu_ToggleSelection";
		this.StripMenu_ToggleSelection.Size = new Drawing.Size(155, 22);
		this.StripMenu_ToggleSelection.Text = "選択の切り替え";
		//
		//StripSeparator_L4
		//
		this.StripSeparator_L4.Name = "StripSeparator_L4";
		this.StripSeparator_L4.Size = new Drawing.Size(152, 6);
		//
		//StripMenu_DeleteItem
		//
		this.StripMenu_DeleteItem.Image = global::My.Resources.Resources.Delete_16x16;
		this.StripMenu_DeleteItem.Name = "StripMenu_DeleteItem";
		this.StripMenu_DeleteItem.Size = new Drawing.Size(155, 22);
		this.StripMenu_DeleteItem.Text = "削除";
		//
		//StripMenu_AttributeChange
		//
		this.StripMenu_AttributeChange.Image = global::My.Resources.Resources.Conversion_16x16_Red;
		this.StripMenu_AttributeChange.Name = "StripMenu_AttributeChange";
		this.StripMenu_AttributeChange.Size = new Drawing.Size(155, 22);
		this.StripMenu_AttributeChange.Text = "属性の変更";
		//
		//StripSeparator_L5
		//
		this.StripSeparator_L5.Name = "StripSeparator_L5";
		this.StripSeparator_L5.Size = new Drawing.Size(152, 6);
		//
		//StripMenu_VerInfo
		//
		this.StripMenu_VerInfo.Image = global::My.Resources.Resources.Info_16x16;
		this.StripMenu_VerInfo.Name = "StripMenu_VerInfo";
		this.StripMenu_VerInfo.Size = new Drawing.Size(155, 22);
		this.StripMenu_VerInfo.Text = "バージョン情報";
		//
		//ContextMenu_Notify
		//
		this.ContextMenu_Notify.Items.AddRange(new Forms.ToolStripItem[] { this.StripMenu_Setting, this.StripMenu_TaskBar, this.StripSeparator_N1, this.StripMenu_About, this.StripSeparator_N2, this.StripMenu_Quit });
		this.ContextMenu_Notify.Name = "ContextMenu_Notify";
		this.ContextMenu_Notify.ShowCheckMargin = true;
		this.ContextMenu_Notify.ShowImageMargin = false;
		this.ContextMenu_Notify.Size = new Drawing.Size(159, 104);
		//
		//StripMenu_Setting
		//
		this.StripMenu_Setting.Name = "StripMenu_Setting";
		this.StripMenu_Setting.Size = new Drawing.Size(158, 22);
		this.StripMenu_Setting.Text = "  設定  [F1]";
		//
		//StripMenu_TaskBar
		//
		this.StripMenu_TaskBar.Checked = true;
		this.StripMenu_TaskBar.CheckOnClick = true;
		this.StripMenu_TaskBar.CheckState = Forms.CheckState.Checked;
		this.StripMenu_TaskBar.Name = "StripMenu_TaskBar";
		this.StripMenu_TaskBar.Size = new Drawing.Size(158, 22);
		this.StripMenu_TaskBar.Text = "  タスクバー表示";
		//
		//StripSeparator_N1
		//
		this.StripSeparator_N1.Name = "StripSeparator_N1";
		this.StripSeparator_N1.Size = new Drawing.Size(155, 6);
		//
		//StripMenu_About
		//
		this.StripMenu_About.Name = "StripMenu_About";
		this.StripMenu_About.Size = new Drawing.Size(158, 22);
		this.StripMenu_About.Text = "  バージョン情報";
		//
		//StripSeparator_N2
		//
		this.StripSeparator_N2.Name = "StripSeparator_N2";
		this.StripSeparator_N2.Size = new Drawing.Size(155, 6);
		//
		//StripMenu_Quit
		//
		this.StripMenu_Quit.Name = "StripMenu_Quit";
		this.StripMenu_Quit.Size = new Drawing.Size(158, 22);
		this.StripMenu_Quit.Text = "  終了";
		//
		//ImageList1
		//
		this.ImageList1.ImageStream = (Forms.ImageListStreamer)resources.GetObject("ImageList1.ImageStream");
		this.ImageList1.TransparentColor = Drawing.Color.Transparent;
		this.ImageList1.Images.SetKeyName(0, "Folder_Open_16x16.png");
		this.ImageList1.Images.SetKeyName(1, "File_16x16.png");
		this.ImageList1.Images.SetKeyName(2, "Folder_Close_16x16.png");
		this.ImageList1.Images.SetKeyName(3, "Star_16x16.png");
		this.ImageList1.Images.SetKeyName(4, "List_16x16.png");
		this.ImageList1.Images.SetKeyName(5, "Directory_16x16.png");
		this.ImageList1.Images.SetKeyName(6, "Tree_16x16.png");
		this.ImageList1.Images.SetKeyName(7, "Arrow_Left_16x16.png");
		this.ImageList1.Images.SetKeyName(8, "Arrow_Right_16x16.png");
		this.ImageList1.Images.SetKeyName(9, "Delete_16x16.png");
		this.ImageList1.Images.SetKeyName(10, "Check_16x16.png");
		this.ImageList1.Images.SetKeyName(11, "Undo_16x16.png");
		this.ImageList1.Images.SetKeyName(12, "Erase_All_16x16.png");
		//
		//ImageList2
		//
		this.ImageList2.ImageStream = (Forms.ImageListStreamer)resources.GetObject("ImageList2.ImageStream");
		this.ImageList2.TransparentColor = Drawing.Color.Transparent;
		this.ImageList2.Images.SetKeyName(0, "File_14x15.png");
		this.ImageList2.Images.SetKeyName(1, "Folder_14x15.png");
		//
		//ToolTip
		//
		this.ToolTip.Active = false;
		//
		//Btn_Erase
		//
		this.Btn_Erase.Anchor = Forms.AnchorStyles.Top | Forms.AnchorStyles.Right;
		this.Btn_Erase.Enabled = false;
		this.Btn_Erase.FlatAppearance.BorderSize = 0;
		this.Btn_Erase.FlatStyle = Forms.FlatStyle.Flat;
		this.Btn_Erase.ImageIndex = 12;
		this.Btn_Erase.ImageList = this.ImageList1;
		this.Btn_Erase.Location = new Drawing.Point(291, 3);
		this.Btn_Erase.Name = "Btn_Erase";
		this.Btn_Erase.Padding = new Forms.Padding(0, 0, 2, 1);
		this.Btn_Erase.Size = new Drawing.Size(22, 22);
		this.Btn_Erase.TabIndex = 3;
		this.Btn_Erase.TabStop = false;
		this.ToolTip.SetToolTip(this.Btn_Erase, "リストをクリアします。" + Constants.vbCrLf + "処理済のファイルをリストから削除します。");
		//
		//Btn_Undo
		//
		this.Btn_Undo.Anchor = Forms.AnchorStyles.Top | Forms.AnchorStyles.Right;
		this.Btn_Undo.Enabled = false;
		this.Btn_Undo.FlatAppearance.BorderSize = 0;
		this.Btn_Undo.FlatStyle = Forms.FlatStyle.Flat;
		this.Btn_Undo.ImageIndex = 11;
		this.Btn_Undo.ImageList = this.ImageList1;
		this.Btn_Undo.Location = new Drawing.Point(323, 3);
		this.Btn_Undo.Name = "Btn_Undo";
		this.Btn_Undo.Padding = new Forms.Padding(0, 0, 2, 1);
		this.Btn_Undo.Size = new Drawing.Size(22, 22);
		this.Btn_Undo.TabIndex = 4;
		this.Btn_Undo.TabStop = false;
		this.ToolTip.SetToolTip(this.Btn_Undo, "１つ前の操作を元に戻します。");
		//
		//Btn_Clear_1
		//
		this.Btn_Clear_1.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_Clear_1.FlatAppearance.BorderColor = Drawing.SystemColors.ControlDark;
		this.Btn_Clear_1.FlatAppearance.MouseDownBackColor = Drawing.SystemColors.Control;
		this.Btn_Clear_1.FlatStyle = Forms.FlatStyle.Flat;
		this.Btn_Clear_1.Location = new Drawing.Point(281, 207);
		this.Btn_Clear_1.Name = "Btn_Clear_1";
		this.Btn_Clear_1.Size = new Drawing.Size(12, 12);
		this.Btn_Clear_1.TabIndex = 11;
		this.Btn_Clear_1.TabStop = false;
		this.ToolTip.SetToolTip(this.Btn_Clear_1, "コンボボックスの内容をクリアします。");
		this.Btn_Clear_1.Visible = false;
		//
		//Btn_Clear_2
		//
		this.Btn_Clear_2.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_Clear_2.FlatAppearance.BorderColor = Drawing.SystemColors.ControlDark;
		this.Btn_Clear_2.FlatAppearance.MouseDownBackColor = Drawing.SystemColors.Control;
		this.Btn_Clear_2.FlatStyle = Forms.FlatStyle.Flat;
		this.Btn_Clear_2.Location = new Drawing.Point(281, 247);
		this.Btn_Clear_2.Name = "Btn_Clear_2";
		this.Btn_Clear_2.Size = new Drawing.Size(12, 12);
		this.Btn_Clear_2.TabIndex = 14;
		this.Btn_Clear_2.TabStop = false;
		this.ToolTip.SetToolTip(this.Btn_Clear_2, "コンボボックスの内容をクリアします。");
		this.Btn_Clear_2.Visible = false;
		//
		//Lbl_Mode_Lamp_1
		//
		this.Lbl_Mode_Lamp_1.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Lbl_Mode_Lamp_1.Image = global::My.Resources.Resources.Dot_4x4_Red;
		this.Lbl_Mode_Lamp_1.Location = new Drawing.Point(310, 201);
		this.Lbl_Mode_Lamp_1.Name = "Lbl_Mode_Lamp_1";
		this.Lbl_Mode_Lamp_1.Size = new Drawing.Size(12, 6);
		this.Lbl_Mode_Lamp_1.TabIndex = 16;
		this.ToolTip.SetToolTip(this.Lbl_Mode_Lamp_1, "表示モードを解除します。");
		//
		//Lbl_Mode_Lamp_2
		//
		this.Lbl_Mode_Lamp_2.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Lbl_Mode_Lamp_2.Enabled = false;
		this.Lbl_Mode_Lamp_2.Image = global::My.Resources.Resources.Dot_4x4_Red;
		this.Lbl_Mode_Lamp_2.Location = new Drawing.Point(338, 201);
		this.Lbl_Mode_Lamp_2.Name = "Lbl_Mode_Lamp_2";
		this.Lbl_Mode_Lamp_2.Size = new Drawing.Size(12, 6);
		this.Lbl_Mode_Lamp_2.TabIndex = 16;
		this.ToolTip.SetToolTip(this.Lbl_Mode_Lamp_2, "表示モードを解除します。");
		//
		//Lbl_CheckLamp
		//
		this.Lbl_CheckLamp.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Lbl_CheckLamp.Image = global::My.Resources.Resources.Dot_4x4_LightSeaGreen;
		this.Lbl_CheckLamp.Location = new Drawing.Point(370, 201);
		this.Lbl_CheckLamp.Name = "Lbl_CheckLamp";
		this.Lbl_CheckLamp.Size = new Drawing.Size(12, 6);
		this.Lbl_CheckLamp.TabIndex = 17;
		this.ToolTip.SetToolTip(this.Lbl_CheckLamp, "確認モードを解除します。");
		//
		//Btn_Col0Reset
		//
		this.Btn_Col0Reset.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_Col0Reset.GradationEffect = UserLib.ButtonEx.Gradation.Weak;
		this.Btn_Col0Reset.HoverEffect = UserLib.ButtonEx.Hover.Light;
		this.Btn_Col0Reset.ImageIndex = 7;
		this.Btn_Col0Reset.ImageList = this.ImageList1;
		this.Btn_Col0Reset.Location = new Drawing.Point(304, 208);
		this.Btn_Col0Reset.Name = "Btn_Col0Reset";
		this.Btn_Col0Reset.Size = new Drawing.Size(24, 24);
		this.Btn_Col0Reset.TabIndex = 18;
		this.Btn_Col0Reset.TabStop = false;
		this.ToolTip.SetToolTip(this.Btn_Col0Reset, "表示モードを 'Smart' モードにします。");
		//
		//Btn_Col2Reset
		//
		this.Btn_Col2Reset.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_Col2Reset.GradationEffect = UserLib.ButtonEx.Gradation.Weak;
		this.Btn_Col2Reset.HoverEffect = UserLib.ButtonEx.Hover.Light;
		this.Btn_Col2Reset.ImageIndex = 8;
		this.Btn_Col2Reset.ImageList = this.ImageList1;
		this.Btn_Col2Reset.Location = new Drawing.Point(332, 208);
		this.Btn_Col2Reset.Name = "Btn_Col2Reset";
		this.Btn_Col2Reset.Size = new Drawing.Size(24, 24);
		this.Btn_Col2Reset.TabIndex = 19;
		this.Btn_Col2Reset.TabStop = false;
		this.ToolTip.SetToolTip(this.Btn_Col2Reset, "表示モードを 'Path' モードにします。");
		//
		//Notify_Icon
		//
		this.Notify_Icon.ContextMenuStrip = this.ContextMenu_Notify;
		this.Notify_Icon.Icon = (Drawing.Icon)resources.GetObject("Notify_Icon.Icon");
		this.Notify_Icon.Visible = true;
		//
		//Btn_Dummy
		//
		this.Btn_Dummy.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_Dummy.Enabled = false;
		this.Btn_Dummy.FlatStyle = Forms.FlatStyle.Popup;
		this.Btn_Dummy.Font = new Drawing.Font("Verdana", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.Btn_Dummy.ForeColor = Drawing.SystemColors.ControlText;
		this.Btn_Dummy.Location = new Drawing.Point(306, 265);
		this.Btn_Dummy.Name = "Btn_Dummy";
		this.Btn_Dummy.Size = new Drawing.Size(140, 22);
		this.Btn_Dummy.TabIndex = 25;
		this.Btn_Dummy.Text = "Dummy";
		//
		//Btn_Open
		//
		this.Btn_Open.FlatAppearance.BorderSize = 0;
		this.Btn_Open.GradationEffect = UserLib.ButtonEx.Gradation.Weak;
		this.Btn_Open.HoverEffect = UserLib.ButtonEx.Hover.Light;
		this.Btn_Open.ImageIndex = 0;
		this.Btn_Open.ImageList = this.ImageList1;
		this.Btn_Open.Location = new Drawing.Point(79, 3);
		this.Btn_Open.Name = "Btn_Open";
		this.Btn_Open.Size = new Drawing.Size(22, 22);
		this.Btn_Open.TabIndex = 1;
		//
		//Lbl_Attr_R
		//
		this.Lbl_Attr_R.AutoTrim = true;
		this.Lbl_Attr_R.FixHeight = 22;
		this.Lbl_Attr_R.Font = new Drawing.Font("Tahoma", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.Lbl_Attr_R.ForeColor = Drawing.SystemColors.InactiveCaption;
		this.Lbl_Attr_R.HoverEffect = true;
		this.Lbl_Attr_R.Location = new Drawing.Point(107, 3);
		this.Lbl_Attr_R.Name = "Lbl_Attr_R";
		this.Lbl_Attr_R.Size = new Drawing.Size(12, 22);
		this.Lbl_Attr_R.TabIndex = 2;
		this.Lbl_Attr_R.TextValue = "R";
		//
		//Lbl_Attr_H
		//
		this.Lbl_Attr_H.AutoTrim = true;
		this.Lbl_Attr_H.FixHeight = 22;
		this.Lbl_Attr_H.Font = new Drawing.Font("Tahoma", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.Lbl_Attr_H.ForeColor = Drawing.SystemColors.InactiveCaption;
		this.Lbl_Attr_H.HoverEffect = true;
		this.Lbl_Attr_H.Location = new Drawing.Point(121, 3);
		this.Lbl_Attr_H.Name = "Lbl_Attr_H";
		this.Lbl_Attr_H.Size = new Drawing.Size(13, 22);
		this.Lbl_Attr_H.TabIndex = 2;
		this.Lbl_Attr_H.TextValue = "H";
		//
		//Lbl_Attr_S
		//
		this.Lbl_Attr_S.AutoTrim = true;
		this.Lbl_Attr_S.FixHeight = 22;
		this.Lbl_Attr_S.Font = new Drawing.Font("Tahoma", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.Lbl_Attr_S.ForeColor = Drawing.SystemColors.InactiveCaption;
		this.Lbl_Attr_S.HoverEffect = true;
		this.Lbl_Attr_S.Location = new Drawing.Point(135, 3);
		this.Lbl_Attr_S.Name = "Lbl_Attr_S";
		this.Lbl_Attr_S.Size = new Drawing.Size(11, 22);
		this.Lbl_Attr_S.TabIndex = 2;
		this.Lbl_Attr_S.TextValue = "S";
		//
		//Lbl_Items
		//
		this.Lbl_Items.Anchor = Forms.AnchorStyles.Top | Forms.AnchorStyles.Right;
		this.Lbl_Items.AutoSize = false;
		this.Lbl_Items.AutoTrim = true;
		this.Lbl_Items.Font = new Drawing.Font("Tahoma", 9f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.Lbl_Items.ForeColor = Drawing.SystemColors.ControlDarkDark;
		this.Lbl_Items.Location = new Drawing.Point(352, 3);
		this.Lbl_Items.Name = "Lbl_Items";
		this.Lbl_Items.Size = new Drawing.Size(88, 22);
		this.Lbl_Items.TabIndex = 2;
		this.Lbl_Items.TextAlign = UserLib.LabelSL.Alignment.Right;
		this.Lbl_Items.TextValue = "000,000 items";
		//
		//Btn_ChckMode
		//
		this.Btn_ChckMode.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_ChckMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak;
		this.Btn_ChckMode.HoverEffect = UserLib.ButtonEx.Hover.Light;
		this.Btn_ChckMode.ImageIndex = 9;
		this.Btn_ChckMode.ImageList = this.ImageList1;
		this.Btn_ChckMode.Location = new Drawing.Point(364, 208);
		this.Btn_ChckMode.Name = "Btn_ChckMode";
		this.Btn_ChckMode.Size = new Drawing.Size(24, 24);
		this.Btn_ChckMode.TabIndex = 20;
		this.Btn_ChckMode.TabStop = false;
		//
		//Btn_TreeMode
		//
		this.Btn_TreeMode.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_TreeMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak;
		this.Btn_TreeMode.HoverEffect = UserLib.ButtonEx.Hover.Light;
		this.Btn_TreeMode.ImageIndex = 4;
		this.Btn_TreeMode.ImageList = this.ImageList1;
		this.Btn_TreeMode.Location = new Drawing.Point(396, 208);
		this.Btn_TreeMode.Name = "Btn_TreeMode";
		this.Btn_TreeMode.Size = new Drawing.Size(24, 24);
		this.Btn_TreeMode.TabIndex = 21;
		this.Btn_TreeMode.TabStop = false;
		//
		//Btn_FileMode
		//
		this.Btn_FileMode.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_FileMode.GradationEffect = UserLib.ButtonEx.Gradation.Weak;
		this.Btn_FileMode.HoverEffect = UserLib.ButtonEx.Hover.Light;
		this.Btn_FileMode.ImageIndex = 1;
		this.Btn_FileMode.ImageList = this.ImageList1;
		this.Btn_FileMode.Location = new Drawing.Point(424, 208);
		this.Btn_FileMode.Name = "Btn_FileMode";
		this.Btn_FileMode.Size = new Drawing.Size(24, 24);
		this.Btn_FileMode.TabIndex = 22;
		this.Btn_FileMode.TabStop = false;
		//
		//ProgressBar
		//
		this.ProgressBar.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.ProgressBar.BackColor = Drawing.SystemColors.Window;
		this.ProgressBar.GradationEffect = UserLib.FlatProgressBar.Gradation.Normal;
		this.ProgressBar.Location = new Drawing.Point(304, 257);
		this.ProgressBar.Name = "ProgressBar";
		this.ProgressBar.Size = new Drawing.Size(144, 6);
		this.ProgressBar.TabIndex = 23;
		this.ProgressBar.Value = 100;
		this.ProgressBar.Visible = false;
		//
		//Btn_Exec
		//
		this.Btn_Exec.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Right;
		this.Btn_Exec.DisabledColorState = false;
		this.Btn_Exec.Enabled = false;
		this.Btn_Exec.HoverEffect = UserLib.ButtonEx.Hover.Light;
		this.Btn_Exec.Location = new Drawing.Point(304, 263);
		this.Btn_Exec.Name = "Btn_Exec";
		this.Btn_Exec.Size = new Drawing.Size(144, 26);
		this.Btn_Exec.TabIndex = 24;
		this.Btn_Exec.Text = "実  行";
		//
		//ListView
		//
		this.ListView.Anchor = Forms.AnchorStyles.Top | Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left | Forms.AnchorStyles.Right;
		this.ListView.ColumnPaddingWidth = 6;
		this.ListView.Columns.AddRange(new Forms.ColumnHeader[] { this.Column_0, this.Column_1, this.Column_2 });
		this.ListView.ContextMenuStrip = this.ContextMenu_ListView;
		this.ListView.Font = new Drawing.Font("MeiryoKe_UIGothic", 9.75f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 128);
		this.ListView.FullRowSelect = true;
		this.ListView.GridLines = true;
		this.ListView.HeaderVisual = UserLib.ListViewEx.Header.Gradation;
		this.ListView.HideSelection = false;
		this.ListView.Location = new Drawing.Point(9, 28);
		this.ListView.MarkerPaddingWidth = 8;
		this.ListView.MinDrawTextWidth = 4;
		this.ListView.Name = "ListView";
		this.ListView.OwnerDraw = true;
		this.ListView.Size = new Drawing.Size(434, 165);
		this.ListView.SmallImageList = this.ImageList2;
		this.ListView.TabIndex = 5;
		this.ListView.UseCompatibleStateImageBehavior = false;
		this.ListView.View = Forms.View.Details;
		//
		//Column_0
		//
		this.Column_0.Text = " ";
		this.Column_0.Width = 19;
		//
		//Column_1
		//
		this.Column_1.Text = "名前";
		this.Column_1.Width = 340;
		//
		//Column_2
		//
		this.Column_2.Text = "拡張子";
		this.Column_2.Width = 71;
		//
		//GroupBox1
		//
		this.GroupBox1.Anchor = Forms.AnchorStyles.Top | Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left | Forms.AnchorStyles.Right;
		this.GroupBox1.BorderEraseWidth = 92;
		this.GroupBox1.Controls.Add(this.Lbl_Blank1);
		this.GroupBox1.Controls.Add(this.Lbl_Blank2);
		this.GroupBox1.HoverEffect = true;
		this.GroupBox1.Location = new Drawing.Point(4, 8);
		this.GroupBox1.Name = "GroupBox1";
		this.GroupBox1.Size = new Drawing.Size(444, 190);
		this.GroupBox1.TabIndex = 0;
		this.GroupBox1.TabStop = false;
		this.GroupBox1.Text = "対象ファイル       ";
		//
		//Lbl_Blank1
		//
		this.Lbl_Blank1.Anchor = Forms.AnchorStyles.Top | Forms.AnchorStyles.Right;
		this.Lbl_Blank1.Location = new Drawing.Point(284, 0);
		this.Lbl_Blank1.Name = "Lbl_Blank1";
		this.Lbl_Blank1.Size = new Drawing.Size(28, 12);
		this.Lbl_Blank1.TabIndex = 0;
		//
		//Lbl_Blank2
		//
		this.Lbl_Blank2.Anchor = Forms.AnchorStyles.Top | Forms.AnchorStyles.Right;
		this.Lbl_Blank2.Location = new Drawing.Point(316, 0);
		this.Lbl_Blank2.Name = "Lbl_Blank2";
		this.Lbl_Blank2.Size = new Drawing.Size(28, 12);
		this.Lbl_Blank2.TabIndex = 0;
		//
		//Cmb_File
		//
		this.Cmb_File.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left;
		this.Cmb_File.DropDownStyle = Forms.ComboBoxStyle.DropDownList;
		this.Cmb_File.IntegralHeight = false;
		this.Cmb_File.Location = new Drawing.Point(9, 222);
		this.Cmb_File.MaxDropDownItems = 7;
		this.Cmb_File.Name = "Cmb_File";
		this.Cmb_File.Size = new Drawing.Size(160, 20);
		this.Cmb_File.TabIndex = 8;
		//
		//Cmb_Ext
		//
		this.Cmb_Ext.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left;
		this.Cmb_Ext.DropDownStyle = Forms.ComboBoxStyle.DropDownList;
		this.Cmb_Ext.IntegralHeight = false;
		this.Cmb_Ext.Items.AddRange(new object[] { "変換なし", "全て大文字", "全て小文字", "拡張子の変更" });
		this.Cmb_Ext.Location = new Drawing.Point(9, 262);
		this.Cmb_Ext.MaxDropDownItems = 5;
		this.Cmb_Ext.Name = "Cmb_Ext";
		this.Cmb_Ext.Size = new Drawing.Size(160, 20);
		this.Cmb_Ext.TabIndex = 10;
		//
		//Cmb_Num
		//
		this.Cmb_Num.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left;
		this.Cmb_Num.DropDownStyle = Forms.ComboBoxStyle.DropDownList;
		this.Cmb_Num.Font = new Drawing.Font("Lucida Console", 9.75f, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0);
		this.Cmb_Num.IntegralHeight = false;
		this.Cmb_Num.Location = new Drawing.Point(173, 222);
		this.Cmb_Num.MaxDropDownItems = 5;
		this.Cmb_Num.Name = "Cmb_Num";
		this.Cmb_Num.Size = new Drawing.Size(60, 21);
		this.Cmb_Num.TabIndex = 12;
		this.Cmb_Num.Visible = false;
		//
		//Cmb_Text_1
		//
		this.Cmb_Text_1.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left | Forms.AnchorStyles.Right;
		this.Cmb_Text_1.IntegralHeight = false;
		this.Cmb_Text_1.Location = new Drawing.Point(173, 222);
		this.Cmb_Text_1.MaxDropDownItems = 5;
		this.Cmb_Text_1.Name = "Cmb_Text_1";
		this.Cmb_Text_1.Size = new Drawing.Size(120, 20);
		this.Cmb_Text_1.Sorted = true;
		this.Cmb_Text_1.TabIndex = 13;
		this.Cmb_Text_1.Visible = false;
		//
		//Cmb_Text_2
		//
		this.Cmb_Text_2.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left | Forms.AnchorStyles.Right;
		this.Cmb_Text_2.IntegralHeight = false;
		this.Cmb_Text_2.Location = new Drawing.Point(173, 262);
		this.Cmb_Text_2.MaxDropDownItems = 5;
		this.Cmb_Text_2.Name = "Cmb_Text_2";
		this.Cmb_Text_2.Size = new Drawing.Size(120, 20);
		this.Cmb_Text_2.Sorted = true;
		this.Cmb_Text_2.TabIndex = 15;
		this.Cmb_Text_2.Visible = false;
		//
		//Label1
		//
		this.Label1.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left;
		this.Label1.FixHeight = 14;
		this.Label1.Location = new Drawing.Point(7, 206);
		this.Label1.Name = "Label1";
		this.Label1.Size = new Drawing.Size(51, 14);
		this.Label1.TabIndex = 7;
		this.Label1.TextValue = "ファイル名";
		//
		//Label2
		//
		this.Label2.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left;
		this.Label2.FixHeight = 14;
		this.Label2.Location = new Drawing.Point(7, 246);
		this.Label2.Name = "Label2";
		this.Label2.Size = new Drawing.Size(54, 14);
		this.Label2.TabIndex = 9;
		this.Label2.TextValue = "拡張子名";
		//
		//Label3
		//
		this.Label3.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left;
		this.Label3.FixHeight = 14;
		this.Label3.Location = new Drawing.Point(171, 206);
		this.Label3.Name = "Label3";
		this.Label3.Size = new Drawing.Size(66, 14);
		this.Label3.TabIndex = 11;
		this.Label3.TextValue = "検索文字列";
		this.Label3.Visible = false;
		//
		//Label4
		//
		this.Label4.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left;
		this.Label4.FixHeight = 14;
		this.Label4.Location = new Drawing.Point(171, 246);
		this.Label4.Name = "Label4";
		this.Label4.Size = new Drawing.Size(66, 14);
		this.Label4.TabIndex = 14;
		this.Label4.TextValue = "置換文字列";
		this.Label4.Visible = false;
		//
		//GroupBox2
		//
		this.GroupBox2.Anchor = Forms.AnchorStyles.Bottom | Forms.AnchorStyles.Left | Forms.AnchorStyles.Right;
		this.GroupBox2.Location = new Drawing.Point(4, 202);
		this.GroupBox2.Name = "GroupBox2";
		this.GroupBox2.Size = new Drawing.Size(294, 87);
		this.GroupBox2.TabIndex = 6;
		this.GroupBox2.TabStop = false;
		//
		//Form_Main
		//
		this.AllowDrop = true;
		this.AutoScaleMode = Forms.AutoScaleMode.None;
		this.ClientSize = new Drawing.Size(452, 293);
		this.Controls.Add(this.Btn_Open);
		this.Controls.Add(this.Lbl_Attr_R);
		this.Controls.Add(this.Lbl_Attr_H);
		this.Controls.Add(this.Lbl_Attr_S);
		this.Controls.Add(this.Btn_Erase);
		this.Controls.Add(this.Btn_Undo);
		this.Controls.Add(this.Lbl_Items);
		this.Controls.Add(this.Lbl_Mode_Lamp_1);
		this.Controls.Add(this.Lbl_Mode_Lamp_2);
		this.Controls.Add(this.Lbl_CheckLamp);
		this.Controls.Add(this.Btn_Clear_1);
		this.Controls.Add(this.Btn_Clear_2);
		this.Controls.Add(this.Btn_Col0Reset);
		this.Controls.Add(this.Btn_Col2Reset);
		this.Controls.Add(this.Btn_ChckMode);
		this.Controls.Add(this.Btn_TreeMode);
		this.Controls.Add(this.Btn_FileMode);
		this.Controls.Add(this.ProgressBar);
		this.Controls.Add(this.Btn_Exec);
		this.Controls.Add(this.ListView);
		this.Controls.Add(this.GroupBox1);
		this.Controls.Add(this.Cmb_File);
		this.Controls.Add(this.Cmb_Ext);
		this.Controls.Add(this.Cmb_Num);
		this.Controls.Add(this.Cmb_Text_1);
		this.Controls.Add(this.Cmb_Text_2);
		this.Controls.Add(this.Label1);
		this.Controls.Add(this.Label2);
		this.Controls.Add(this.Label3);
		this.Controls.Add(this.Label4);
		this.Controls.Add(this.GroupBox2);
		this.Controls.Add(this.Btn_Dummy);
		this.DoubleBuffered = true;
		this.Icon = (Drawing.Icon)resources.GetObject("$this.Icon");
		this.KeyPreview = true;
		this.Name = "Form_Main";
		this.Opacity = 0;
		this.ToolTip.SetToolTip(this, "Form" + Constants.vbCrLf + " [F1] 設定" + Constants.vbCrLf + Constants.vbCrLf + "ListView" + Constants.vbCrLf + " [F2] ファイル名変更" + Constants.vbCrLf + " [F3] ファイル属性変更" + Constants.vbCrLf + " [F5] 更新" + Constants.vbCrLf + " [F7] パス名リスト" + Constants.vbCrLf + " [F8] ファイル名リスト");
		this.ContextMenu_Setting.ResumeLayout(false);
		this.ContextMenu_ListView.ResumeLayout(false);
		this.ContextMenu_Notify.ResumeLayout(false);
		this.GroupBox1.ResumeLayout(false);
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}

#pragma warning restore 1591
