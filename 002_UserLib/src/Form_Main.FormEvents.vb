' Wires the main window's lifecycle and input events to shared form state and to helper routines
' defined elsewhere in the partial class. Me_Load reads the settings, sizes the window and fills
' the combo boxes and menus; only at its end does it attach the Resize and selection-change
' handlers, so its own initial selections do not run them. Me_Shown fades the form in and offers
' to trim an oversized log, and Me_FormClosed saves the settings and fades out. Resizing is
' coordinated by ResizeBegin and ResizeEnd, which detach and reattach Me_Resize, and by
' DelaySettingTimer, which does deferred ListView layout and the fade-in after a restore. The key,
' mouse and drag-drop handlers turn input into an operation choice in Cmb_File, context-menu
' visibility, clipboard exports and list edits.
Partial Public Class Form_Main
	Inherits System.Windows.Forms.Form
	
	#Region " ComboBox_Text 設定 "

	''' <summary>
	''' Derives an operation code from the extension combo or Cmb_File and uses it to show the text
	''' or number inputs and set their labels and tooltips. Code 0 hides every input and label.
	''' Codes 10–39 show Cmb_Text_1, and only 20 and 30 also show Cmb_Text_2. Codes 40 and up show
	''' Cmb_Num instead. Codes 1–9 only hide controls and leave the texts as they are.
	''' </summary>
	Private Sub Cmb_Text_Control ()

		Dim Fnc As Integer

		' Extension index 3 always behaves as operation 20, whatever Cmb_File holds.
		If Cmb_Ext.SelectedIndex = 3 Then
			Fnc = 20
		Else
			Fnc = CInt (Cmb_File.SelectedValue)
		End If

		Cmb_Text_1.Visible = ((Fnc >= 10) And (Fnc < 40))
		Cmb_Text_2.Visible = (Fnc = 20) Or (Fnc = 30)
		Cmb_Num.Visible    = (Fnc >= 40)

		Label3.Visible     = (Fnc >= 10)
		Label4.Visible     = (Fnc = 20) Or (Fnc = 30)

		' _ChangeCancelFlag is true only while the three inputs are reset to empty or their first
		' entry.
		If Fnc = 0 Then
			_ChangeCancelFlag = true
			Cmb_Text_1.Text     = ""
			Cmb_Text_2.Text     = ""
			Cmb_Num.SelectedIndex = 0
			_ChangeCancelFlag = false
		ElseIf Fnc >= 10 Then
			Dim idx As Integer
			Dim inStr, inType As String

			' idx is a character offset into the six two-character words of the string below. For
			' example, code 11 gives idx 4, so inStr is characters 4–5. The Case Else branch
			' covers codes such as 21, 31, 41 and 51.
			Select Case Fnc
				Case 10 : idx = 2
				Case 11 :idx = 4
				Case 20, 30 :idx = 0
				Case 40, 50: idx = 10
				Case Else :idx = 8
			End Select

			inStr = "検索挿入追加置換削除残す".Substring(idx, 2)
			' inType is always the fixed word at offset 6, used for the second text box.
			inType = "検索挿入追加置換削除残す".Substring(6, 2)

			' idx is reused here as the offset into the six-character label suffix: 0 takes its
			' first three characters for text inputs, and 3 takes its last three for the count
			' input.
			If Fnc < 40 Then
				idx  = 0
				ToolTip.SetToolTip (Cmb_Text_1, inStr & "する文字列を入力します。")
				ToolTip.SetToolTip (Cmb_Text_2, inType & "する文字列を入力します。")
			Else
				idx  = 3
				' For codes ending in 1 the full tooltip sentence is used. For the others (40, 50)
				' its first two characters are dropped.
				If Fnc Mod 10 = 1 Then
					ToolTip.SetToolTip (Cmb_Num, inStr & "する文字数を選択します。")
				Else
					ToolTip.SetToolTip (Cmb_Num, inStr & "する文字数を選択します。".Substring(2, "する文字数を選択します。".Length - 2))
				End If
			End If

			Label3.Text  = inStr & "文字列文字数".Substring(idx, 3)
		End If

	End Sub


	''' <summary>
	''' Clears the selection highlight of whichever text combos do not have focus, so only the
	''' active box shows selected text.
	''' </summary>
	Private Sub Cmb_Text_SelectionReset ()

		If Not Cmb_Text_1.Focused Then Cmb_Text_1.SelectionLength = 0
		If Not Cmb_Text_2.Focused Then Cmb_Text_2.SelectionLength = 0

	End Sub

	#End Region


	' *****************************
	'  遅延タイマーによる設定代行
	' *****************************
	Private Sub DelaySettingTimer_Tick (sender As Object, e As EventArgs) Handles DelaySettingTimer.Tick

		' The timer is used one-shot: it stops first, so each Start gives exactly one deferred
		' layout pass.
		DelaySettingTimer.Stop ()

		Lsv_DisplayMode_Control (True)

		' _onDelaySetting is set only by Me_Resize on a restore from minimized. Timer starts from
		' a system colour change leave it false and get no fade.
		If _onDelaySetting Then
			_onDelaySetting = False

			' The opacity goes 0.1, 0.3, 0.5, 0.7, 0.9 with a 10 ms sleep between steps and then
			' stops past 1. The UI thread blocks for about 50 ms.
			Dim cnt As Double = 0.1
			Do
				Me.Opacity = cnt
				System.Threading.Thread.Sleep (10)
				cnt += 0.2
			Loop Until cnt > 1
			Me.Opacity = 1
		End If

	End Sub
	
	''' <summary>
	''' Initialises the form. The order matters: settings are loaded before fonts and styles are
	''' applied, the minimum size is taken only after that layout, and the event handlers are
	''' attached last.
	''' </summary>
	Private Sub Me_Load (sender As Object, e As EventArgs) Handles MyBase.Load

		Me.SuspendLayout

		Me.Text         = _App_Name
		Notify_Icon.Text = _App_Name

		_OS_Type         = GetOsType()

		' The designer size is kept before the settings and layout run, so it can be restored
		' afterwards but never below the new minimum.
		_StartWindow_Width  = Me.Width
		_StartWindowHeight  = Me.Height

		_BeforeScrollBarWidth = SystemInformation.VerticalScrollBarWidth

		' *******************
		'  使用する設定の読込
		' *******************
		iniLoad ()

		' *******************
		'  フォント指定関連
		' *******************
		FontSetting ()

		' *******************
		'  ビジュアルスタイル対応
		' *******************
		StyleSetting ()

		' *****************************
		'  Cmb_Num 幅補正
		' *****************************
		_Cmb_Num_Font      = Cmb_Num.Font
		' The width minus 16 is kept as a base, together with the font, for later width
		' corrections of Cmb_Num.
		_Cmb_Num_BaseWidth = Cmb_Num.Width - 16

		' *************************************
		'  コントロールパネル の動作不能補正
		' *************************************
		Cmb_ButtonControl ()

		' *************************
		'  表示サイズ初期設定
		' *************************
		_MinClientSize   = Me.ClientSize
		' The minimum is the size after the font and style layout, so the window cannot be shrunk
		' below what the controls need.
		Me.MinimumSize = Me.Size

		If _StartWindow_Width < Me.MinimumSize.Width Then
			Me.Width = Me.MinimumSize.Width
		Else
			Me.Width = _StartWindow_Width
		End If
		If _StartWindowHeight < Me.MinimumSize.Height Then
			Me.Height   = Me.MinimumSize.Height
		Else
			Me.Height   = _StartWindowHeight
		End If

		' *************************************
		' 　設定項目項設定
		' *************************************

		Cmb_File_Initialize ()

		Dim cnt As Integer
		For cnt = 1 To _MaxNumberCount
			' Right-aligned in four characters: 1 becomes "   1", and 25 becomes "  25".
			Cmb_Num.Items.Add (String.Format ("{0,4:#}", cnt))
		Next

		Cmb_Ext.SelectedIndex = 2
		Cmb_Num.SelectedIndex = 0

		Lsv_SetInfo ()
		Lbl_Items.LockedCorrection = True
		Lbl_Items.Text = String.Format (_LblItemsFormat, 0)

		ToolTip.SetToolTip (GroupBox1.Label, "右クリックで" & vbCr & "動作確認 (設定) メニューが開きます。")

		Me.ResumeLayout

		' SendTo handling runs between two layout-suspended blocks, with layout resumed.
		CmdSendToLoad	' SendToコンテキストメニュー

		Me.SuspendLayout

		' ダブルバッファリングの設定
		If _DoubleBuffering = True Then ListView.DoubleBuffering = True

		' ListViewモード初期設定
		Btn_TreeMode.ImageIndex = _List_TreeMode + 4
		Btn_FileMode.ImageIndex = _List_FileMode + 1
		Btn_ChckMode.ImageIndex = _List_ChckMode + 9

		' Label_Hoverイベントの定義
		HoverColorSet ()

		' ListView関連
		ListMode_ToolTip_Change () ' ToolTip変更

		' 属性表示色
		Lbl_Attr_R.ForeColor = Color.FromName (_AttrColorName (_AttrType (0)))
		Lbl_Attr_H.ForeColor = Color.FromName (_AttrColorName (_AttrType (1)))
		Lbl_Attr_S.ForeColor = Color.FromName (_AttrColorName (_AttrType (2)))
		Attr_ToolTip_Change()

		' ListView強調色
		SetEmphasisBackColor()

		' お気に入りメニュー
		StripMenu_E_Control ()

		' **********************************
		'  フォント初期設定（StripMenu）
		' **********************************
		Dim fmt As String       = "     0.00 pt"
		Dim size As String
		' idx is the number of trailing characters to keep. A size of 9 gives "     9.00 pt" (12
		' characters, kept whole). Once any size is 10 or more, idx becomes 11 for it and for
		' every later entry, so 10.5 gives "   10.50 pt".
		Dim idx As Integer      = fmt.Length

		For cnt = 0 To _Lsv_FontSize.Count - 1
			If _Lsv_FontSize(cnt) >= 10 Then idx = fmt.Length - 1
			size = _Lsv_FontSize(cnt).ToString (fmt)
			size = size.Substring (size.Length - idx)

			StripMenu_Cmb_FontSize.Items.Add(size)
		Next
		StripMenu_Cmb_FontSize.SelectedIndex = _Lsv_FontSize_Id

		' **********************************
		'  日付・時刻の書式初期設定（StripMenu）
		' **********************************
		Dim cltInfo As System.Globalization.CultureInfo

		' The constructed culture only serves as a validity probe. On failure the first entry is
		' selected, but the assignment below still runs.
		Try
			cltInfo = New System.Globalization.CultureInfo(_UseCultureInfo)

		Catch ex As System.Exception
			StripMenu_Cmb_Culture.SelectedIndex = 0
		End Try

		StripMenu_Cmb_Culture.SelectedItem = _UseCultureInfo

		' A culture or date format not in the list is inserted at the top and selected, so the
		' saved value is always shown.
		If StripMenu_Cmb_Culture.SelectedItem Is Nothing Then
			StripMenu_Cmb_Culture.Items.Insert(0, _UseCultureInfo)
			StripMenu_Cmb_Culture.SelectedIndex = 0
		End If

		StripMenu_Cmb_DateTimeFormat.SelectedItem = _DateNameFormat

		If StripMenu_Cmb_DateTimeFormat.SelectedItem Is Nothing Then
			StripMenu_Cmb_DateTimeFormat.Items.Insert(0, _DateNameFormat)
			StripMenu_Cmb_DateTimeFormat.SelectedIndex = 0
		End If

		' **********************************
		'  ListView 初期選択
		' **********************************
		If ListView.Items.Count <> 0 Then
			' The first item is selected with the duplicate-check flag set, and the execute and
			' erase buttons are enabled only when the list already has items.
			_Lsv_DupCheckFlg		= True
			ListView.Items(0).Selected = True
			ListView.Select()
			Btn_Erase.Enabled = True
			Btn_Exec_Control ()
		End If

		' **********************************
		'  表示変更制御
		' **********************************
		Lsv_DisplayMode_Control (True)

		Me.ResumeLayout

		' *************************
		'  イベント定義追加
		' *************************
		AddHandler Me.Resize,     AddressOf Me_Resize

		' These handlers are attached only after the initial SelectedIndex assignments above, so
		' loading does not run them.
		AddHandler Cmb_File.SelectedIndexChanged, AddressOf Cmb_File_SelectedIndexChanged
		AddHandler Cmb_Ext.SelectedIndexChanged,  AddressOf Cmb_Ext_SelectedIndexChanged

		AddHandler StripMenu_ToolTip.CheckedChanged,  AddressOf StripMenu_ToolTip_CheckedChanged
		AddHandler StripMenu_TaskBar.CheckedChanged,  AddressOf StripMenu_TaskBar_CheckedChanged

	End Sub
	
	Private Sub Me_Shown (sender As Object, e As EventArgs) Handles Me.Shown

		' The form is painted once before the fade-in, so the opacity steps show finished content.
		Me.Update

		' **********************************
		'   描画待ち
		' **********************************
		Dim cnt As Single = 0.1
		Do
			Me.Opacity = cnt
			Threading.Thread.Sleep (10)
			cnt += 0.2
		Loop Until cnt > 1
		Me.Opacity = 1

		' **********************************
		'  ログ処理
		' **********************************
		Dim logInfo As New System.IO.FileInfo	(_Log_File)

		If logInfo.Exists Then
			' The log is only checked at startup, and only when it exists and is larger than
			' _LogFileMaxSize bytes.
			If logInfo.Length > _LogFileMaxSize Then

				Dim result As Integer
				Dim msg    As New MessageBoxEx
				msg.SetButtonText (1, "初期化", System.Drawing.Text.HotkeyPrefix.None)
				msg.SetButtonText (2, "整 理", System.Drawing.Text.HotkeyPrefix.None)

				result = msg.Dialog (
					Me, _
					"ログファイルが既定サイズを超えています。" & vbCrLf & vbCrLf & _
					"ログファイルを初期化します。", _
					_Msg_Cap, _
					MessageBoxEx.Buttons.CenterYesNoCancel, _
					MessageBoxIcon.Exclamation, _
					MessageBoxDefaultButton.Button1, _
					MessageBoxEx.Align.Left, _
					_MessageBoxSound)
				msg.Dispose

				' Yes and No are the two buttons relabelled above; Cancel
				' keeps the log as it is, so the prompt comes back at the next start.
				Select Case result
					Case MsgBoxResult.Yes ' [初期化]ボタン
						' Opening a non-appending writer and closing it at once leaves the log
						' empty.
						Using sw As IO.StreamWriter = New IO.StreamWriter(_Log_File, False, System.Text.Encoding.UTF8)
						End Using

					Case MsgBoxResult.No ' [整理]ボタン
						' Tidying moves the log to the temp file and copies back lines from its
						' start until _LogFileLeaveCount empty lines have been written, or the
						' file ends. With a count of 3, everything up to and including the third
						' blank line is kept and the rest is dropped.
						If System.IO.File.Exists(_TempFile) Then System.IO.File.Delete (_TempFile)
						System.IO.File.Move (_Log_File, _TempFile)

						Dim writeLine As String
						Dim cntLine   As Integer

						Using sw As New IO.StreamWriter (_Log_File, False, System.Text.Encoding.UTF8),
							sr As New IO.StreamReader (_TempFile, System.Text.Encoding.UTF8)

							Do
								writeLine = sr.ReadLine ()
								If String.IsNullOrEmpty (writeLine) Then cntLine += 1
								sw.WriteLine (writeLine)
							Loop Until cntLine = _LogFileLeaveCount OrElse sr.Peek = -1

						End Using
						' The temp copy is removed after both streams are closed by the Using
						' block.
						System.IO.File.Delete(_TempFile)
				End Select

				Me.Update
				' Clears the dialog's leftover from the form after a repaint.
				WinMessage.Clear (Me, 100)
			End If
		End If

	End Sub
	
	''' <summary>
	''' Settings are saved before the fade-out. Opacity drops in 0.2 steps with 10 ms sleeps until
	''' it passes below zero, and then it is forced to 0.
	''' </summary>
	Private Sub Me_FormClosed (sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

		' ************************
		'  設定保存
		' ************************
		iniSave ()

		' *****************************
		'  フェードアウト表示
		' *****************************
		Dim cnt As Single = 1
		Do
			Me.Opacity = cnt
			Threading.Thread.Sleep (10)
			cnt += -0.2
		Loop Until cnt < 0

		Me.Opacity = 0

		' The tray icon goes with the window, not with a finalizer that runs after the display is gone.
		Notify_Icon.Dispose ()

	End Sub
	
	''' <summary>
	''' Reacts to theme or system metric changes. It rebuilds the styles when visual-style rendering
	''' has toggled; otherwise it only recomputes the ListView's unused-space limits from the frame,
	''' the scrollbar width and the label height.
	''' </summary>
	Private Sub Me_SystemColorsChanged (sender As Object, e As EventArgs) Handles Me.SystemColorsChanged

		Dim WScrollBar As Integer = SystemInformation.VerticalScrollBarWidth

		If _onStyleChange <> Application.RenderWithVisualStyles Then
			StyleSetting ()
			Lsv_SetInfo ()

		Else
			_Lsv_MaxUnused_W = _Lsv_FrameSize_W + WScrollBar
			_Lsv_MaxUnused_H = _Lsv_FrameSize_H + WScrollBar + _Lsv_LabelHeight
		End If

		' A changed scrollbar width means the combo button positions have to be corrected again.
		If _BeforeScrollBarWidth <> WScrollBar Then Cmb_ButtonControl()

		If _Lsv_DisplayMode <> _DisplayMode.Origin Then

			' When the scrollbar got narrower and the ListView client area is still narrower than
			' its frame allows, the layout is deferred by 500 ms through the timer; otherwise it
			' is applied at once. The display mode Origin needs no relayout.
			If _BeforeScrollBarWidth > WScrollBar Then
				If ListView.ClientSize.Width < (ListView.Width - _Lsv_FrameSize_W) Then

					DelaySettingTimer.Interval = 500
					DelaySettingTimer.Start ()
				Else
					Lsv_DisplayMode_Control(True)
				End If
			Else
				Lsv_DisplayMode_Control(True)
			End If
		End If
		
		' The width is stored for comparison at the next colour change.
		_BeforeScrollBarWidth = WScrollBar

		SetEmphasisBackColor()
	End Sub
	
	''' <summary>
	''' During an interactive drag Me_Resize is detached, so the layout runs once at ResizeEnd
	''' instead of on every step.
	''' </summary>
	Private Sub Me_ResizeBegin (sender As Object, e As EventArgs) Handles Me.ResizeBegin

		RemoveHandler Me.Resize, AddressOf Me_Resize
		
	End Sub
	
	''' <summary>
	''' Handles programmatic and state resizes. Minimize, restore from minimize, maximize and
	''' restore from maximize each exit early. Only ordinary size changes recompute the minimum
	''' size.
	''' </summary>
	Private Sub Me_Resize (sender As Object, e As EventArgs)

		If Me.WindowState = FormWindowState.Minimized Then
			_WindowMinimized = True
			' The form is hidden while minimized; on restore the timer fades it back in after 100
			' ms. Not under Mono, whose Opacity rewrites the window state and loses the minimize.
			If Type.GetType("Mono.Runtime") Is Nothing Then Me.Opacity = 0
			Exit Sub

		ElseIf _WindowMinimized Then
			_WindowMinimized  = False

			' The fade-in only where the minimize hid the form (not under Mono).
			_onDelaySetting = Me.Opacity < 1
			' 100 ms after the restore, the timer tick lays out the ListView and, if the flag is
			' set, fades the form back in.
			DelaySettingTimer.Interval = 100
			DelaySettingTimer.Start ()
			Exit Sub
		End If
		
		If Me.WindowState = FormWindowState.Maximized Then
			_WindowMaximized = True
			Lsv_DisplayMode_Control (True)
			Exit Sub

		ElseIf _WindowMaximized Then
			_WindowMaximized = False
			Lsv_DisplayMode_Control (True)
			Exit Sub
		End If

		' Example: a minimum client size of 400×300, a 4-pixel border and a 23-pixel caption give
		' FrameWidth 8 and FrameTitle 31, so the minimum is 408×331.
		Dim FrameWidth As Integer = SystemInformation.FrameBorderSize.Width * 2
		Dim FrameTitle As Integer = SystemInformation.CaptionHeight + FrameWidth
		Dim MinWidth   As Integer = _MinClientSize.Width  + FrameWidth
		Dim MinHeight  As Integer = _MinClientSize.Height + FrameTitle

		If Me.Size = Me.MinimumSize Then
			If (MinWidth < MinimumSize.Width) OrElse (MinHeight < MinimumSize.Height) Then
				' The handler is detached while MinimumSize and Size are shrunk together, so
				' setting Size does not re-enter this method.
				RemoveHandler Me.Resize, AddressOf Me_Resize
				Me.MinimumSize = New Size (MinWidth, MinHeight)
				Me.Size = Me.MinimumSize
				AddHandler Me.Resize, AddressOf Me_Resize
			End If

		ElseIf (MinWidth  <> MinimumSize.Width) OrElse (MinHeight <> MinimumSize.Height) Then
			' Away from the minimum, only the limit is updated when it differs from the computed
			' size.
			Me.MinimumSize = New Size (MinWidth, MinHeight)
		End If

		Lsv_DisplayMode_Control(True)

	End Sub
	
	Private Sub Me_ResizeEnd (sender As Object, e As EventArgs) Handles Me.ResizeEnd

		Lsv_DisplayMode_Control(True)

		If Not Cmb_Text_1.Focused Then
			If Cmb_Text_1.SelectionLength > 0 Then Cmb_Text_1.SelectionLength = 0
		End If
		If Not Cmb_Text_2.Focused Then
			If Cmb_Text_2.SelectionLength > 0 Then Cmb_Text_2.SelectionLength = 0
		End If

		' Reattaches the handler removed in Me_ResizeBegin. The stale selections are cleared
		' first, as Cmb_Text_SelectionReset does.
		AddHandler Me.Resize, AddressOf Me_Resize
		
	End Sub
	
	Private Sub Me_KeyDown (sender As Object, e As KeyEventArgs) Handles Me.KeyDown

		' F1 opens the settings, and Alt held with it passes True.
		If e.KeyCode = Keys.F1 Then
			e.Handled = True
			ShowSettings (e.Alt)

		ElseIf e.KeyData = Keys.Enter Then
			' Only a bare Enter counts, because KeyData includes the modifiers.
			e.Handled = True
			If Btn_Exec.Enabled Then
				Btn_Exec.Select
				Btn_Exec.PerformClick
			Else
				Beep  ()
			End If

		ElseIf e.Control Then
			' Ctrl+H toggles the ListView HideSelection. Every other Ctrl combination is left to
			' the focused control.
			If e.KeyCode = Keys.H Then
				e.Handled = True
				e.SuppressKeyPress = True
				_UseHideSelection = Not _UseHideSelection
				ListView.HideSelection = _UseHideSelection
			End If
			Exit Sub

		Else
			' Shortcut keys act only while the ListView or Cmb_File is active. Anywhere else the
			' key passes through, and with no active control it beeps.
			Dim idx As Integer = Array.IndexOf (_Cmb_File_ShortCutKeys, e.KeyCode)
			If idx = -1 Then
				Exit Sub
			ElseIf ActiveControl Is Nothing Then
				Beep ()
				Exit Sub
			ElseIf ActiveControl.Name = "ListView" Then

				' In the ListView the keystroke is swallowed, so it does not also move the item
				' selection.
				e.SuppressKeyPress = True
				_OnMouseWheelFlag = True

			ElseIf ActiveControl.Name = "Cmb_File" Then
				If Cmb_File.DroppedDown Then Cmb_File.DroppedDown = False

			Else
				Exit Sub
			End If

			' Positions 0–6 in the shortcut table are used directly as the operation value. Later
			' positions are mapped by letter to the codes 10–51.
			If idx <= 6 Then
				Cmb_File.SelectedValue = idx
			Else
				Select Case e.KeyCode
					Case Keys.R : Cmb_File.SelectedValue = 20
					Case Keys.D : Cmb_File.SelectedValue = 21
					Case Keys.T : Cmb_File.SelectedValue = 10
					Case Keys.B : Cmb_File.SelectedValue = 11
					Case Keys.H : Cmb_File.SelectedValue = 41
					Case Keys.E : Cmb_File.SelectedValue = 51
				End Select
			End If
			' Positions up to 10 move the focus to the text input, and higher ones to the count
			' input.
			If idx <= 10 Then
				Cmb_Text_1.Select()
			Else
				Cmb_Num.Select()
			End If
		End If

	End Sub
	
	#Region " e.Effects.Copy : Drag & Drop Event "
	
	''' <summary>
	''' Only file drops are accepted, and they are shown as a copy.
	''' </summary>
	Private Sub Me_DragEnter (sender As Object, e As DragEventArgs) Handles Me.DragEnter

		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			e.Effect = DragDropEffects.Copy
		Else
			e.Effect = DragDropEffects.None
		End If

	End Sub
	
	Private Sub Me_DragDrop (sender As Object, e As DragEventArgs) Handles Me.DragDrop

		Me.Activate
		Me.Update

        Dim listBuf As New List(Of String)

		' The dropped paths are stored in the shared _DropFileList field, which Lsv_AddRange is
		' called after without arguments.
		_DropFileList =  e.Data.GetData (DataFormats.FileDrop, False)

        For Each FileName As String In _DropFileList

            ' ルートの場合
            If IsNothing(System.IO.Path.GetDirectoryName(FileName)) Then
                ' GetDirectoryName returns Nothing for a drive root, so roots go to a separate
                ' dialog and not to the list.
                RootSelectDialog(FileName)
            Else
                listBuf.Add(FileName)
            End If

        Next

        If listBuf.Count Then
            If _DropFileList.Length <> listBuf.Count Then

                ' The array is replaced only when some roots were filtered out. If every path was
                ' a root, nothing is added and the field keeps the roots.
                _DropFileList = listBuf.ToArray()

            End If
            Lsv_AddRange()

            If ListView.MarkerIndex <> -1 Then ListView.MarkerClear(True)

        End If

	End Sub
	
	#End Region

	' *************************
	'   ListView カラムサイズ
	' *************************
	<System.Diagnostics.DebuggerStepThrough>
	Private Sub ListView_ColumnWidthChanged (sender As Object, e As ColumnWidthChangedEventArgs)

		' Any manual column resize drops the automatic display mode back to Origin and updates the
		' mode lamp.
		If _Lsv_DisplayMode <> _DisplayMode.Origin Then
			_Lsv_DisplayMode = _DisplayMode.Origin
			ModeLamp_Control ()
		End If

		If e.ColumnIndex = 0 Then
			' The handler is detached because setting Width below would raise this event again.
			RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
			' Column 0 never gets narrower than _Lsv_Col0_Width, and at that width its header text
			' is blanked.
			If ListView.Columns(0).Width <= _Lsv_Col0_Width Then
				ListView.Columns(0).Width = _Lsv_Col0_Width

				ListView.Columns(0).Text = ""
			Else
				ListView.Columns(0).Text = "パス"
			End If
			AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
		End If

	End Sub

	' ***********************
	'   ListView マウス
	' ***********************
	Private Sub ListView_MouseDown (sender As Object, e As MouseEventArgs) Handles ListView.MouseDown

		With ListView

			If .Items.Count = 0 Then Exit Sub

			' 全選択項目の削除
			If e.Button = Windows.Forms.MouseButtons.Middle Then
				' A middle click deletes the selection, and it clears the whole list when every
				' item is selected.
				If .SelectedItems.Count Then
					If .SelectedItems.Count = .Items.Count Then
						Lsv_Clear()
					Else
						Lsv_Delete(False)
					End If
				End If

			End If

		End With

	End Sub
	
	''' <summary>
	''' A right click sets which context-menu items and separators are visible. All flags stay False
	''' when the list is empty, and each separator follows the same flag as its item.
	''' </summary>
	Private Sub ListView_MouseUp (sender As Object, e As MouseEventArgs) Handles ListView.MouseUp

		If e.Button = Windows.Forms.MouseButtons.Right Then
			Dim FuncNo As Integer  = CInt (Cmb_File.SelectedValue)

			Dim hasExec, enaItem, enaSelect, enaOrigin, atEnaExec, selMultiOrigin As Boolean
			
			enaItem   = (ListView.Items.Count   > 0)
			
			If enaItem Then

				Dim selCnt As Integer = ListView.SelectedItems.Count
				enaSelect = (selCnt > 0)

				If enaSelect Then

					Dim selOnce      As Boolean = (selCnt = 1)
					Dim selPath      As String  = ListView.SelectedItems(0).Text

					' Attribute change needs several selected items or a single one whose path
					' exists.
					selMultiOrigin   = (selCnt > 1 OrElse (selOnce AndAlso PathExists (selPath)))
					' Name acquisition needs exactly one selected item and a text operation (codes
					' 10–31) or extension index 3.
					enaOrigin        = (selOnce AndAlso (Cmb_Ext.SelectedIndex = 3 OrElse (FuncNo >= 10 AndAlso FuncNo <= 31)))

					' Open needs one selected item that is an existing file passing
					' CheckExtension.
					atEnaExec = (selOnce AndAlso System.IO.File.Exists(selPath) AndAlso CheckExtension(selPath))
					' Only the first selected path is checked, together with the execute button's
					' state.
					hasExec  = (enaSelect AndAlso PathExists (selPath) AndAlso Btn_Exec.Enabled)

				End If
			End If

			StripMenu_SelectConversion.Visible = hasExec		' 選択項目を更新
			StripMenu_NameAcquisition.Visible  = enaOrigin	' ファイル名リスト取得
			StripMenu_Open.Visible		       = atEnaExec	' ファイルを開く
			StripMenu_SelectAllItem.Visible    = enaItem	' すべて選択
			StripMenu_ToggleSelection.Visible  = enaItem	' 選択の切り替え
			StripMenu_DeleteItem.Visible	   = enaSelect	' ListView削除
			StripMenu_AttributeChange.Visible  = selMultiOrigin	' 属性の変更

			StripSeparator_L1.Visible     = hasExec   ' 選択項目を更新
			StripSeparator_L2.Visible     = enaOrigin
			StripSeparator_L3.Visible     = atEnaExec
			StripSeparator_L4.Visible     = enaItem
			StripSeparator_L5.Visible     = selMultiOrigin

		End If

	End Sub
	
	Private Sub ListView_KeyDown (sender As Object, e As KeyEventArgs) Handles ListView.KeyDown

		With ListView
			' With an empty list, and for the Alt key, every keystroke is swallowed.
			If (.Items.Count = 0) OrElse (e.KeyCode = Keys.Menu) Then
				e.Handled          = True
				e.SuppressKeyPress = True
				Exit Sub
			End If

			' 全選択項目の削除
			Select Case e.KeyData

				Case Keys.Delete
					If .SelectedItems.Count Then
						If .SelectedItems.Count = .Items.Count Then
							Lsv_Clear()
						Else
							Lsv_Delete(False)
						End If
					End If

				' Selecting all inside BeginUpdate/EndUpdate repaints once instead of once per
				' item.
				Case Keys.Control Or Keys.A
					.BeginUpdate
					For Each Lv As ListViewItem In .Items
						Lv.Selected = True
					Next
					.EndUpdate

					Exit Sub

				Case Keys.Control Or Keys.Up,
					 Keys.Control Or Keys.Down
					' Ctrl+Up and Ctrl+Down are suppressed unless _UseCtrlUpDown allows them.
					If _UseCtrlUpDown = False Then
						e.SuppressKeyPress = True
						Exit Sub
					End If

				Case Keys.F2 : FileNameChange()
				Case Keys.F3 : FileAttributesChange()
				Case Keys.F5 : Lsv_Refresh()

				Case Keys.F7
					Dim outStr As New Text.StringBuilder
					' F7 copies the full paths from column 0, one per line.
					For Each Lv As ListViewItem In ListView.Items
						outStr.Append (Lv.SubItems(0).Text & vbCrLf)
					Next

					SetClipboardText (outStr.ToString, "ファイルパスのリスト")
					outStr.Clear

				Case Keys.F8
					Dim outStr As New Text.StringBuilder
					For Each Lv As ListViewItem In ListView.Items
						outStr.Append (Lv.SubItems(1).Text & vbCrLf)
					Next

					SetClipboardText (outStr.ToString, "ファイル名のリスト")
					outStr.Clear

				Case Keys.Control Or Keys.F8
					Dim outStr As New Text.StringBuilder
					For Each Lv As ListViewItem In ListView.Items
						' Ctrl+F8 takes the names from the path column without extension. F8
						' copies column 1 as it is.
						outStr.Append (System.IO.Path.GetFileNameWithoutExtension (Lv.SubItems(0).Text) & vbCrLf)
					Next

					SetClipboardText (outStr.ToString, "ファイル名のリスト")
					outStr.Clear

				Case Keys.Shift Or Keys.F8
					Dim outStr As New Text.StringBuilder
					Dim dateStr, attrStr, sizeStr As String
					Dim fInfo As System.IO.FileInfo
					Dim dInfo As System.IO.DirectoryInfo

					For Each Lv As ListViewItem In ListView.Items
						With Lv
							' Shift+F8 builds a detail line per item: date, type tag, size and
							' name, separated by tabs. Image index 0 is read as a file, and any
							' other index as a directory.
							If .ImageIndex = 0 Then
								fInfo = New System.IO.FileInfo (.SubItems(0).Text)
								If fInfo.Exists Then
									dateStr = fInfo.LastWriteTime.ToString (_DateTimeFormat)
									' The size is right-aligned in 15 characters with separators:
									' 1234567 becomes "      1,234,567". "** Not Found **" is also
									' 15 characters, so the columns stay aligned.
									sizeStr = String.Format ("{0,15:#,0}", fInfo.Length)
									If (fInfo.Attributes And System.IO.FileAttributes.ReparsePoint) = 0 Then
										attrStr = StrDup (2, vbTab)
									Else
										attrStr = "   <SYMLINK>" & vbTab
									End If
								Else
									' 19 spaces stand in for the missing date.
									dateStr = StrDup (19, " ")
									sizeStr = "** Not Found **"
									attrStr = StrDup (2, vbTab)
								End If
							Else
								dInfo = New System.IO.DirectoryInfo (.SubItems(0).Text)
								If dInfo.Exists Then
									dateStr = dInfo.LastWriteTime.ToString (_DateTimeFormat)
									' A directory's size comes from GetDirectorySize.
									sizeStr = String.Format ("{0,15:#,0}", GetDirectorySize (dInfo))
									If (dInfo.Attributes And System.IO.FileAttributes.ReparsePoint) = 0 Then
										attrStr = "       <DIR>" & vbTab
									Else
										attrStr = "  <SYMLINKD>" & vbTab
									End If
								Else
									dateStr = StrDup (19, " ")
									sizeStr = "** Not Found **"
									attrStr = StrDup (2, vbTab)
								End If
							End If

							outStr.Append (dateStr & attrStr & sizeStr & vbTab & .SubItems(1).Text & vbCrLf)
						End With
					Next

					SetClipboardText (outStr.ToString, "ファイル名のリスト（詳細）")
					outStr.Clear

				Case Keys.Control Or Keys.R
					ShowOnlyResults

				Case Keys.Control Or Keys.M
					' Ctrl+M only toggles the clipboard monitor flag.
					_ClipboardMonitor = Not _ClipboardMonitor

			End Select
		End With

	End Sub
	
	''' <summary>
	''' A double-click renames, as F2 does.
	''' </summary>
	Private Sub ListView_DoubleClick (sender As Object, e As EventArgs) Handles ListView.DoubleClick
		FileNameChange ()
	End Sub

End Class
