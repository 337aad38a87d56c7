' Helper routines for the main form that share its fields: clipboard copy with user feedback,
' existence checks, a root-directory warning, and colour selection. GetAttributeColor maps
' file-attribute bits to a name in _AttrColorName, while SetEmphasisBackColor rebuilds the four
' status background colours from _UseEmphasisColor and _EmphasisValue. Call SetEmphasisBackColor
' again whenever that setting changes, because the backgrounds are stored rather than computed on
' use.
Option Explicit On

Imports System.IO
Imports System.IO.File
Imports System.IO.Directory
Imports System.IO.DirectoryInfo

Imports Microsoft.VisualBasic.CallType

Partial Public Class Form_Main
	Inherits System.Windows.Forms.Form

#Region "定数"
	'================================================================================
	' 定数
	'================================================================================
	''' <summary> ListView表示モード（_Lsv_DisplayMode の値） </summary>
	Private Enum _DisplayMode As Integer
		''' <summary>
		''' Members take default values starting at 0, so Origin=0, Smart=1 and Path=2.
		''' </summary>
		Origin
		Smart
		Path
	End Enum

#End Region


#Region "パラメータ"
	'================================================================================
	' パラメータ
	'================================================================================

	'--------------------------------------------------------------------------------
	'	色ベース
	'--------------------------------------------------------------------------------

#End Region

#Region "公開メンバプロパティ"
	'================================================================================
	' 公開メンバプロパティ
	'================================================================================
	Public ReadOnly Property HoverColor() As Color
		Get
			Return (_ColorMain)
		End Get
	End Property

	Public ReadOnly Property WarningColor() As Color
		Get
			Return (_ColorBreak)
		End Get
	End Property

#End Region


#Region "プライベートプロシージャ"
	'================================================================================
	' プライベートプロシージャ
	'================================================================================
	'--------------------------------------------------------------------------------
	'	クリップボードへの文字列コピー
	'--------------------------------------------------------------------------------
	Private Sub SetClipboardText(ByVal text As String, ByVal msg As String)

		' Every failure inside this block, including a Nothing msg reaching msg.Length, ends in
		' the generic clipboard warning instead of the success message.
		Try

			Clipboard.Clear()
			' This blocks the calling UI thread for 100 ms between clearing and setting.
			Threading.Thread.Sleep(100)
			Clipboard.SetText(text)
			' An empty msg copies silently.
			If (msg.Length > 0) Then
				ShowInfoMessage(msg + "をクリップボードにコピーしました。", _App_Name)
			End If

		Catch ex As Exception

			ShowWarningMessage(_Msg_FailedClipCopy, "", _App_Name)

		End Try

	End Sub

	'--------------------------------------------------------------------------------
	'	ファイルシステムオブジェクトの有無を検査する
	'--------------------------------------------------------------------------------
	<DebuggerStepThrough()>
	Private Function PathExists(ByVal path As String) As Boolean
		' A path naming either a file or a directory counts, and both checks return False rather
		' than throwing on an invalid path.
		If (IO.File.Exists(path) OrElse IO.Directory.Exists(path)) Then
			Return (True)
		End If
		Return (False)
	End Function

	'--------------------------------------------------------------------------------
	'	ディレクトリ選択時にルートディレクトリが選択された場合の警告を表示する
	'--------------------------------------------------------------------------------
	Private Sub RootSelectDialog(ByVal RootPath As String)
		Dim msg As String = String.Format("ルートディレクトリ ""{0}"" は指定できません。", RootPath)
		ShowWarningMessage(msg, "", _Msg_Cap)
	End Sub

	'--------------------------------------------------------------------------------
	'	属性色取得（フォルダ：ハイパーリンク・シンボリックリンク、ファイル：読み取り専用・隠しファイル、それ以外）
	'--------------------------------------------------------------------------------
	Private Function GetAttributeColor(ByVal Attr As Integer) As Color
		Dim i As Integer
		' Bits follow FileAttributes (1 ReadOnly, 2 Hidden, 4 System, 1024 ReparsePoint) and are
		' tested in priority order. For example, Attr=3 (ReadOnly+Hidden) picks index 2, and
		' Attr=0 picks index 3.
		If ((Attr And 4) <> 0) OrElse ((Attr And 1024) <> 0) Then
			i = 4
		ElseIf ((Attr And 2) <> 0) Then
			i = 2
		ElseIf ((Attr And 1) <> 0) Then
			i = 1
		Else
			i = 3
		End If
		Return (Color.FromName(_AttrColorName(i)))
	End Function

	'--------------------------------------------------------------------------------
	' 強調背景色セット
	'--------------------------------------------------------------------------------
	Private Sub SetEmphasisBackColor()

		' Zero means emphasis is off; any other value indexes _EmphasisValue.
		If (_UseEmphasisColor <> 0) Then
			Dim Value As Single = _EmphasisValue(_UseEmphasisColor)
			'	強調色
			_BackColorSuccess = ColorEx.IncreaseBrightness(_ColorSuccess, Value)
			' Each background is its status colour lightened by the same amount.
			_BackColorFailure = ColorEx.IncreaseBrightness(_ColorFailure, Value)
			_BackColorBreak = ColorEx.IncreaseBrightness(_ColorBreak, Value)
			_BackColorUndo = ColorEx.IncreaseBrightness(_ColorUndo, Value)
		Else
			'	標準色
			_BackColorSuccess = SystemColors.Window
			' With emphasis off, all four statuses share the plain window background.
			_BackColorFailure = SystemColors.Window
			_BackColorBreak = SystemColors.Window
			_BackColorUndo = SystemColors.Window
		End If

	End Sub

#End Region

End Class
