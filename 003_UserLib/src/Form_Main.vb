Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StripSeparator_S_E1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents DelaySettingTimer As System.Windows.Forms.Timer
    Friend WithEvents Notify_Icon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ProgressBar As UserLib.FlatProgressBar
    Friend WithEvents GroupBox1 As UserLib.GroupBoxEx
    Friend WithEvents GroupBox2 As UserLib.GroupBoxEx
    Friend WithEvents GroupBox3 As UserLib.GroupBoxEx
    Friend WithEvents ListView As UserLib.ListViewEx
    Friend WithEvents Column_0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Btn_ChckMode As UserLib.ButtonEx
    Friend WithEvents Btn_Col0Reset As UserLib.ButtonEx
    Friend WithEvents Btn_Col2Reset As UserLib.ButtonEx
    Friend WithEvents Btn_DtClr As UserLib.ButtonEx
    Friend WithEvents Btn_Dummy As System.Windows.Forms.Button
    Friend WithEvents Btn_Erase As System.Windows.Forms.Button
    Friend WithEvents Btn_Exec As UserLib.ButtonEx
    Friend WithEvents Btn_FileMode As UserLib.ButtonEx
    Friend WithEvents Btn_LogApply As UserLib.ButtonEx
    Friend WithEvents Btn_Make As UserLib.ButtonEx
    Friend WithEvents Btn_Next As System.Windows.Forms.Button
    Friend WithEvents Btn_Open As UserLib.ButtonEx
    Friend WithEvents Btn_Prev As System.Windows.Forms.Button
    Friend WithEvents Btn_Repl As UserLib.ButtonEx
    Friend WithEvents Btn_TmClr As UserLib.ButtonEx
    Friend WithEvents Btn_TreeMode As UserLib.ButtonEx
    Friend WithEvents Btn_Undo As System.Windows.Forms.Button
    Friend WithEvents Btn_UTC0 As System.Windows.Forms.Button
    Friend WithEvents Btn_UTC9 As System.Windows.Forms.Button
    Friend WithEvents Chk_Date As UserLib.CheckBoxSL
    Friend WithEvents Chk_Make As UserLib.CheckBoxSL
    Friend WithEvents Chk_Rand As UserLib.CheckBoxSL
    Friend WithEvents Chk_Repl As UserLib.CheckBoxSL
    Friend WithEvents Chk_Time As UserLib.CheckBoxSL
    Friend WithEvents Cmb_DateTimeLog As UserLib.ComboBoxEx
    Friend WithEvents Lbl_Attr_H As UserLib.LabelSL
    Friend WithEvents Lbl_Attr_R As UserLib.LabelSL
    Friend WithEvents Lbl_Attr_S As UserLib.LabelSL
    Friend WithEvents Lbl_Blank1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Blank2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_CheckLamp As System.Windows.Forms.Label
    Friend WithEvents Lbl_DAdjustMode As UserLib.LabelSL
    Friend WithEvents Lbl_DPlus As UserLib.LabelSL
    Friend WithEvents Lbl_Items As UserLib.LabelSL
    Friend WithEvents Lbl_Mode_Lamp_1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Mode_Lamp_2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_TAdjustMode As UserLib.LabelSL
    Friend WithEvents Lbl_TPlus As UserLib.LabelSL
    Friend WithEvents Pck_Date As UserLib.DateTimePickerEx
    Friend WithEvents Pck_Time As UserLib.DateTimePickerEx
    Friend WithEvents Txt_Date_Ajst As UserLib.NumericTextBox
    Friend WithEvents Txt_Time_Ajst As UserLib.NumericTextBox

    '---------------------------------------------------<メッセージ用定数>
    Private Const _Msg_Cap As String = "確認"                                      ' キャプション
    ''' <summary>
    ''' Each of these messages ends with two vbCr, so any text appended after it starts below a
    ''' blank line.
    ''' </summary>
    Private Const _Msg_Fnf As String = "ファイルが見つかりません。" & vbCr & vbCr                         ' 0x80070002
    Private Const _Msg_Uae As String = "ファイルへのアクセスが拒否されました。" & vbCr & vbCr             ' 0x80070005
    ''' <summary>
    ''' The text spans two source lines but has no break between its halves; only the final two vbCr
    ''' add one.
    ''' </summary>
    Private Const _Msg_Ioe As String = "別のプロセスで使用されているため、" & _
                                       "プロセスはファイルにアクセスできません。" & vbCr & vbCr           ' 0x80070020
    ''' <summary>
    ''' Starts with two vbCr, so when it is appended after other text the question opens below a
    ''' blank line.
    ''' </summary>
    Private Const _Msg_Nxt As String = vbCr & vbCr & "処理を継続しますか？。"
    Private Const _Msg_FailedClipCopy As String = "クリップボードへのコピーに失敗しました。"
    Private Const _Msg_FailedClipMove As String = "クリップボードへの切り取りに失敗しました。"

    '---------------------------------------------------<オープンファイルフィルター設定>
    Private Const _FileDialogFilter As String _
        = "すべてのファイル|*.*|" & _
          "テキストファイル (.txt)|*.txt|" & _
          "書庫ファイル (.7z .zip .rar)|*.7z;*.zip;*.rar|" & _
          "画像ファイル (.bmp .jpg .jpeg .png .gif .psd)|*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.psd|" & _
          "bmpファイル|*.bmp|" & _
          "jpgファイル|*.jpg;*.jpeg|" & _
          "pngファイル|*.png|" & _
          "gifファイル|*.gif|" & _
          "psdファイル|*.psd|" & _
          "mp3ファイル|*.mp3|" & _
          "mp4ファイル|*.mp4"

    '---------------------------------------------------<ラベルフォーマット>
    Private Const _LblItemsFormat As String = "{0:###,##0} items"

    '---------------------------------------------------<日付表示用文字列フォーマット>
    Private Const _DateTimeFormat As String = "yyyy/MM/dd HH:mm:ss"
    ''' <summary>
    ''' Same pattern as _DateTimeFormat but with two leading spaces. Text made from it therefore
    ''' never equals text made from _DateTimeFormat. ParseExact with the plain format rejects it
    ''' unless the spaces are trimmed first.
    ''' </summary>
    Private Const _CmbDtLogFormat As String = "  yyyy/MM/dd HH:mm:ss"

    '---------------------------------------------------<システムバージョン情報>
    Private _OS_Type As Boolean

    '---------------------------------------------------<ツールチップテキスト配列>
    Private _ToolTip_Text As String(,) = { _
        {"ファイル", "フォルダ", "フォルダ"}, _
        {"Single mode", "SubFolder mode", "Tree mode"}, _
        {"File mode", "Folder mode", "All mode"}, _
        {"Ignore mode", "Check mode", ""}}

    '---------------------------------------------------<選択可能Datetime値>
    Private _DateTimeMinDate As DateTime = DateTimePicker.MinimumDateTime        ' 更新日、空の場合は取得時にセット
    Private _DateTimeMaxDate As DateTime = DateTimePicker.MaximumDateTime        ' 作成日

    '---------------------------------------------------<入力関連>
    Private _FilePath As String = My.Application.Info.DirectoryPath                 ' コマンドライン引数
    Private _App_Name As String = My.Application.Info.AssemblyName                 ' ショートカットキー用
    Private _ini_File As String = Path.Combine(_FilePath, _App_Name & ".ini")                 ' 設定ファイル(INI)
    Private _Log_File As String = Path.Combine(_FilePath, _App_Name & ".log")                 ' ログファイル(LOG)
    Private _TempFile As String = Path.Combine(_FilePath, _App_Name & ".tmp")                 ' ファイル編集用 / AltKeyUp時削除
    Private _WorkFile As String = Path.Combine(_FilePath, _App_Name & ".$$$")                 ' ファイル更新用 / アプリ終了時削除
    Private _UndoFile As String = Path.Combine(_FilePath, _App_Name & ".Undo")                 ' ファイル更新用 / Undo用
    Private _Err_File As String = Path.Combine(_FilePath, _App_Name & "_Error.log")                 ' Error用ログ

    '---------------------------------------------------<出力関連>
    Private Enum EnumJobMode
        None
        Rep
        [Set]
        Cls
    End Enum
    Private _JobMode As Integer                 ' 0=Drag, 1=Rep, 2=Set, 3=Cls
    ''' <summary>
    ''' This array is Nothing until first assigned, so reading its Length before a drop or open has
    ''' filled it throws NullReferenceException.
    ''' </summary>
    Private _DropFileList() As String          ' ドロップされたファイル情報配列

    '---------------------------------------------------<各種フラグ>
    Private _onAltKeyDown As Boolean            ' <Alt>KeyDown Flag
    Private _onShiftEnter As Boolean            ' <Shift><Enter> Flag
    Private _onSelectItem As Boolean            ' False=Tree Grid Mode / Figure Select Mode
    Private _onDeactivate As Boolean            ' Form Deactivate Flag
    Private _onStyleChange As Boolean           ' Control Style Change Flag
    Private _onDelaySetting As Boolean          ' Delay SetAttr Timer active
    Private _onToolTipActive As Boolean         ' ToolTip Timer active
    Private _onDialogForm As Boolean            ' Modal Dialog Flag, disable keydown

    Private _WindowMinimized As Boolean         ' Window Minimize Flag
    Private _WindowMaximized As Boolean         ' Window Maximize Flag

    '---------------------------------------------------<ファイル属性変更用>
    Private _AttrType As Integer() = New Integer(2) {}              ' Attr_H, Attr_S, Attr_R

    '---------------------------------------------------<Menu>
    Private _OpenDirectory As String            ' Menu_Open Click
    Private _OfdAutoUpgrade As Boolean          ' Menu_AutoUpgradeOpenDirectory Click

    ''' <summary>
    ''' Settings without an initializer start as False, 0 or Nothing until iniLoad reads them.
    ''' </summary>
    Private _MessageBoxSound As Boolean         ' MessageBox Display Sound
    Private _IniSave As Boolean                 ' Save at Quit
    Private _LogFileWriting As Boolean          ' LogFile Writing
    Private _LogFileMaxSize As Integer = 16384          ' LogFile 上限Size
    Private _LogFileLeaveCount As Integer = 3       ' LogFile 残存Count
    Private _ClipboardMonitor As Boolean        ' Data Handling(Copy or Move)

    Private _UseGridLines As Boolean            ' Control Style、setting
    Private _UseCtrlUpDown As Boolean           ' Control Style、setting
    Private _UseHideSelection As Boolean        ' Control Style
    Private _UseEmphasisColor As Integer = 2        ' Control Style

    Private _DropDelay As Integer = 250               ' DropDelayTime(msec)
    Private _FontSizeMpf As Single = Me.CreateGraphics.DpiX / 96              ' FontSize Multiplyfactor

    Private _MinClientSize As Size              ' Form Min Size
    Private _StartWindow_Width As Integer       ' 初期表示幅
    Private _StartWindowHeight As Integer       ' 初期表示高さ
    Private _GroupBox3Width As Integer          ' GroupBox3 幅 / 2
    Private _DateTimeLogWidth As Integer        ' Cmb_DateTimeLog 幅

    '---------------------------------------------------
    ' Vertical_Scroll_Width = 0 : 描画ちらつき時に使用
    ''' <summary>
    ''' Fixed at 16 pixels; as a constant it does not follow the system scroll bar width at other
    ''' display scales.
    ''' </summary>
    Private Const _ScrollBarWidth As Integer = 16
    Private _BeforeScrollBarWidth As Integer    ' Flicker workaround

    '---------------------------------------------------<タブレット向けWorkaround>
    Private _DoubleBuffering As Boolean = True         ' ListView DoubleBuffering Flag, Branch target

    '---------------------------------------------------<ListView>
    Private _List_RegistLimit As Integer = 10000        ' アイテム登録上限
    Private _List_AttrType As Integer           ' ListView DisplayMode
    Private _List_TreeMode As Integer
    Private _List_FileMode As Integer           ' File Mode = 1, Dir Mode = 0
    Private _List_ChckMode As Integer = 1           ' Checkbox = 5, Attribute = 13-17

    '---------------------------------------------------<変更履歴>
    Private _DateTimeChangeLog As DataTable = New DataTable     ' Adjustmode用、Cmb_DateTimePicker用
    Private _DateTimeChangeLogMaxCount As Integer = 20
    Private _DateTimeValueChangeFlag As Boolean ' Datetime値を更新した

    '---------------------------------------------------<Adjust Mode Change Field>
    Private _M_Adjust_Time As String = "+9:00"            ' Adjust_Mode開始時間
    Private _M_Adjust_D_Mode As Integer         ' Date Adjustmode
    Private _M_Adjust_T_Mode As Integer         ' Time Adjustmode
    Private _M_Adjust_DValue As Integer         ' Date Adjustvalue
    Private _M_Adjust_TValue As Integer         ' Time Adjustvalue
    Private _M_Adjust_RCheck As Boolean         ' Menu_ReverseAdjust.Checked
    Private _M_Adjust_LCheck As Boolean         ' Menu_UTC_0.Checked
    ''' <summary>
    ''' A Single, so a fractional time difference can be held; copying it into an Integer would
    ''' round it.
    ''' </summary>
    Private _M_Adjust_MValue As Single = 1.5          ' 時差

    '---------------------------------------------------<Adjust Mode Change Field>
    Private _Adjust_Time As Integer = 540       ' Adjust_Mode開始時間 (_M_Adjust_Time の分)
    Private _Adjust_Name(,) As String = {{"日", "月"}, {"秒", "分"}}           ' 0-19
    Private _Adjust_MpfValue() As Integer = {150, 100, 125, 150, 175, 200}       ' 0-19
    Private _Adjust_D_Mode As Integer           ' Date Adjustmode
    Private _Adjust_T_Mode As Integer           ' Time Adjustmode
    Private _Adjust_LCheck As Boolean           ' Menu_UTC_0.Checked
    ''' <summary>
    ''' Same Single type as _M_Adjust_MValue, so the value can pass between the two without loss.
    ''' </summary>
    Private _Adjust_MValue As Single = 1.5            ' 時差

    '---------------------------------------------------<Label Init Value(font)>
    Private _Lbl_FontName() As String = {"MS UI Gothic", "Meiryo UI", "MeiryoKe_UIGothic"}           ' Label / Setting

    '---------------------------------------------------<ListView font / row height>
    Private _Lsv_FontName As String = _Lbl_FontName(0)             ' Cmb_FontName.Text
    ''' <summary>
    ''' _Lsv_FontSize_Id indexes this array, so the index has to stay within its bounds whenever the
    ''' array is replaced or shortened.
    ''' </summary>
    Private _Lsv_FontSize As Single() = New Single() {9.75, 10.5, 11.25, 12, 12.75, 14.25, 15}           ' Cmb_FontSize.SelectText
    Private _Lsv_FontSize_Id As Integer = 1         ' Cmb_FontSize.SelectedIndex
    Private _Lsv_Columns As Integer = 2             ' Table or Tree
    Private _Lsv_Row_Height As Integer          ' 20=Text, 18=Tiny (row height)
    Private _Lsv_Col0_Width As Integer          ' ColumnHeader[0] width
    Private _Lsv_Col2_Width As Integer          ' ColumnHeader[2] width
    Private _Lsv_ColA_Width As Integer          ' ColumnHeader[%] width

    Private _Lsv_DupCheckFlg As Boolean         ' Include Clear After Add
    Private _Lsv_DisplayRows As Integer         ' Row count at current size
    Private _Lsv_DisplayMode As Integer = 1         ' Display array index
    Private _Lsv_LabelHeight As Integer         ' Label Height
    Private _Lsv_FrameSize_W As Integer         ' ListView Frame Size Width
    Private _Lsv_FrameSize_H As Integer         ' ListView Frame Size Height
    Private _Lsv_MinUnused_W As Integer         ' Min Size Unused area Width
    Private _Lsv_MinUnused_H As Integer         ' Min Size Unused area Height
    Private _Lsv_MaxUnused_W As Integer         ' Max Size Unused area Width
    Private _Lsv_MaxUnused_H As Integer         ' Max Size Unused area Height

    '---------------------------------------------------<Listview Drag Field>
    Private _Lsv_InnerDrop As Boolean           ' inner (True) or outer (False) Drag&Drop
    Private _Lsv_DragState As Boolean           ' True = 属性ドラッグ中
    Private _Lsv_DragCancel As Boolean          ' Drag and Drop Cancel
    Private _Lsv_PrevIndex As Integer           ' ToolTip / Attribute Drag

    '---------------------------------------------------<Columns Info Text Save Field>
    Private _CreationTimeText As String         ' Cols0Width Auto / Fixed Toggle
    Private _DateModifiedText As String         ' Cols0Width Auto / Fixed Toggle

    '---------------------------------------------------<Color Setting Field>
    Private _AttrColorName() As String = {"ControlDark", "Magenta", "LightBlue", "WindowText", "Red"}          ' Menu_Color_Pallet
    Private _EmphasisValue() As Single = {0, 0.9, 0.85, 0.8}          ' Menu_Emphasis

    '+++++++++++++++++++++++++++++++++<Common Color>+++++++++++++++++++++++++++++++++
    Private _ColorSuccess As Color = Color.RoyalBlue              ' Font Color
    Private _ColorFailure As Color = Color.DeepPink              ' Font Color
    Private _ColorBreak As Color = Color.Red                ' Font Color
    Private _ColorUndo As Color = Color.ForestGreen                 ' Font Color
    Private _ColorMain As Color = SystemColors.Highlight                 ' Font Color
    Private _ColorSub As Color = Color.LimeGreen                  ' Font Color

    Private _BackColorSuccess As Color          ' BackColor Success=0, Failure=1, Break=2, Undo=3
    Private _BackColorFailure As Color
    Private _BackColorBreak As Color
    Private _BackColorUndo As Color

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when the designer created nothing that needs the container,
            ' and AndAlso stops that case from being dereferenced. The check also skips the call
            ' when disposing is False, because managed objects must not be touched from a
            ' finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Called in Finally so the base form still releases its window handle and child
            ' controls even when disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
