Option Explicit On
Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_F1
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
        Me.TabControl = New UserLib.TabControlEx()
        Me.Tab_Base = New System.Windows.Forms.TabPage()
        Me.Chk_DialogBox = New UserLib.CheckBoxSL()
        Me.Chk_ToolTip = New UserLib.CheckBoxSL()
        Me.Chk_MsgSound = New UserLib.CheckBoxSL()
        Me.Chk_LogWrite = New UserLib.CheckBoxSL()
        Me.Chk_IniSave = New UserLib.CheckBoxSL()
        Me.Tab_Ext = New System.Windows.Forms.TabPage()
        Me.Chk_GridLines = New UserLib.CheckBoxSL()
        Me.Chk_CtrlUpDown = New UserLib.CheckBoxSL()
        Me.Label_E1 = New UserLib.LabelSL()
        Me.Trk_Emphasis = New UserLib.HorizontalTrackBar()
        Me.Lbl_Emphasis = New UserLib.LabelSL()
        Me.Tab_Log = New System.Windows.Forms.TabPage()
        Me.Cmb_Count = New UserLib.ComboBoxEx()
        Me.Cmb_Leave = New UserLib.ComboBoxEx()
        Me.Cmb_Size = New UserLib.ComboBoxEx()
        Me.Label_L1 = New UserLib.LabelSL()
        Me.Label_L2 = New UserLib.LabelSL()
        Me.Label_L3 = New UserLib.LabelSL()
        Me.Label_L4 = New UserLib.LabelSL()
        Me.Label_L5 = New UserLib.LabelSL()
        Me.Tab_Color = New System.Windows.Forms.TabPage()
        Me.Label_C1 = New UserLib.LabelSL()
        Me.Label_C2 = New UserLib.LabelSL()
        Me.Cmb_Type = New UserLib.ComboBoxEx()
        Me.Cmb_Name = New UserLib.ComboBoxEx()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Btn_Change = New UserLib.ButtonEx()
        Me.Tab_Font = New System.Windows.Forms.TabPage()
        Me.Label_F1 = New UserLib.LabelSL()
        Me.Label_F2 = New UserLib.LabelSL()
        Me.Cmb_FontName = New UserLib.ComboBoxEx()
        Me.Trk_FontSize = New UserLib.HorizontalTrackBar()
        Me.Lbl_Point = New UserLib.LabelSL()
        Me.Btn_OK = New UserLib.ButtonEx()
        Me.Btn_Cancel = New UserLib.ButtonEx()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl.SuspendLayout()
        Me.Tab_Base.SuspendLayout()
        Me.Tab_Ext.SuspendLayout()
        Me.Tab_Log.SuspendLayout()
        Me.Tab_Color.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_Font.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.Tab_Base)
        Me.TabControl.Controls.Add(Me.Tab_Ext)
        Me.TabControl.Controls.Add(Me.Tab_Log)
        Me.TabControl.Controls.Add(Me.Tab_Color)
        Me.TabControl.Controls.Add(Me.Tab_Font)
        Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl.ItemSize = New System.Drawing.Size(69, 19)
        Me.TabControl.Location = New System.Drawing.Point(7, 5)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(350, 131)
        Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl.TabIndex = 0
        '
        'Tab_Base
        '
        Me.Tab_Base.BackColor = System.Drawing.SystemColors.Window
        Me.Tab_Base.Controls.Add(Me.Chk_DialogBox)
        Me.Tab_Base.Controls.Add(Me.Chk_ToolTip)
        Me.Tab_Base.Controls.Add(Me.Chk_MsgSound)
        Me.Tab_Base.Controls.Add(Me.Chk_LogWrite)
        Me.Tab_Base.Controls.Add(Me.Chk_IniSave)
        Me.Tab_Base.Location = New System.Drawing.Point(4, 23)
        Me.Tab_Base.Name = "Tab_Base"
        Me.Tab_Base.Size = New System.Drawing.Size(342, 104)
        Me.Tab_Base.TabIndex = 0
        Me.Tab_Base.Text = "基本設定"
        '
        'Chk_DialogBox
        '
        Me.Chk_DialogBox.AutoScale = False
        Me.Chk_DialogBox.MinimumHeight = 20
        Me.Chk_DialogBox.HoverEffect = True
        Me.Chk_DialogBox.Location = New System.Drawing.Point(6, 5)
        Me.Chk_DialogBox.Name = "Chk_DialogBox"
        Me.Chk_DialogBox.ShowFocusRect = True
        Me.Chk_DialogBox.Size = New System.Drawing.Size(154, 20)
        Me.Chk_DialogBox.TabIndex = 0
        Me.Chk_DialogBox.TextValue = "OS既定のダイアログボックス"
        Me.ToolTip.SetToolTip(Me.Chk_DialogBox, "OS既定のダイアログボックスを使用するかを選択します。")
        '
        'Chk_ToolTip
        '
        Me.Chk_ToolTip.AutoScale = False
        Me.Chk_ToolTip.MinimumHeight = 20
        Me.Chk_ToolTip.HoverEffect = True
        Me.Chk_ToolTip.Location = New System.Drawing.Point(6, 29)
        Me.Chk_ToolTip.Name = "Chk_ToolTip"
        Me.Chk_ToolTip.ShowFocusRect = True
        Me.Chk_ToolTip.Size = New System.Drawing.Size(102, 20)
        Me.Chk_ToolTip.TabIndex = 1
        Me.Chk_ToolTip.TextValue = "ツールチップ表示"
        Me.Chk_ToolTip.ThreeState = True
        Me.ToolTip.SetToolTip(Me.Chk_ToolTip, "ツールチップを表示するかを選択します。")
        '
        'Chk_MsgSound
        '
        Me.Chk_MsgSound.AutoScale = False
        Me.Chk_MsgSound.MinimumHeight = 20
        Me.Chk_MsgSound.HoverEffect = True
        Me.Chk_MsgSound.Location = New System.Drawing.Point(6, 53)
        Me.Chk_MsgSound.Name = "Chk_MsgSound"
        Me.Chk_MsgSound.ShowFocusRect = True
        Me.Chk_MsgSound.Size = New System.Drawing.Size(105, 20)
        Me.Chk_MsgSound.TabIndex = 2
        Me.Chk_MsgSound.TextValue = "メッセージサウンド"
        Me.ToolTip.SetToolTip(Me.Chk_MsgSound, "メッセージサウンドを使用するかを選択します。")
        '
        'Chk_LogWrite
        '
        Me.Chk_LogWrite.AutoScale = False
        Me.Chk_LogWrite.MinimumHeight = 20
        Me.Chk_LogWrite.HoverEffect = True
        Me.Chk_LogWrite.Location = New System.Drawing.Point(171, 5)
        Me.Chk_LogWrite.Name = "Chk_LogWrite"
        Me.Chk_LogWrite.ShowFocusRect = True
        Me.Chk_LogWrite.Size = New System.Drawing.Size(85, 20)
        Me.Chk_LogWrite.TabIndex = 3
        Me.Chk_LogWrite.TextValue = "ログ書き込み"
        Me.ToolTip.SetToolTip(Me.Chk_LogWrite, "タイムスタンプ，ファイル名を変更した際に、ログを出力するかを選択します。")
        '
        'Chk_IniSave
        '
        Me.Chk_IniSave.AutoScale = False
        Me.Chk_IniSave.MinimumHeight = 20
        Me.Chk_IniSave.HoverEffect = True
        Me.Chk_IniSave.Location = New System.Drawing.Point(171, 29)
        Me.Chk_IniSave.Name = "Chk_IniSave"
        Me.Chk_IniSave.ShowFocusRect = True
        Me.Chk_IniSave.Size = New System.Drawing.Size(126, 20)
        Me.Chk_IniSave.TabIndex = 4
        Me.Chk_IniSave.TextValue = "設定ファイル書き込み"
        Me.ToolTip.SetToolTip(Me.Chk_IniSave, "本ツール終了時に、設定ファイルを更新するかを選択します。")
        '
        'Tab_Ext
        '
        Me.Tab_Ext.BackColor = System.Drawing.SystemColors.Window
        Me.Tab_Ext.Controls.Add(Me.Chk_GridLines)
        Me.Tab_Ext.Controls.Add(Me.Chk_CtrlUpDown)
        Me.Tab_Ext.Controls.Add(Me.Label_E1)
        Me.Tab_Ext.Controls.Add(Me.Trk_Emphasis)
        Me.Tab_Ext.Controls.Add(Me.Lbl_Emphasis)
        Me.Tab_Ext.Location = New System.Drawing.Point(4, 23)
        Me.Tab_Ext.Name = "Tab_Ext"
        Me.Tab_Ext.Size = New System.Drawing.Size(342, 104)
        Me.Tab_Ext.TabIndex = 1
        Me.Tab_Ext.Text = "拡張設定"
        '
        'Chk_GridLines
        '
        Me.Chk_GridLines.AutoScale = False
        Me.Chk_GridLines.MinimumHeight = 20
        Me.Chk_GridLines.HoverEffect = True
        Me.Chk_GridLines.Location = New System.Drawing.Point(6, 5)
        Me.Chk_GridLines.Name = "Chk_GridLines"
        Me.Chk_GridLines.ShowFocusRect = True
        Me.Chk_GridLines.Size = New System.Drawing.Size(67, 20)
        Me.Chk_GridLines.TabIndex = 0
        Me.Chk_GridLines.TextValue = "グリッド線"
        Me.ToolTip.SetToolTip(Me.Chk_GridLines, "リストビューのグリッド線を表示するかを指定します。")
        '
        'Chk_CtrlUpDown
        '
        Me.Chk_CtrlUpDown.AutoScale = False
        Me.Chk_CtrlUpDown.MinimumHeight = 20
        Me.Chk_CtrlUpDown.HoverEffect = True
        Me.Chk_CtrlUpDown.Location = New System.Drawing.Point(6, 29)
        Me.Chk_CtrlUpDown.Name = "Chk_CtrlUpDown"
        Me.Chk_CtrlUpDown.ShowFocusRect = True
        Me.Chk_CtrlUpDown.Size = New System.Drawing.Size(99, 20)
        Me.Chk_CtrlUpDown.TabIndex = 1
        Me.Chk_CtrlUpDown.TextValue = "[Ctrl] + [↑,↓]"
        Me.ToolTip.SetToolTip(Me.Chk_CtrlUpDown, " [ctrl] + [↑↓] でリストビューのフォーカスを移動するかを指定します。")
        '
        'Label_E1
        '
        Me.Label_E1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_E1.FixHeight = 20
        Me.Label_E1.Location = New System.Drawing.Point(168, 5)
        Me.Label_E1.Name = "Label_E1"
        Me.Label_E1.Size = New System.Drawing.Size(54, 20)
        Me.Label_E1.TabIndex = 2
        Me.Label_E1.TextValue = "強調表示"
        '
        'Trk_Emphasis
        '
        Me.Trk_Emphasis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Trk_Emphasis.LargeChange = 2
        Me.Trk_Emphasis.Location = New System.Drawing.Point(226, 7)
        Me.Trk_Emphasis.Maximum = 3
        Me.Trk_Emphasis.Name = "Trk_Emphasis"
        Me.Trk_Emphasis.Size = New System.Drawing.Size(66, 23)
        Me.Trk_Emphasis.SliderSize = UserLib.HorizontalTrackBar.Slider.MediumShort
        Me.Trk_Emphasis.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.Trk_Emphasis, "処理結果の表示を強調するかを指定します。")
        '
        'Lbl_Emphasis
        '
        Me.Lbl_Emphasis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Emphasis.AutoSize = False
        Me.Lbl_Emphasis.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Lbl_Emphasis.Location = New System.Drawing.Point(300, 6)
        Me.Lbl_Emphasis.Name = "Lbl_Emphasis"
        Me.Lbl_Emphasis.Size = New System.Drawing.Size(34, 18)
        Me.Lbl_Emphasis.TabIndex = 4
        Me.Lbl_Emphasis.TextAlign = UserLib.LabelSL.Alignment.Center
        '
        'Tab_Log
        '
        Me.Tab_Log.BackColor = System.Drawing.SystemColors.Window
        Me.Tab_Log.Controls.Add(Me.Cmb_Count)
        Me.Tab_Log.Controls.Add(Me.Cmb_Leave)
        Me.Tab_Log.Controls.Add(Me.Cmb_Size)
        Me.Tab_Log.Controls.Add(Me.Label_L1)
        Me.Tab_Log.Controls.Add(Me.Label_L2)
        Me.Tab_Log.Controls.Add(Me.Label_L3)
        Me.Tab_Log.Controls.Add(Me.Label_L4)
        Me.Tab_Log.Controls.Add(Me.Label_L5)
        Me.Tab_Log.Location = New System.Drawing.Point(4, 23)
        Me.Tab_Log.Name = "Tab_Log"
        Me.Tab_Log.Size = New System.Drawing.Size(342, 104)
        Me.Tab_Log.TabIndex = 2
        Me.Tab_Log.Text = "ログ"
        '
        'Cmb_Count
        '
        Me.Cmb_Count.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Count.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Count.FormattingEnabled = True
        Me.Cmb_Count.Location = New System.Drawing.Point(241, 27)
        Me.Cmb_Count.Name = "Cmb_Count"
        Me.Cmb_Count.Size = New System.Drawing.Size(60, 20)
        Me.Cmb_Count.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.Cmb_Count, "日時データの設定（変更）値を保持する件数を選択します。")
        '
        'Cmb_Leave
        '
        Me.Cmb_Leave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Leave.FormattingEnabled = True
        Me.Cmb_Leave.Location = New System.Drawing.Point(109, 55)
        Me.Cmb_Leave.Name = "Cmb_Leave"
        Me.Cmb_Leave.Size = New System.Drawing.Size(44, 20)
        Me.Cmb_Leave.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.Cmb_Leave, "ログファイルの整理をする際に、残すログ件数を選択します。")
        '
        'Cmb_Size
        '
        Me.Cmb_Size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Size.FormattingEnabled = True
        Me.Cmb_Size.Location = New System.Drawing.Point(69, 27)
        Me.Cmb_Size.Name = "Cmb_Size"
        Me.Cmb_Size.Size = New System.Drawing.Size(84, 20)
        Me.Cmb_Size.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.Cmb_Size, "本ツール起動時に、ログファイルの初期化等を確認する為のサイズを選択します。")
        '
        'Label_L1
        '
        Me.Label_L1.AutoTrim = True
        Me.Label_L1.FixHeight = 20
        Me.Label_L1.Location = New System.Drawing.Point(6, 4)
        Me.Label_L1.Name = "Label_L1"
        Me.Label_L1.Size = New System.Drawing.Size(45, 20)
        Me.Label_L1.TabIndex = 0
        Me.Label_L1.TextValue = "Log File"
        '
        'Label_L2
        '
        Me.Label_L2.Location = New System.Drawing.Point(12, 27)
        Me.Label_L2.Name = "Label_L2"
        Me.Label_L2.Size = New System.Drawing.Size(51, 12)
        Me.Label_L2.TabIndex = 1
        Me.Label_L2.TextValue = "Max Size"
        '
        'Label_L3
        '
        Me.Label_L3.Location = New System.Drawing.Point(12, 55)
        Me.Label_L3.Name = "Label_L3"
        Me.Label_L3.Size = New System.Drawing.Size(70, 12)
        Me.Label_L3.TabIndex = 3
        Me.Label_L3.TextValue = "Leave Count"
        '
        'Label_L4
        '
        Me.Label_L4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_L4.AutoTrim = True
        Me.Label_L4.FixHeight = 20
        Me.Label_L4.Location = New System.Drawing.Point(169, 4)
        Me.Label_L4.Name = "Label_L4"
        Me.Label_L4.Size = New System.Drawing.Size(119, 20)
        Me.Label_L4.TabIndex = 5
        Me.Label_L4.TextValue = "DateTime Change Log"
        '
        'Label_L5
        '
        Me.Label_L5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_L5.Location = New System.Drawing.Point(175, 27)
        Me.Label_L5.Name = "Label_L5"
        Me.Label_L5.Size = New System.Drawing.Size(60, 12)
        Me.Label_L5.TabIndex = 6
        Me.Label_L5.TextValue = "Max Count"
        '
        'Tab_Color
        '
        Me.Tab_Color.BackColor = System.Drawing.SystemColors.Window
        Me.Tab_Color.Controls.Add(Me.Label_C1)
        Me.Tab_Color.Controls.Add(Me.Label_C2)
        Me.Tab_Color.Controls.Add(Me.Cmb_Type)
        Me.Tab_Color.Controls.Add(Me.Cmb_Name)
        Me.Tab_Color.Controls.Add(Me.PictureBox1)
        Me.Tab_Color.Controls.Add(Me.Btn_Change)
        Me.Tab_Color.Location = New System.Drawing.Point(4, 23)
        Me.Tab_Color.Name = "Tab_Color"
        Me.Tab_Color.Size = New System.Drawing.Size(342, 104)
        Me.Tab_Color.TabIndex = 3
        Me.Tab_Color.Text = "色"
        '
        'Label_C1
        '
        Me.Label_C1.AutoSize = False
        Me.Label_C1.AutoTrim = True
        Me.Label_C1.Location = New System.Drawing.Point(4, 8)
        Me.Label_C1.Name = "Label_C1"
        Me.Label_C1.Size = New System.Drawing.Size(31, 20)
        Me.Label_C1.TabIndex = 0
        Me.Label_C1.TextAlign = UserLib.LabelSL.Alignment.Right
        Me.Label_C1.TextValue = "名称"
        '
        'Label_C2
        '
        Me.Label_C2.AutoSize = False
        Me.Label_C2.AutoTrim = True
        Me.Label_C2.Location = New System.Drawing.Point(4, 36)
        Me.Label_C2.Name = "Label_C2"
        Me.Label_C2.Size = New System.Drawing.Size(31, 20)
        Me.Label_C2.TabIndex = 2
        Me.Label_C2.TextAlign = UserLib.LabelSL.Alignment.Right
        Me.Label_C2.TextValue = "色名"
        '
        'Cmb_Type
        '
        Me.Cmb_Type.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Type.FormattingEnabled = True
        Me.Cmb_Type.Location = New System.Drawing.Point(41, 8)
        Me.Cmb_Type.Name = "Cmb_Type"
        Me.Cmb_Type.Size = New System.Drawing.Size(235, 20)
        Me.Cmb_Type.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.Cmb_Type, "項目の名称を選択します。")
        '
        'Cmb_Name
        '
        Me.Cmb_Name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Name.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Name.FormattingEnabled = True
        Me.Cmb_Name.Location = New System.Drawing.Point(41, 36)
        Me.Cmb_Name.Name = "Cmb_Name"
        Me.Cmb_Name.Size = New System.Drawing.Size(235, 20)
        Me.Cmb_Name.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.Cmb_Name, "選択した名称（項目）の表示色を選択します。")
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(282, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(52, 52)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Btn_Change
        '
        Me.Btn_Change.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Change.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_Change.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Change.Location = New System.Drawing.Point(282, 76)
        Me.Btn_Change.Name = "Btn_Change"
        Me.Btn_Change.Size = New System.Drawing.Size(52, 20)
        Me.Btn_Change.TabIndex = 4
        Me.Btn_Change.Text = "変更"
        '
        'Tab_Font
        '
        Me.Tab_Font.BackColor = System.Drawing.SystemColors.Window
        Me.Tab_Font.Controls.Add(Me.Label_F1)
        Me.Tab_Font.Controls.Add(Me.Label_F2)
        Me.Tab_Font.Controls.Add(Me.Cmb_FontName)
        Me.Tab_Font.Controls.Add(Me.Trk_FontSize)
        Me.Tab_Font.Controls.Add(Me.Lbl_Point)
        Me.Tab_Font.Location = New System.Drawing.Point(4, 23)
        Me.Tab_Font.Name = "Tab_Font"
        Me.Tab_Font.Size = New System.Drawing.Size(342, 104)
        Me.Tab_Font.TabIndex = 4
        Me.Tab_Font.Text = "フォント"
        '
        'Label_F1
        '
        Me.Label_F1.AutoSize = False
        Me.Label_F1.AutoTrim = True
        Me.Label_F1.Location = New System.Drawing.Point(4, 8)
        Me.Label_F1.Name = "Label_F1"
        Me.Label_F1.Size = New System.Drawing.Size(40, 20)
        Me.Label_F1.TabIndex = 0
        Me.Label_F1.TextAlign = UserLib.LabelSL.Alignment.Right
        Me.Label_F1.TextValue = "フォント"
        '
        'Label_F2
        '
        Me.Label_F2.AutoSize = False
        Me.Label_F2.AutoTrim = True
        Me.Label_F2.Location = New System.Drawing.Point(4, 38)
        Me.Label_F2.Name = "Label_F2"
        Me.Label_F2.Size = New System.Drawing.Size(40, 20)
        Me.Label_F2.TabIndex = 2
        Me.Label_F2.TextAlign = UserLib.LabelSL.Alignment.Right
        Me.Label_F2.TextValue = "サイズ"
        '
        'Cmb_FontName
        '
        Me.Cmb_FontName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_FontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_FontName.FormattingEnabled = True
        Me.Cmb_FontName.Location = New System.Drawing.Point(50, 8)
        Me.Cmb_FontName.Name = "Cmb_FontName"
        Me.Cmb_FontName.Size = New System.Drawing.Size(284, 20)
        Me.Cmb_FontName.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.Cmb_FontName, "リストビュー等で表示するフォントを選択します。")
        '
        'Trk_FontSize
        '
        Me.Trk_FontSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Trk_FontSize.LargeChange = 1
        Me.Trk_FontSize.Location = New System.Drawing.Point(50, 38)
        Me.Trk_FontSize.Name = "Trk_FontSize"
        Me.Trk_FontSize.Size = New System.Drawing.Size(234, 27)
        Me.Trk_FontSize.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.Trk_FontSize, "フォントのサイズを選択します。")
        '
        'Lbl_Point
        '
        Me.Lbl_Point.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Point.AutoSize = False
        Me.Lbl_Point.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Lbl_Point.Location = New System.Drawing.Point(292, 38)
        Me.Lbl_Point.Name = "Lbl_Point"
        Me.Lbl_Point.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.Lbl_Point.Size = New System.Drawing.Size(42, 20)
        Me.Lbl_Point.TabIndex = 4
        Me.Lbl_Point.TextAlign = UserLib.LabelSL.Alignment.Right
        '
        'Btn_OK
        '
        Me.Btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OK.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_OK.Location = New System.Drawing.Point(207, 144)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(72, 24)
        Me.Btn_OK.TabIndex = 1
        Me.Btn_OK.Text = "OK"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.HoverEffect = UserLib.ButtonEx.Hover.Light
        Me.Btn_Cancel.Location = New System.Drawing.Point(285, 144)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(72, 24)
        Me.Btn_Cancel.TabIndex = 2
        Me.Btn_Cancel.Text = "キャンセル"
        '
        'Form_F1
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(364, 175)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_F1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        Me.TabControl.ResumeLayout(False)
        Me.Tab_Base.ResumeLayout(False)
        Me.Tab_Base.PerformLayout()
        Me.Tab_Ext.ResumeLayout(False)
        Me.Tab_Ext.PerformLayout()
        Me.Tab_Log.ResumeLayout(False)
        Me.Tab_Log.PerformLayout()
        Me.Tab_Color.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Font.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl As UserLib.TabControlEx
    Friend WithEvents Tab_Base As System.Windows.Forms.TabPage
    Friend WithEvents Tab_Ext As System.Windows.Forms.TabPage
    Friend WithEvents Tab_Log As System.Windows.Forms.TabPage
    Friend WithEvents Tab_Color As System.Windows.Forms.TabPage
    Friend WithEvents Tab_Font As System.Windows.Forms.TabPage
    Friend WithEvents Chk_DialogBox As UserLib.CheckBoxSL
    Friend WithEvents Chk_ToolTip As UserLib.CheckBoxSL
    Friend WithEvents Chk_MsgSound As UserLib.CheckBoxSL
    Friend WithEvents Chk_LogWrite As UserLib.CheckBoxSL
    Friend WithEvents Chk_IniSave As UserLib.CheckBoxSL
    Friend WithEvents Chk_GridLines As UserLib.CheckBoxSL
    Friend WithEvents Chk_CtrlUpDown As UserLib.CheckBoxSL
    Friend WithEvents Cmb_FontName As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Type As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Name As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Count As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Leave As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Size As UserLib.ComboBoxEx
    Friend WithEvents Trk_FontSize As UserLib.HorizontalTrackBar
    Friend WithEvents Trk_Emphasis As UserLib.HorizontalTrackBar
    Friend WithEvents Lbl_Emphasis As UserLib.LabelSL
    Friend WithEvents Lbl_Point As UserLib.LabelSL
    Friend WithEvents Label_L1 As UserLib.LabelSL
    Friend WithEvents Label_L2 As UserLib.LabelSL
    Friend WithEvents Label_L3 As UserLib.LabelSL
    Friend WithEvents Label_L4 As UserLib.LabelSL
    Friend WithEvents Label_L5 As UserLib.LabelSL
    Friend WithEvents Label_E1 As UserLib.LabelSL
    Friend WithEvents Label_C1 As UserLib.LabelSL
    Friend WithEvents Label_C2 As UserLib.LabelSL
    Friend WithEvents Label_F1 As UserLib.LabelSL
    Friend WithEvents Label_F2 As UserLib.LabelSL
    Friend WithEvents Btn_Change As UserLib.ButtonEx
    Friend WithEvents Btn_OK As UserLib.ButtonEx
    Friend WithEvents Btn_Cancel As UserLib.ButtonEx
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
