Partial Public Class Form_Main
    Inherits Form

#Region "日付と時刻"
    '========================================================================================

    '----------------------------------------------------------------------------------------------
    '調整単位の切り替え
    Private Sub Lbl_DAdjustMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Lbl_DAdjustMode.Click
        ' Xor 1 flips the lowest bit, so a mode of 0 or 1 alternates 0 → 1 → 0 with each click;
        ' _Adjust_Name row 0 holds the date captions, indexed by that mode.
        _Adjust_D_Mode = _Adjust_D_Mode Xor 1
        Lbl_DAdjustMode.Text = _Adjust_Name(0, _Adjust_D_Mode)
    End Sub

    Private Sub Lbl_TAdjustMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Lbl_TAdjustMode.Click
        ' Same toggle for the time adjustment, reading its caption from row 1 of _Adjust_Name.
        _Adjust_T_Mode = _Adjust_T_Mode Xor 1
        Lbl_TAdjustMode.Text = _Adjust_Name(1, _Adjust_T_Mode)
    End Sub

    '----------------------------------------------------------------------------------------------
    '調整の設定 (左クリックで読み込み、中クリックで変更)
    Private Sub Lbl_DPlus_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Lbl_DPlus.MouseDown
        ' A left click loads the stored (_M_) mode and value into the current date adjustment; a
        ' middle click stores the current ones; other buttons change nothing.
        If e.Button = MouseButtons.Left Then
            _Adjust_D_Mode = _M_Adjust_D_Mode
            Txt_Date_Ajst.Value = _M_Adjust_DValue
            Lbl_DAdjustMode.Text = _Adjust_Name(0, _Adjust_D_Mode)
        ElseIf e.Button = MouseButtons.Middle Then
            _M_Adjust_D_Mode = _Adjust_D_Mode
            _M_Adjust_DValue = Txt_Date_Ajst.Value
        End If
    End Sub

    Private Sub Lbl_TPlus_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Lbl_TPlus.MouseDown
        If e.Button = MouseButtons.Left Then
            ' Besides mode and value, loading restores the random check, the variation
            ' (_Adjust_MValue) and the lower-bound flag, then re-syncs the R and R0 menu checks so
            ' they show the loaded values.
            _Adjust_T_Mode = _M_Adjust_T_Mode
            Txt_Time_Ajst.Value = _M_Adjust_TValue
            Lbl_TAdjustMode.Text = _Adjust_Name(1, _Adjust_T_Mode)
            Chk_Rand.Checked = _M_Adjust_RCheck
            _Adjust_MValue = _M_Adjust_MValue
            _Adjust_LCheck = _M_Adjust_LCheck
            StripMenu_R_Control()
            StripMenu_R0_Control()
        ElseIf e.Button = MouseButtons.Middle Then
            ' Storing mirrors the load above field for field, so a later left click gives back
            ' exactly this set.
            _M_Adjust_T_Mode = _Adjust_T_Mode
            _M_Adjust_TValue = Txt_Time_Ajst.Value
            _M_Adjust_RCheck = Chk_Rand.Checked
            _M_Adjust_MValue = _Adjust_MValue
            _M_Adjust_LCheck = _Adjust_LCheck
            ' iniSave は変動量を TimeMpfValue0 (百分率) で保存する
            _Adjust_MpfValue(0) = CInt(_Adjust_MValue * 100)
        End If
    End Sub

    '----------------------------------------------------------------------------------------------
    '日付・時刻以外のコントロールへ移る時、ボタン表示を戻して日時変更ログを更新
    Private Sub Pck_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Pck_Date.Leave, Pck_Time.Leave
        ' Both pickers' Leave events land here; the button display and the change log are touched
        ' only when DateTimePickerExclusionControl returns True.
        If DateTimePickerExclusionControl() Then
            DateTimePickerButtonControl()
            DateTimeChangeLogUpdate()
        End If
    End Sub

    '[Ctrl] + [V] は標準書式で貼り付け
    Private Sub Pck_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Pck_Date.KeyDown, Pck_Time.KeyDown
        ' KeyData must equal Ctrl+V exactly, so Ctrl+Shift+V is not caught; the key press is
        ' suppressed so the picker does not handle it too, and the paste goes through the
        ' standard-format menu item.
        If e.KeyData = (Keys.Control Or Keys.V) Then
            e.SuppressKeyPress = True
            StripMenu_P1.PerformClick()
        End If
    End Sub

    Private Sub Btn_DtClr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_DtClr.Click
        ' Now.Date is today at midnight, so the date picker is reset to today.
        Pck_Date.Value = Now.Date
    End Sub

    Private Sub Btn_TmClr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_TmClr.Click
        ' Now.Date has a zero time of day, so the time picker shows 00:00.
        Pck_Time.Value = Now.Date
    End Sub

    Private Sub Btn_Next_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Next.Click
        ' Moves one week forward; the time part of Pck_Date's value is kept.
        Pck_Date.Value = Pck_Date.Value.AddDays(7)
    End Sub

    Private Sub Btn_Prev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Prev.Click
        Pck_Date.Value = Pck_Date.Value.AddDays(-7)
    End Sub

    '時差の修正 (Btn_UTC0 は時差を引き、Btn_UTC9 は足す。日付も繰り上がる)
    Private Sub Btn_UTC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_UTC0.Click, Btn_UTC9.Click
        ' Date and time are merged into one value so adding minutes can carry across midnight:
        ' 23:30 plus 90 minutes gives 01:00 on the next day.
        Dim Dt As DateTime = Pck_Date.Value.Date.Add(Pck_Time.Value.TimeOfDay)
        Dt = Dt.AddMinutes(If(sender Is Btn_UTC0, -_Adjust_Time, _Adjust_Time))
        ' Both pickers receive the whole shifted value, so a carried day shows up in the date
        ' picker as well.
        Pck_Date.Value = Dt
        Pck_Time.Value = Dt
    End Sub

    '----------------------------------------------------------------------------------------------
    '日時変更ログ (GroupBox3 のラベルを右クリックで表示)
    Private Sub GroupBox3_LabelMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GroupBox3.LabelMouseDown
        ' The log is brought up to date before it is shown, so a change not yet logged is already
        ' in the list.
        If e.Button = MouseButtons.Right Then
            DateTimeChangeLogUpdate()
            DateTimeLogShow(True)
        End If
    End Sub

    Private Sub Btn_LogApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_LogApply.Click
        ' Both pickers take the chosen entry, then the log is put back behind GroupBox3.
        Pck_Date.Value = Cmb_DateTimeLog.SelectedValue
        Pck_Time.Value = Cmb_DateTimeLog.SelectedValue
        DateTimeLogShow(False)
    End Sub

    '適用ボタン以外へ移る場合は、適用せずに戻す
    Private Sub Cmb_DateTimeLog_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Cmb_DateTimeLog.Leave
        ' When focus has moved to the apply button, the log stays up so that button's Click can
        ' apply the entry.
        If ActiveControl IsNot Btn_LogApply Then DateTimeLogShow(False)
    End Sub

    'True = ログを GroupBox3 の前に表示、False = GroupBox3 に戻す
    Private Sub DateTimeLogShow(ByVal state As Boolean)
        ' Combo and button are enabled only while shown, so they cannot be reached while GroupBox3
        ' covers them.
        Cmb_DateTimeLog.Enabled = state
        Btn_LogApply.Enabled = state
        If state Then
            Cmb_DateTimeLog.BringToFront()
            Btn_LogApply.BringToFront()
            ' Focusing the combo lets its Leave handler close the log once focus moves elsewhere.
            Cmb_DateTimeLog.Select()
        Else
            GroupBox3.BringToFront()
        End If
        ' GroupBox3 is disabled while the log is in front and enabled again when it returns; its
        ' tooltip then follows the new state.
        GroupBox3.Enabled = Not state
        GroupBox3_ToolTip_Change()
    End Sub

    '----------------------------------------------------------------------------------------------
    'クリップボードから貼り付け (P1 = 標準書式、P2 = 簡易書式、P3 = en-US)
    Private Sub StripMenu_P_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_P1.Click, StripMenu_P2.Click, StripMenu_P3.Click
        ' Each menu item tries only its own parser; OrElse stops at the first match, and the
        ' pickers change only when that parser succeeds, otherwise they keep their values.
        Dim Txt As String = Clipboard.GetText
        Dim Dt As DateTime
        If (sender Is StripMenu_P1 AndAlso DateTimeTextCheck(Txt, Dt)) OrElse
           (sender Is StripMenu_P2 AndAlso DateTimeTextParse(Txt, Dt)) OrElse
           (sender Is StripMenu_P3 AndAlso DateTimeCultureParse(Txt, Dt)) Then
            Pck_Date.Value = Dt
            Pck_Time.Value = Dt
        End If
    End Sub

    'アイテムの作成日時 (列2) または更新日時 (列3) を変更日時に設定
    Private Sub StripMenu_ItemTime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_CreationTime.Click, StripMenu_DateModified.Click
        ' Convert.ToInt32 of the comparison is 1 for DateModified and 0 otherwise, so column 2 or
        ' 3 is read; this needs a selected item whose sub item text DateTime.Parse accepts.
        Dim Dt As DateTime = DateTime.Parse(ListView.SelectedItems(0).SubItems(2 + Convert.ToInt32(sender Is StripMenu_DateModified)).Text)
        Pck_Date.Value = Dt
        Pck_Time.Value = Dt
    End Sub

    '----------------------------------------------------------------------------------------------
    'ランダムの下限値 (R0_0 = 0、R0_1 = 設定値)
    Private Sub StripMenu_R0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_R0_0.Click, StripMenu_R0_1.Click
        ' Only R0_1 sets the lower-bound flag; R0_0 clears it.
        _Adjust_LCheck = (sender Is StripMenu_R0_1)
        StripMenu_R0_Control()
    End Sub

    'ランダムの変動量 (名前末尾の数字が _Adjust_MpfValue の番号)
    Private Sub StripMenu_R_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_R1.Click, StripMenu_R2.Click, StripMenu_R3.Click, StripMenu_R4.Click, StripMenu_R5.Click
        Dim val As String = CType(sender, ToolStripItem).Name
        ' The last character of the item's name is the index: StripMenu_R3 reads
        ' _Adjust_MpfValue(3), and a stored 25 becomes 0.25; names must end in a single digit.
        _Adjust_MValue = CSng(_Adjust_MpfValue(Convert.ToInt32(val.Substring(val.Length - 1))) / 100)
        StripMenu_R_Control()
    End Sub

#End Region

#Region "設定メニュー"
    '========================================================================================

    Private Sub GroupBox1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GroupBox1.MouseDown
        If e.Button = MouseButtons.Right Then
            ' Only right clicks inside the caption's rectangle open the menu, at the form's
            ' top-left corner.
            If GroupBox1.LabelRectangle.Contains(e.Location) Then
                ContextMenu_Setting.Show(Me, New Point(0, 0))
            End If
        End If
    End Sub

    Private Sub ContextMenu_Setting_Opening(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs) Handles ContextMenu_Setting.Opening
        ' Each Open item is enabled only if its file exists at the moment the menu opens.
        StripMenu_IniOpen.Enabled = IO.File.Exists(_ini_File)
        StripMenu_UndoOpen.Enabled = IO.File.Exists(_UndoFile)
        StripMenu_LogOpen.Enabled = IO.File.Exists(_Log_File)

        ' The font-size combo is set to the current size, so Closed can tell whether the user
        ' picked another.
        StripMenu_Cmb_FontSize.SelectedIndex = _Lsv_FontSize_Id
    End Sub

    Private Sub ContextMenu_Setting_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles ContextMenu_Setting.Closed
        ' Without a new selection nothing is rebuilt; otherwise the size is stored and the list
        ' info and display mode are reapplied.
        If _Lsv_FontSize_Id = StripMenu_Cmb_FontSize.SelectedIndex Then Return
        _Lsv_FontSize_Id = StripMenu_Cmb_FontSize.SelectedIndex
        Lsv_SetInfo()
        Lsv_DisplayMode_Control(True)
    End Sub

    Private Sub StripMenu_DialogBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_DialogBox.CheckedChanged
        _OfdAutoUpgrade = StripMenu_DialogBox.Checked
    End Sub

    'クリックごとに Unchecked → Checked → Indeterminate (アイテムのツールチップのみ) と切り替え
    Private Sub StripMenu_ToolTip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_ToolTip.Click
        ' CheckState runs Unchecked 0, Checked 1, Indeterminate 2, so adding one and wrapping past
        ' 2 cycles through all three; StripMenu_ToolTip_CheckedChanged turns the ToolTip on only
        ' for Checked and item tooltips for both non-Unchecked states.
        Dim val As Integer = CInt(StripMenu_ToolTip.CheckState)
        val += 1
        If val > 2 Then val = 0
        StripMenu_ToolTip.CheckState = CType(val, CheckState)
    End Sub

    Private Sub StripMenu_MsgSound_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_MsgSound.CheckedChanged
        _MessageBoxSound = StripMenu_MsgSound.Checked
    End Sub

    Private Sub StripMenu_LogWrite_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_LogWrite.CheckedChanged
        _LogFileWriting = StripMenu_LogWrite.Checked
    End Sub

    Private Sub StripMenu_IniSave_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_IniSave.CheckedChanged
        _IniSave = StripMenu_IniSave.Checked
    End Sub

    Private Sub StripMenu_IniOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_IniOpen.Click
        ' The menu item is enabled only when the file existed as the menu opened.
        Process.Start("Notepad", _ini_File)
    End Sub

    Private Sub StripMenu_UndoOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_UndoOpen.Click
        Process.Start("Notepad", _UndoFile)
    End Sub

    Private Sub StripMenu_LogOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_LogOpen.Click
        Process.Start("Notepad", _Log_File)
    End Sub

    Private Sub StripMenu_GridLines_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_GridLines.CheckedChanged
        ' The setting is kept in _UseGridLines and applied to the ListView at once.
        _UseGridLines = StripMenu_GridLines.Checked
        ListView.GridLines = StripMenu_GridLines.Checked
    End Sub

    Private Sub StripMenu_CtrlUpDown_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_CtrlUpDown.CheckedChanged
        _UseCtrlUpDown = StripMenu_CtrlUpDown.Checked
    End Sub

    '名前末尾の数字が強調表示の番号 (StripMenu_E2 → 2)
    Private Sub StripMenu_E_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_E0.Click, StripMenu_E1.Click, StripMenu_E2.Click, StripMenu_E3.Click
        ' Same last-digit rule as the R items: StripMenu_E0 to E3 give 0 to 3, then the back
        ' colour and the menu checks are updated.
        Dim val As String = CType(sender, ToolStripItem).Name
        _UseEmphasisColor = Convert.ToInt32(val.Substring(val.Length - 1))
        SetEmphasisBackColor()
        StripMenu_E_Control()
    End Sub

#End Region

#Region "通知領域とプログラム"
    '========================================================================================

    Private Sub StripMenu_VerInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_VerInfo.Click, StripMenu_About.Click
        Dim aboutBox As New AboutBoxEx
        ' The About box is modal over this form and disposed once it closes; the form is then
        ' repainted before WinMessage.Clear runs.
        aboutBox.ShowDialog(Me)
        aboutBox.Dispose()
        Update()
        WinMessage.Clear(Me, 200)
    End Sub

    '右クリックでメニューを準備 (設定とバージョン情報は最小化していない時のみ)
    Private Sub Notify_Icon_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Notify_Icon.MouseDown
        ' Only a right press prepares the menu; it hides Setting, its separator and About while
        ' the window is minimized.
        If e.Button <> MouseButtons.Right Then Exit Sub

        Dim val As Boolean = Not _WindowMinimized
        StripMenu_Setting.Visible = val
        StripSeparator_N1.Visible = val
        StripMenu_About.Visible = val
    End Sub

    'タスクバーに表示しない時、左クリックで最小化と復元を切り替え
    Private Sub Notify_Icon_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Notify_Icon.MouseClick
        ' With the taskbar entry shown, tray left clicks do nothing; this reads the shadowed
        ' ShowInTaskbar, which returns the base value.
        If ShowInTaskbar Then Exit Sub

        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Restoring closes the tray menu first, then returns to maximized or normal as recorded
        ' when the window was minimized here.
        If _WindowMinimized Then
            ContextMenu_Notify.Close()
            If _WindowMaximized Then
                WindowState = FormWindowState.Maximized
            Else
                WindowState = FormWindowState.Normal
            End If
            Refresh()
            ' Mono raises no Resize when the window comes back; on Windows Me_Resize has cleared it.
            _WindowMinimized = False
        Else
            ' When CheckOpenForms returns True the window is not minimized.
            If CheckOpenForms() Then Exit Sub
            ' Set here, as Mono's Resize can read the state before the window manager has set it (a
            ' maximized window passes through Normal on its way down).
            _WindowMaximized = (WindowState = FormWindowState.Maximized)
            _WindowMinimized = True
            WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub ContextMenu_Notify_Opening(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs) Handles ContextMenu_Notify.Opening
        ' The same check cancels the tray menu's opening.
        If CheckOpenForms() Then e.Cancel = True
    End Sub

    Private Sub StripMenu_Setting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_Setting.Click
        ShowSettings(False)
    End Sub

    Private Sub StripMenu_Quit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StripMenu_Quit.Click
        ' Closing the main form ends the program; the tray icon goes away with the window.
        Close()
    End Sub

#End Region

End Class
