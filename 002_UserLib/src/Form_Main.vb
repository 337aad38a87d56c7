' Holds the designer part of the main window plus the form-wide constants and fields that the rest
' of the form's code shares: dialog and file-error message texts, a file-dialog filter, display
' formats, settings, drag-and-drop flags, list layout values and status colours. The settings,
' log, temporary, work, undo and error file paths are all built from the executable's folder and
' assembly name, so they move together when the program is renamed or relocated. A regex character
' class built from Path.GetInvalidFileNameChars, passed through Regex.Escape, matches any
' character that array lists. Instance field initializers run before the constructor calls
' InitializeComponent, so these paths and the DPI ratio exist before any control is built.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text.RegularExpressions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form's Dispose run even if releasing the component
        ' container throws, so the window's own resources are still released.
        Try
            ' Components are released only on an explicit Dispose, where disposing is True. During
            ' finalization other managed objects may already be collected. components stays
            ' Nothing when the designer created no non-control components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same flag is passed on so that the base class follows the matching release path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, any Handles ListView.xxx clause in the class binds to whatever instance
    ''' this field holds. Assigning a new ListViewEx here moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents ListView As UserLib.ListViewEx
    ''' <summary>
    ''' Three column headers, numbered 0 to 2 by name. Other fields and buttons that carry Col0 or
    ''' Col2 in their names use the same numbering.
    ''' </summary>
    Friend WithEvents Column_0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_2 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Most buttons use UserLib.ButtonEx. Btn_Erase, Btn_Undo and Btn_Dummy are plain Windows Forms
    ''' buttons, so any ButtonEx-only member cannot be used on those three.
    ''' </summary>
    Friend WithEvents Btn_Open As UserLib.ButtonEx
    Friend WithEvents Btn_Erase As System.Windows.Forms.Button
    Friend WithEvents Btn_Undo As System.Windows.Forms.Button
    Friend WithEvents Btn_Clear_1 As UserLib.ButtonEx
    Friend WithEvents Btn_Clear_2 As UserLib.ButtonEx
    Friend WithEvents Btn_Col0Reset As UserLib.ButtonEx
    Friend WithEvents Btn_Col2Reset As UserLib.ButtonEx
    ''' <summary>
    ''' Btn_ChckMode, Btn_TreeMode and Btn_FileMode share their naming with the integer fields
    ''' _List_ChckMode, _List_TreeMode and _List_FileMode. Of those fields, only _List_ChckMode
    ''' starts at 1; the other two start at 0.
    ''' </summary>
    Friend WithEvents Btn_ChckMode As UserLib.ButtonEx
    Friend WithEvents Btn_TreeMode As UserLib.ButtonEx
    Friend WithEvents Btn_FileMode As UserLib.ButtonEx
    Friend WithEvents Btn_Dummy As System.Windows.Forms.Button
    Friend WithEvents Btn_Exec As UserLib.ButtonEx
    ''' <summary>
    ''' Five UserLib.ComboBoxEx inputs. The Keys array _Cmb_File_ShortCutKeys lists 13 keys, and its
    ''' name ties it to Cmb_File.
    ''' </summary>
    Friend WithEvents Cmb_Ext As UserLib.ComboBoxEx
    Friend WithEvents Cmb_File As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Num As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Text_1 As UserLib.ComboBoxEx
    Friend WithEvents Cmb_Text_2 As UserLib.ComboBoxEx
    Friend WithEvents Label1 As UserLib.LabelSL
    Friend WithEvents Label2 As UserLib.LabelSL
    Friend WithEvents Label3 As UserLib.LabelSL
    Friend WithEvents Label4 As UserLib.LabelSL
    ''' <summary>
    ''' Lbl_Attr_R, Lbl_Attr_H and Lbl_Attr_S are three labels that share the Attr prefix with
    ''' _AttrType, which holds three integers (indexes 0 to 2).
    ''' </summary>
    Friend WithEvents Lbl_Attr_R As UserLib.LabelSL
    Friend WithEvents Lbl_Attr_H As UserLib.LabelSL
    Friend WithEvents Lbl_Attr_S As UserLib.LabelSL
    Friend WithEvents Lbl_Blank1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Blank2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Items As UserLib.LabelSL
    Friend WithEvents Lbl_Mode_Lamp_1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Mode_Lamp_2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_CheckLamp As System.Windows.Forms.Label

    ''' <summary>
    ''' By the time InitializeComponent runs, the base Form constructor and every field initializer
    ''' of this class have already run. That includes the file paths, the TempFolderName(12) call
    ''' and the CreateGraphics-based DPI ratio.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "プロパティ定数宣言"

    ''' <summary> リストアップできる最大数 </summary>
    Private Const _MaxNumberCount As Integer = 50
    ''' <summary> ダイアログタイトル </summary>
    Private Const _Msg_Cap As String = "確認"
    ''' <summary> メッセージ定型文(FileNotFoundException)</summary>
    Private Const _Msg_Fnf As String = "ファイルが見つかりません。" & vbCr & vbCr
    ''' <summary> メッセージ定型文(DirectoryNotFoundException)</summary>
    Private Const _Msg_Pnf As String = "移動元、または、移動先のパスが見つかりません。" & vbCr & vbCr
    ''' <summary> メッセージ定型文(IOException) </summary>
    Private Const _Msg_Dup As String = "既に存在するファイルを作成することはできません。" & vbCr & vbCr
    ''' <summary> メッセージ定型文(UnauthorizedAccessException)</summary>
    Private Const _Msg_Uae As String = "ファイルへのアクセスが拒否されました。" & vbCr & vbCr
    ''' <summary> メッセージ定型文(IOException) </summary>
    Private Const _Msg_Io1 As String = "別のプロセスで使用されているため、"
    ''' <summary>
    ''' One sentence is split across _Msg_Io1 and _Msg_Io2, so the two must be concatenated in that
    ''' order. Like the other message texts, the joined text ends in two vbCr, so any appended
    ''' exception detail starts after a blank line. _Msg_Nxt starts with two vbCr so that its
    ''' continue question likewise stands apart.
    ''' </summary>
    Private Const _Msg_Io2 As String = "プロセスはファイルにアクセスできません。" & vbCr & vbCr
    ''' <summary> メッセージ定型文(IOException) </summary>
    Private Const _Msg_Nxt As String = vbCr & vbCr & "処理を継続しますか？。"
    ''' <summary> メッセージ定型文 </summary>
    Private Const _Msg_to_ As String = vbCr & "  ↓" & vbCr
    ''' <summary> COPY_CLP処理中エラー時メッセージ </summary>
    Private Const _Msg_FailedClipCopy As String = "クリップボードへのコピーに失敗しました。"
    ''' <summary> CoutMOVEclp処理中エラー時メッセージ </summary>
    Private Const _Msg_FailedClipMove As String = "クリップボードへの切り取りに失敗しました。"
#End Region

#Region "メンバー変数 定数宣言"
    ''' <summary>広域変数定数(ファイルダイアログフィルター記述子)</summary>
    Private Const _FileDialogFilter As String = _
        "すべてのファイル|*.*|" & _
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

    ''' <summary>
    ''' The custom format groups thousands and always shows at least one digit. So 0 gives "0
    ''' items", and 12345 gives "12,345 items" under a culture that groups with commas, such as
    ''' ja-JP.
    ''' </summary>
    Private Const _LblItemsFormat As String = "{0:###,##0} items"
    ''' <summary>
    ''' In a custom DateTime format, "/" and ":" are the culture's date and time separators, not
    ''' literal characters. The output therefore follows the formatting culture.
    ''' </summary>
    Private Const _DateTimeFormat As String = "yyyy/MM/dd HH:mm:ss"

#End Region

#Region "メンバー変数宣言"
    ''' <summary>OSの種類</summary>
    Private _OS_Type As Boolean

    ''' <summary>広域変数定です(言語毎にDictionaryにしたいモノを宣言)</summary>
    Private _ToolTip_Text(,) As String = { _
        {"ファイル", "フォルダ", "フォルダ"}, _
        {"Single mode", "SubFolder mode", "Tree mode"}, _
        {"File mode", "Folder mode", "All mode"}, _
        {"Ignore mode", "Check mode", ""}}
    ''' <summary>広域変数定です(ComboBox1(ディスプレイリスト)ショートカットキー)</summary>
    Private _Cmb_File_ShortCutKeys() As Keys = { _
        Keys.X, Keys.L, Keys.S, Keys.W, Keys.F, Keys.M, Keys.U, _
        Keys.R, Keys.D, Keys.T, Keys.B, Keys.H, Keys.E}
#End Region

#Region "ファイル関連"
    ''' <summary> 処理実行場所パス </summary>
    Private ReadOnly _FilePath As String = My.Application.Info.DirectoryPath
    ''' <summary> アプリケーション名 </summary>
    Private ReadOnly _App_Name As String = My.Application.Info.AssemblyName
    ''' <summary> 設定ファイル </summary>
    Private ReadOnly _ini_File As String = System.IO.Path.Combine(_FilePath, _App_Name & ".ini")
    ''' <summary> ログファイル </summary>
    Private ReadOnly _Log_File As String = System.IO.Path.Combine(_FilePath, _App_Name & ".log")
    ''' <summary> 設定待避ファイル </summary>
    Private ReadOnly _TempFile As String = System.IO.Path.Combine(_FilePath, _App_Name & ".tmp")
    ''' <summary> 作業ファイル </summary>
    Private ReadOnly _WorkFile As String = System.IO.Path.Combine(_FilePath, _App_Name & ".$$$")
    ''' <summary> アンドゥーファイルファイル </summary>
    Private ReadOnly _UndoFile As String = System.IO.Path.Combine(_FilePath, _App_Name & ".Undo")
    ''' <summary> エラーファイル </summary>
    Private ReadOnly _Err_File As String = System.IO.Path.Combine(_FilePath, _App_Name & "_Error.log")
    ''' <summary>Temporallyフォルダの名前を取得します。</summary>
    Private ReadOnly _TempFolderName As String = TempFolderName(12)

    '''<summary>ファイル名に使用できない文字配列</summary>
    Private ReadOnly _InvalidFileNameChars() As Char = System.IO.Path.GetInvalidFileNameChars
    ''' <summary>文字列内の禁則文字を削除するパターン</summary>
    Private ReadOnly _Remove_FileNamePattern As String = String.Format("[{0}]", Regex.Escape(New String(_InvalidFileNameChars)))

    ''' <summary> ファイル拡張子格納用Format </summary>
    Private _FileExt0Format As String = " [{0}]"
    ''' <summary> ファイル拡張子格納用Format </summary>
    Private _FileExt1Format As String = ".{0,3:000}"

    ''' <summary>入力パラメータファイル説明作成用</summary>
    Private _AttrType(2) As Integer

    ''' <summary>
    ''' These setting fields start at the language defaults (Nothing or False) unless an initializer
    ''' is given. Only the log size of 16384 and the count of 3 below have explicit starting values.
    ''' </summary>
    Private _OpenDirectory As String
    Private _OfdAutoUpgrade As Boolean
    Private _MessageBoxSound As Boolean
    Private _IniSave As Boolean
    Private _LogFileWriting As Boolean
    ''' <summary>
    ''' _LogFileMaxSize starts at 16384 and _LogFileLeaveCount at 3. Both are plain Integers with no
    ''' range check in this declaration.
    ''' </summary>
    Private _LogFileMaxSize As Integer = 16384
    Private _LogFileLeaveCount As Integer = 3
    Private _ClipboardMonitor As Boolean
    Private _UseGridLines As Boolean
    Private _UseCtrlUpDown As Boolean
    Private _UseHideSelection As Boolean
    Private _UseEmphasisColor As Integer = 2
    ''' <summary>
    ''' "ja-JP" is a culture name string in the form used by CultureInfo.
    ''' </summary>
    Private _UseCultureInfo As String = "ja-JP"
    ''' <summary>
    ''' This pattern has no separators, so its output uses only digits and one hyphen, and every one
    ''' of those characters is valid in a file name. It is always 15 characters long: 8 digits, a
    ''' hyphen, then 6 digits.
    ''' </summary>
    Private _DateNameFormat As String = "yyyyMMdd-HHmmss"

    ''' <summary>
    ''' The drop delay starts at 250. The declaration gives no unit, so look at the code that reads
    ''' it before changing the value.
    ''' </summary>
    Private _DropDelay As Integer = 250
    ''' <summary>
    ''' The array is declared without a size, so it is Nothing until it is assigned. Reading Length
    ''' before that assignment throws NullReferenceException.
    ''' </summary>
    Private _DropFileList() As String
    ''' <summary>DragDrop to ItemSelect</summary>
    Private _onSelectItem As Boolean

    ''' <summary>選択/解除のトグルを添えてスタイルを変更!</summary>
    Private _onStyleChange As Boolean

    ''' <summary>DragDrop to Delay</summary>
    Private _onDelaySetting As Boolean

    ''' <summary>
    ''' These state flags all start False.
    ''' </summary>
    Private _onToolTipActive As Boolean
    Private _onDialogForm As Boolean
    Private _WindowMinimized As Boolean
    Private _WindowMaximized As Boolean


#End Region

#Region "フォント,サイズ関連"
    ''' <summary> DPI倍率 </summary>
    Private _FontSizeMpf As Single = Me.CreateGraphics.DpiX / 96
    ''' <summary>
    ''' These size and layout fields start at zero. _MinClientSize starts as Size.Empty (0, 0) until
    ''' it is assigned.
    ''' </summary>
    Private _ChangeCancelFlag As Boolean
    Private _OnMouseWheelFlag As Boolean
    Private _MinClientSize As Size
    Private _StartWindow_Width As Integer
    Private _StartWindowHeight As Integer
    Private _BeforeScrollBarWidth As Integer
#End Region

#Region "コントロール関連"

    ''' <summary> 数値入力口フォント設定 </summary>
    Private _Cmb_Num_Font As Font
    ''' <summary> 数値入力口標準幅 </summary>
    Private _Cmb_Num_BaseWidth As Integer

    ''' <summary> ダブルバッファ設定 </summary>
    Private _DoubleBuffering As Boolean = True
    ''' <summary> リストボックス登録最大数 </summary>
    Private _List_RegistLimit As Integer = 10000
    ''' <summary> 属性表示モード </summary>
    Private _List_AttrType As Integer
    ''' <summary> ツリーモード </summary>
    Private _List_TreeMode As Integer
    ''' <summary> ファイルモード </summary>
    Private _List_FileMode As Integer
    ''' <summary> チェックモード </summary>
    Private _List_ChckMode As Integer = 1

    ''' <summary> LabelFont設定 </summary>
    Private _Lbl_FontName() As String = {"MS UI Gothic", "Meiryo UI", "MeiryoKe_UIGothic"}
    ''' <summary> ListBox「フォント」設定幅 「_vsel_Font」</summary>
    Private _Lsv_FontName As String = _Lbl_FontName(0)
    ''' <summary> ListBoxフォントサイズ </summary>
    Private _Lsv_FontSize() As Single = New Single() {9.75, 10.5, 11.25, 12, 12.75, 14.25, 15}
    ''' <summary> ListBoxフォントサイズメンバ番号 </summary>
    Private _Lsv_FontSize_Id As Integer = 1  '_Lsv_FontSize(1) = 10.5 [標準]
    ''' <summary> ListBoxカラム数 </summary>
    Private _Lsv_Columns As Integer = 2
    ''' <summary> ListBox行高 </summary>
    Private _Lsv_Row_Height As Integer
    ''' <summary> ListBoxName前幅 </summary>
    Private _Lsv_Col0_Width As Integer
    ''' <summary> ListBoxName後幅 </summary>
    Private _Lsv_Col2_Width As Integer
    ''' <summary> ListBoxName後幅 </summary>
    Private _Lsv_ColA_Width As Integer
    ''' <summary> ListBoxName重複Flg </summary>
    Private _Lsv_DupCheckFlg As Boolean
    ''' <summary> ListBoxDisplay行数 </summary>
    Private _Lsv_DisplayRows As Integer
    ''' <summary> ListBox表示モード </summary>
    Private _Lsv_DisplayMode As Integer = _DisplayMode.Smart
    ''' <summary> ListBox標題行高さ </summary>
    Private _Lsv_LabelHeight As Integer
    ''' <summary> ListBox表示スペース横サイズ </summary>
    Private _Lsv_FrameSize_W As Integer
    ''' <summary> ListBox表示スペース縦サイズ </summary>
    Private _Lsv_FrameSize_H As Integer
    ''' <summary> ListBox最小未使用スペース横幅 </summary>
    Private _Lsv_MinUnused_W As Integer
    ''' <summary> ListBox最小未使用スペース縦幅 </summary>
    Private _Lsv_MinUnused_H As Integer
    ''' <summary> ListBox最大未使用スペース横幅 </summary>
    Private _Lsv_MaxUnused_W As Integer
    ''' <summary> ListBox最大未使用スペース縦幅 </summary>
    Private _Lsv_MaxUnused_H As Integer
    ''' <summary> ListBox内部Dragフラグ </summary>
    Private _Lsv_InnerDrop As Boolean
    ''' <summary> ListBoxルーチン使用中Flg </summary>
    Private _Lsv_DragState As Boolean
    ''' <summary> ListBoxドラック中止要求フラグ </summary>
    Private _Lsv_DragCancel As Boolean
    ''' <summary> ListBox Drop前Index </summary>
    Private _Lsv_PrevIndex As Integer
#End Region

#Region "色設定関連"
    ''' <summary> 指定属性色名称 </summary>
    Private _AttrColorName() As String = {"ControlDark", "Magenta", "LightBlue", "WindowText", "Red"}
    ''' <summary>Lsv_Fore_Colorエンファシス成分</summary>
    Private _EmphasisValue() As Single = {0, 0.9, 0.85, 0.8}

    ''' <summary> 成功色 </summary>
    Private _ColorSuccess As Color = Color.RoyalBlue
    ''' <summary> 失敗色 </summary>
    Private _ColorFailure As Color = Color.DeepPink
    ''' <summary> 中止色 </summary>
    Private _ColorBreak As Color = Color.Red
    ''' <summary> 元に戻す色 </summary>
    Private _ColorUndo As Color = Color.ForestGreen
    ''' <summary> Checked―項目幅固定色 </summary>
    Private _ColorMain As Color = SystemColors.Highlight
    ''' <summary> Non-Child―区分変数 </summary>
    Private _ColorSub As Color = Color.LimeGreen

    ''' <summary> 成功背景色 </summary>
    Private _BackColorSuccess As Color

    ''' <summary> 失敗背景色 </summary>
    Private _BackColorFailure As Color

    ''' <summary> 中止背景色 </summary>
    Private _BackColorBreak As Color

    ''' <summary> アンドウ背景色 </summary>
    Private _BackColorUndo As Color
#End Region

End Class
