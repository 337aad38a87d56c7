Partial Public Class Form_Main
    Inherits Form

#Region "実行 / 元に戻す"
    '========================================================================================

    '----------------------------------------------------------------------------------------------
    '実行 (日付属性書換)
    Private Sub Btn_Exec_Click(sender As Object, e As EventArgs) Handles Btn_Exec.Click
        ' Each entry is one tab-separated undo line with six columns: 0 image index, 1 path, 2 and
        ' 3 the creation and last-write times before the change, 4 and 5 the times read back after
        ' it. Btn_Undo_Execute and LogFileWrite index these columns by position, so their order
        ' must not change.
        Dim Lines As New List(Of String)      ' Undoファイル (イメージ, パス, 変更前の作成・更新日時, 変更後の作成・更新日時)
        Dim Itm() As String
        Dim C, M, NewCreationTime, NewLastWriteTime As DateTime
        Dim Add As TimeSpan
        ' Months and the TimeSpan Add start at zero and only grow after each file, so the first
        ' file gets no adjustment and every later file gets one more step than the one before.
        Dim Months, Sec, Rslt As Integer
        Dim Rand As New Random
        Dim Increment As Single

        Cursor = Cursors.WaitCursor
        ' Btn_Dummy is enabled for the duration of the run and disabled again at the end; Btn_Undo
        ' stays off unless this run records at least one change.
        Btn_Dummy.Enabled = True
        Btn_Exec_Control(False)
        Btn_Undo.Enabled = False
        ProgressBar.Value = 0
        ProgressBar.Visible = True

        ListView.BeginUpdate()
        ListView.HideSelection = True
        ' [Shift] + [Enter] はリストを昇順ソート後に実行
        If _onShiftEnter Then
            ListView.MarkerSet(0, ListViewEx.SortOrder.Ascending)
            ListView.MarkerClear(False)
        End If
        Lsv_BackColor_Clear()

        ' Unless the run comes from the "convert selected" menu, every item is selected, so the
        ' loop below always works on ListView.SelectedItems.
        If Not _onSelectItem Then
            For Each Item As ListViewItem In ListView.Items
                Item.Selected = True
            Next
        End If
        Dim Remove As Boolean = (ListView.SelectedItems.Count <> 1)
        ' Progress step per item as a percentage. For example, 3 items give 33.33, so the bar
        ' reads 33, 67 and 100 as Increment accumulates.
        Dim Stp As Single = CSng(100 / ListView.SelectedItems.Count)

        ' The selection is copied to a list first because Item.Remove() inside the loop would
        ' otherwise change the collection being enumerated.
        For Each Item As ListViewItem In ListView.SelectedItems.Cast(Of ListViewItem).ToList
            ' The current times are read before any change so they can be written to the undo line
            ' as the "before" values.
            C = IO.File.GetCreationTime(Item.Text)
            M = IO.File.GetLastWriteTime(Item.Text)
            Select Case _JobMode
                Case EnumJobMode.Rep        ' 作成日時を、更新日時に
                    NewCreationTime = M
                    NewLastWriteTime = M
                Case EnumJobMode.Set        ' 更新日時を、作成日時に
                    NewCreationTime = C
                    NewLastWriteTime = C
                Case Else                   ' 日付と時刻 (チェックされた側) を置き換えて調整値を加算
                    NewCreationTime = DateTimeReplace(C).AddMonths(Months) + Add
                    NewLastWriteTime = DateTimeReplace(M).AddMonths(Months) + Add
            End Select

            ' DateUpdate is called again for the same file for as long as it returns 4, so each
            ' file leaves this loop only with one of the results handled below.
            Do
                Rslt = DateUpdate(Item.Text, NewCreationTime, NewLastWriteTime, Remove)
            Loop While Rslt = 4

            Select Case Rslt
                Case 0      ' 変更
                    ' The "after" columns are read back from the file system, not taken from
                    ' NewCreationTime/NewLastWriteTime, so the undo line holds what was actually
                    ' stored.
                    Itm = {CStr(Item.ImageIndex), Item.Text, C.ToString(_DateTimeFormat), M.ToString(_DateTimeFormat),
                           IO.File.GetCreationTime(Item.Text).ToString(_DateTimeFormat), IO.File.GetLastWriteTime(Item.Text).ToString(_DateTimeFormat)}
                    Lines.Add(String.Join(vbTab, Itm))
                    ' In check mode the row is kept and updated to show the new times. With
                    ' _List_ChckMode 0 (also forced by a middle click on Btn_Exec), changed files
                    ' drop out of the list.
                    If _List_ChckMode <> 0 Then
                        Lsv_Set(1, Item, Itm)
                        Lsv_BackColor_Set(Item, _BackColorSuccess)
                    Else
                        Item.Remove()
                    End If
                Case -1     ' 変化なし
                    Lsv_BackColor_Set(Item, SystemColors.Window)
                Case 1, 5   ' 失敗
                    Lsv_BackColor_Set(Item, _BackColorFailure)
                Case 2      ' 中止
                    Lsv_BackColor_Set(Item, _BackColorBreak)
                    Exit For
                Case 3      ' キャンセル
                    Exit For
            End Select

            ' 調整値 (日付: 日 / 月、時刻: 秒 / 分、ランダム: 下限値 (0 または設定値) ～ 設定値 × 変動量)
            If Txt_Date_Ajst.Enabled Then
                ' With _Adjust_D_Mode 0 the value is added as days. Otherwise it is counted in
                ' months and applied through AddMonths, which keeps month lengths right. For
                ' example, a value of 1 in month mode moves the third file two months later.
                If _Adjust_D_Mode = 0 Then Add += TimeSpan.FromDays(Txt_Date_Ajst.Value) Else Months += Txt_Date_Ajst.Value
            End If
            If Txt_Time_Ajst.Enabled Then
                ' With _Adjust_T_Mode other than 0 the value is taken as minutes. For example, 2
                ' becomes Sec = 120.
                Sec = Txt_Time_Ajst.Value * If(_Adjust_T_Mode = 0, 1, 60)
                ' Random.Next has an exclusive upper bound, hence the +1. For example, Sec 60 with
                ' _Adjust_MValue 1.5 gives 60 to 90 when _Adjust_LCheck is set, and 0 to 90
                ' otherwise.
                If Chk_Rand.Checked Then Sec = Rand.Next(If(_Adjust_LCheck, Sec, 0), CInt(Sec * _Adjust_MValue) + 1)
                Add += TimeSpan.FromSeconds(Sec)
            End If

            Increment += Stp
            ProgressBar.Value = CInt(Increment)
        Next

        Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
        ' The undo file is overwritten on every run, even when Lines is empty. An empty file then
        ' makes Btn_Undo_Click refuse to undo, which matches Btn_Undo staying disabled.
        IO.File.WriteAllLines(_UndoFile, Lines, System.Text.Encoding.UTF8)
        If Not _onSelectItem Then ListView.SelectedItems.Clear()
        Lsv_DisplayMode_Control(False)
        ListView.EndUpdate()

        ' Column 2 holds the "before" times, so the log shows before then after for a change.
        If Lines.Count <> 0 AndAlso _LogFileWriting Then LogFileWrite("Change", Lines, 2)
        Me.Update()
        Cursor = Cursors.Default

        If Lines.Count <> 0 Then
            ProgressBar.Value = 100
            ' 中クリックでの実行 (ランプ無効) は完了メッセージなし
            If Lbl_CheckLamp.Visible AndAlso Lbl_CheckLamp.Enabled Then
                ShowInfoMessage(String.Format("{0:#,##0} 個のファイルを変更しました。", Lines.Count), _App_Name)
            Else
                WinMessage.Clear(Me, 200)
            End If
            Btn_Undo.Enabled = True
        Else
            Beep()
        End If

        ProgressBar.Visible = False
        Btn_Exec_Control()
        Btn_Dummy.Enabled = False
        Btn_Erase.Enabled = (ListView.Items.Count <> 0)
        ' HideSelection was forced on during the run; here it is restored to the user's Ctrl+H
        ' choice.
        ListView.HideSelection = _UseHideSelection
        ListView.Select()
        ' When this flag is set, Btn_Undo_Execute looks up existing rows by path before updating
        ' them.
        _Lsv_DupCheckFlg = (ListView.Items.Count <> 0)
    End Sub

    ' Chk_Date / Chk_Time が付いた側を Pck_Date / Pck_Time の値に置き換える
    Private Function DateTimeReplace(ByVal value As DateTime) As DateTime
        ' Only the date part is taken from Pck_Date and only the time of day from Pck_Time, so a
        ' checked date keeps the file's own time (for example 13:45) and a checked time keeps the
        ' file's own date. With neither checked the value passes through unchanged.
        If Chk_Date.Checked Then value = Pck_Date.Value.Date + value.TimeOfDay
        If Chk_Time.Checked Then value = value.Date + Pck_Time.Value.TimeOfDay
        Return value
    End Function

    'ノーチェック実行
    Private Sub Btn_Exec_MouseDown(sender As Object, e As MouseEventArgs) Handles Btn_Exec.MouseDown
        ' A middle click runs the same Btn_Exec_Click handler synchronously through PerformClick,
        ' with check mode 0 so changed files leave the list, and with the lamp disabled so no
        ' completion message appears. Both settings are restored afterwards.
        If e.Button = MouseButtons.Middle Then
            Dim NowListMode As Integer = _List_ChckMode
            Dim Lamp As Boolean = Lbl_CheckLamp.Visible
            If Lamp Then Lbl_CheckLamp.Enabled = False
            _List_ChckMode = 0
            Btn_Exec.Select()
            Btn_Exec.PerformClick()
            If Lamp Then Lbl_CheckLamp.Enabled = True
            _List_ChckMode = NowListMode
        End If
    End Sub

    Private Sub StripMenu_SelectConversion_Click(sender As Object, e As EventArgs) Handles StripMenu_SelectConversion.Click
        ' The flag is set only for the synchronous PerformClick, so Btn_Exec_Click processes just
        ' the current selection and leaves it selected.
        _onSelectItem = True
        Btn_Exec.Select()
        Btn_Exec.PerformClick()
        _onSelectItem = False
    End Sub

    '作成日時 ⇔ 更新日時 (_JobMode)
    Private Sub Btn_Make_Click(sender As Object, e As EventArgs) Handles Btn_Make.Click, Btn_Repl.Click
        ' The two buttons share one handler. Clicking the active mode's button again switches back
        ' to EnumJobMode.None, and clicking the other button switches straight to its mode.
        Dim Mode As Integer = If(sender Is Btn_Repl, EnumJobMode.Rep, EnumJobMode.Set)
        _JobMode = If(_JobMode = Mode, EnumJobMode.None, Mode)
        ' Convert.ToInt32 of the comparison gives image 1 for the button whose mode is active and
        ' 0 otherwise.
        Btn_Make.ImageIndex = Convert.ToInt32(_JobMode = EnumJobMode.Set)
        Btn_Repl.ImageIndex = Convert.ToInt32(_JobMode = EnumJobMode.Rep)
        ' GroupBox3 is usable only in EnumJobMode.None, the case in Btn_Exec_Click that goes
        ' through DateTimeReplace and the adjustments.
        GroupBox3.Enabled = (_JobMode = EnumJobMode.None)
        GroupBox3_ToolTip_Change()
        Btn_Exec_Control()
    End Sub

    Private Sub Chk_Make_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Make.CheckedChanged, Chk_Repl.CheckedChanged
        Btn_Exec_Control()
    End Sub

    Private Sub Chk_Date_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Date.CheckedChanged
        Chk_Date_Control()
    End Sub

    Private Sub Chk_Time_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Time.CheckedChanged
        Chk_Time_Control()
    End Sub

    '----------------------------------------------------------------------------------------------
    '元に戻す
    Private Sub Btn_Undo_Click(sender As Object, e As EventArgs) Handles Btn_Undo.Click
        Btn_Dummy.Enabled = True
        ' Focus moves to the dummy button while the list and the Exec/Undo buttons are busy or
        ' disabled.
        Btn_Dummy.Select()
        Btn_Exec.Enabled = False
        Btn_Undo.Enabled = False

        Dim Fi As New IO.FileInfo(_UndoFile)
        ' A missing file and a zero-length file are treated alike, and both end in a warning
        ' without touching any file.
        If Not Fi.Exists OrElse Fi.Length = 0 Then
            ShowWarningMessage("アンドゥファイルがありません。", "", _Msg_Cap)
        Else
            Btn_Undo_Execute()
        End If

        Btn_Exec_Control()
        Btn_Dummy.Enabled = False
        Btn_Erase.Enabled = (ListView.Items.Count <> 0)
        ListView.Select()
        _Lsv_DupCheckFlg = (ListView.Items.Count <> 0)
    End Sub

    '変更前の日時に戻す
    Private Sub Btn_Undo_Execute()
        Dim Lines As New List(Of String)
        ' Each line is split into the six columns written by Btn_Exec_Click. Columns 2 and 3, the
        ' "before" times, are parsed back with the same _DateTimeFormat used to write them.
        Dim UndoLines() As String = IO.File.ReadAllLines(_UndoFile, System.Text.Encoding.UTF8)
        ' Same progress scheme as Btn_Exec_Click, with one step per undo line.
        Dim Stp As Single = CSng(100 / UndoLines.Length)
        Dim Increment As Single
        Dim Item As ListViewItem
        Dim Rslt As Integer

        Cursor = Cursors.WaitCursor
        ProgressBar.Value = 0
        ProgressBar.Visible = True
        ListView.BeginUpdate()
        ListView.HideSelection = True
        ListView.MarkerClear(False)
        Lsv_BackColor_Clear()

        For Each Line As String In UndoLines
            Dim Itm() As String = Line.Split(ControlChars.Tab)
            Item = Nothing
            ' The lookup matches the path exactly (not as a prefix), in the first column only.
            ' When the list was emptied or the flag is off, Item stays Nothing.
            If _Lsv_DupCheckFlg Then Item = ListView.FindItemWithText(Itm(1), False, 0, False)
            Do
                Rslt = DateUpdate(Itm(1), DateTime.ParseExact(Itm(2), _DateTimeFormat, Nothing), DateTime.ParseExact(Itm(3), _DateTimeFormat, Nothing), True)
            Loop While Rslt = 4
            ' A cancel (3) stops before the row is touched, whereas an abort (2) below still
            ' updates and colours the row first.
            If Rslt = 3 Then Exit For

            ' 変更前 (成功、変化なし) または変更後の日時を表示、リストになければ追加
            Lsv_Set(Math.Max(Rslt, 0), Item, Itm)
            Select Case Rslt
                Case 0
                    ' Only restored lines are kept, for the log and the success count. The undo
                    ' file itself is not rewritten, so the same undo can be run again.
                    Lines.Add(Line)
                    Lsv_BackColor_Set(Item, _BackColorUndo)
                Case 1, 5
                    Lsv_BackColor_Set(Item, _BackColorFailure)
                Case 2
                    Lsv_BackColor_Set(Item, _BackColorBreak)
                    Exit For
            End Select

            Increment += Stp
            ProgressBar.Value = CInt(Increment)
        Next

        Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
        ListView.SelectedItems.Clear()
        Lsv_DisplayMode_Control(False)
        ListView.EndUpdate()

        ' Passing 4 makes the log show the after-change columns first and the restored "before"
        ' times second.
        If Lines.Count <> 0 AndAlso _LogFileWriting Then LogFileWrite("Undo", Lines, 4)
        Me.Update()
        Cursor = Cursors.Default

        If Lines.Count <> 0 Then
            ProgressBar.Value = 100
            ShowInfoMessage(String.Format("{0:#,##0} 個のファイルを復元しました。", Lines.Count), _App_Name)
        Else
            ' This warning also appears when every file was unchanged or the run was cancelled at
            ' the first line, because Lines is then empty.
            ShowWarningMessage("ファイルの復元に失敗しました。", "", _App_Name)
        End If

        ProgressBar.Visible = False
        ListView.HideSelection = _UseHideSelection
        ListView.Select()
    End Sub

    'ログファイルの書き込み処理 (FileNameChange と同じく新しい記録を先頭に)
    ' Lines は Undoファイルの行、From は変更前の日時の列 (実行 = 2、元に戻す = 4)
    Private Sub LogFileWrite(ByVal Title As String, ByVal Lines As List(Of String), ByVal From As Integer)
        ' The previous log is read whole before the file is reopened for overwrite, so the new
        ' block is written first and the old text is appended after it.
        Dim OldLog As String = ""
        If IO.File.Exists(_Log_File) Then OldLog = IO.File.ReadAllText(_Log_File, System.Text.Encoding.UTF8)
        Using SW As New IO.StreamWriter(_Log_File, False, System.Text.Encoding.UTF8)
            SW.WriteLine("-- {0} : {1} {2} --", DateTime.Now.ToString(_DateTimeFormat), Title, String.Format(_LblItemsFormat, Lines.Count))
            For Each Line As String In Lines
                Dim Itm() As String = Line.Split(ControlChars.Tab)
                SW.WriteLine(Itm(1))
                ' Column From and From + 1 give the times shown first, and 6 - From and 7 - From
                ' the other pair. With From 2 this prints columns 2 and 3, then "to", then 4 and
                ' 5; with From 4 the pairs swap.
                SW.WriteLine("  {0}  {1}", Itm(From), Itm(From + 1))
                SW.WriteLine("  to")
                SW.WriteLine("  {0}  {1}", Itm(6 - From), Itm(7 - From))
            Next
            SW.WriteLine()
            SW.Write(OldLog)
        End Using
    End Sub

#End Region

#Region "リストの追加"
    '========================================================================================

    Private Sub Me_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Me_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Me.Activate()
        Me.Update()
        Dim listBuf As New List(Of String)
        ' A path whose directory name is Nothing is a drive root. Its entries are added only when
        ' RootSelectDialog returns True; every other dropped path is added as it is.
        For Each FileName As String In e.Data.GetData(DataFormats.FileDrop, False)
            ' ルートの場合はエントリを取得
            If IsNothing(IO.Path.GetDirectoryName(FileName)) Then
                If RootSelectDialog(FileName) Then listBuf.AddRange(GetRootEntries(FileName))
            Else
                listBuf.Add(FileName)
            End If
        Next
        ' The list is handed to Lsv_AddRange through the _DropFileList field rather than as an
        ' argument.
        If listBuf.Count Then
            _DropFileList = listBuf.ToArray()
            Lsv_AddRange()
            If ListView.MarkerIndex <> -1 Then ListView.MarkerClear(True)
        End If
    End Sub

    Private Sub Btn_Open_Click(sender As Object, e As EventArgs) Handles Btn_Open.Click
        ' With _List_FileMode 0 a left click opens the file dialog and a middle click opens the
        ' folder dialog; any other mode reverses this.
        Btn_Open_Control(_List_FileMode = 0)
    End Sub

    Private Sub Btn_Open_MouseDown(sender As Object, e As MouseEventArgs) Handles Btn_Open.MouseDown
        If e.Button = MouseButtons.Middle Then Btn_Open_Control(_List_FileMode <> 0)
    End Sub

    ' ファイル (True) またはフォルダ選択ダイアログを表示
    Private Sub Btn_Open_Control(ByVal OpenFile As Boolean)
        Btn_Dummy.Enabled = True
        Btn_Dummy.Select()
        Btn_Open.Enabled = False
        ' _onDialogForm is True only while the dialog methods run, and is reset together with the
        ' buttons afterwards.
        _onDialogForm = True
        If OpenFile Then
            Open_File()
        Else
            Open_Folder()
        End If
        Update()
        WinMessage.Clear(Me, 100)
        ListView.Select()
        Btn_Open.Enabled = True
        Btn_Dummy.Enabled = False
        _onDialogForm = False
    End Sub

    '----------------------------------------------------------------------------------------------
    'リスト内のドラッグ (並べ替え、外部へのドロップ)
    Private Sub ListView_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListView.ItemDrag
        Lsv_BackColor_Clear()
        Dim DropList As New List(Of String)
        For Each sel As ListViewItem In ListView.SelectedItems
            ' Items whose path no longer exists are deselected and coloured as failures, so they
            ' are left out of the drag.
            If PathExists(sel.Text) Then
                DropList.Add(sel.Text)
            Else
                sel.Selected = False
                Lsv_BackColor_Set(sel, _BackColorFailure)
            End If
        Next
        If DropList.Count = 0 Then
            ShowWarningMessage("Drop 可能なアイテムがありません。", "", _Msg_Cap)
            Return
        End If

        ' This counts how many whole rows fit below the header. For example, a 420-pixel client
        ' area with a 20-pixel header and 20-pixel rows gives 20, which ListView_DragOver uses to
        ' decide when to scroll.
        _Lsv_DisplayRows = (ListView.ClientRectangle.Height - _Lsv_LabelHeight) \ _Lsv_Row_Height
        _Lsv_InnerDrop = False
        ' During the drag the form itself stops accepting drops, so a drop back onto the window
        ' cannot add the files again through Me_DragDrop. Only the ListView accepts drops, for
        ' reordering. Both settings are swapped back at the end.
        AllowDrop = False
        ListView.AllowDrop = True
        Dim effect As DragDropEffects = ListView.DoDragDrop(New DataObject(DataFormats.FileDrop, DropList.ToArray()), DragDropEffects.Copy Or DragDropEffects.Move)

        ' 移動されたファイルはリストから削除
        If Not (_Lsv_DragCancel Or _Lsv_InnerDrop) Then
            ' Rows are pruned only after a drop outside the form that was neither cancelled nor
            ' reordered internally and whose effect was None or Move. After the _DropDelay pause,
            ' only rows whose path has disappeared are removed, so copied files stay listed.
            If effect = DragDropEffects.None OrElse (effect And DragDropEffects.Move) = DragDropEffects.Move Then
                System.Threading.Thread.Sleep(_DropDelay)
                With ListView
                    .BeginUpdate()
                    For Each sel As ListViewItem In .SelectedItems.Cast(Of ListViewItem).ToList
                        If Not PathExists(sel.Text) Then sel.Remove()
                    Next
                    If .Items.Count = 0 Then _Lsv_DupCheckFlg = False
                    Lsv_DisplayMode_Control(False)
                    Lbl_Items.Text = String.Format(_LblItemsFormat, .Items.Count)
                    Btn_Exec_Control()
                    .EndUpdate()
                End With
            End If
        End If
        ListView.AllowDrop = False
        AllowDrop = True
    End Sub

    Private Sub ListView_QueryContinueDrag(sender As Object, e As QueryContinueDragEventArgs) Handles ListView.QueryContinueDrag
        ' フォーム上のリスト外へのドロップは取り消し
        If e.Action = DragAction.Drop Then
            ' Only drops inside the form's client area are checked. A drop elsewhere on the form
            ' is cancelled, a drop on the list marks an internal reorder, and a drop outside the
            ' form is left to the target.
            If ClientRectangle.Contains(PointToClient(System.Windows.Forms.Cursor.Position)) Then
                If Not ListView.ClientRectangle.Contains(ListView.PointToClient(System.Windows.Forms.Cursor.Position)) Then
                    e.Action = DragAction.Cancel
                Else
                    _Lsv_InnerDrop = True
                    Lsv_DragColor_Control()
                End If
            End If
        ElseIf (e.KeyState And &H2) = &H2 Then
            e.Action = DragAction.Cancel
        End If
        ' ListView_ItemDrag reads this flag after DoDragDrop returns, to avoid removing rows from
        ' a cancelled drag.
        _Lsv_DragCancel = (e.Action = DragAction.Cancel)
    End Sub

    Private Sub ListView_DragEnter(sender As Object, e As DragEventArgs) Handles ListView.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListView_DragLeave(sender As Object, e As EventArgs) Handles ListView.DragLeave
        Lsv_DragColor_Control()
    End Sub

    Private Sub ListView_DragOver(sender As Object, e As DragEventArgs) Handles ListView.DragOver
        Dim Index As Integer
        Dim scroll, toBottom As Boolean
        ' clr is never assigned, so it keeps the default Color value, which is what is passed for
        ' rows that lose the drag highlight.
        Dim clr As Color
        With ListView
            Dim pt As Point = .PointToClient(New Point(e.X, e.Y))
            ' 上端・下端ではスクロール
            If _Lsv_DisplayRows < .Items.Count Then
                If pt.Y < _Lsv_LabelHeight Then
                    Index = .TopItem.Index
                    If Index <> _Lsv_PrevIndex Then Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
                    If Index > 0 Then
                        scroll = True
                        ' toBottom is True in the half of each edge zone farther from the edge.
                        ' There the 200 ms sleep slows scrolling, so pointing closer to the edge
                        ' scrolls faster.
                        toBottom = (pt.Y > _Lsv_LabelHeight \ 2)
                        _Lsv_PrevIndex = Index - 1
                    End If
                ElseIf pt.Y > .ClientRectangle.Height - _Lsv_Row_Height Then
                    Index = .TopItem.Index + _Lsv_DisplayRows - 1
                    If Index <> _Lsv_PrevIndex Then Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
                    If Index < .Items.Count - 1 Then
                        scroll = True
                        toBottom = (pt.Y < .ClientRectangle.Height - _Lsv_Row_Height \ 2)
                        _Lsv_PrevIndex = Index + 1
                    End If
                End If
                If scroll Then
                    .BeginUpdate()
                    _Lsv_DragState = True
                    Lsv_Dragcolor_Change(Index, clr)
                    .EnsureVisible(_Lsv_PrevIndex)
                    Lsv_Dragcolor_Change(_Lsv_PrevIndex, _BackColorSuccess)
                    .EndUpdate()
                    .Update()
                    If toBottom Then System.Threading.Thread.Sleep(200)
                    Exit Sub
                End If
            End If
            Dim sel As ListViewItem = .GetItemAt(pt.X, pt.Y)
            ' The highlight follows the row under the pointer, and the previously highlighted row
            ' is cleared when the pointer moves to another row. Blank space inside the list clears
            ' the last highlight.
            If sel IsNot Nothing Then
                If Not _Lsv_DragState Then
                    _Lsv_DragState = True
                ElseIf _Lsv_PrevIndex <> sel.Index Then
                    Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
                End If
                _Lsv_PrevIndex = sel.Index
                Lsv_Dragcolor_Change(_Lsv_PrevIndex, _BackColorSuccess)
            ElseIf .ClientRectangle.Contains(pt) Then
                Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
            End If
        End With
    End Sub

    Private Sub ListView_DragDrop(sender As Object, e As DragEventArgs) Handles ListView.DragDrop
        ' If every item is selected, there is nothing to reorder.
        If ListView.SelectedItems.Count = ListView.Items.Count Then Return
        With ListView
            Dim pt As Point = .PointToClient(New Point(e.X, e.Y))
            Dim sel As ListViewItem = .GetItemAt(pt.X, pt.Y)
            Dim Spos As Integer
            If sel IsNot Nothing Then
                ' 選択範囲上へのドロップ: 連続した選択なら移動なし
                If .SelectedIndices.Contains(sel.Index) Then
                    Dim d As Integer = .SelectedItems.Count - 1
                    Dim s As Integer = .SelectedItems(0).Index
                    Dim e2 As Integer = .SelectedItems(d).Index
                    If d = e2 - s Then Return
                    For i As Integer = 0 To d
                        If .SelectedItems(i).Index = sel.Index Then e2 = i : Exit For
                    Next
                    ' Spos is where sel lands once the selected rows before it are removed. For
                    ' example, with selection 1, 3 and 5 dropped on 3, sel is second in the
                    ' selection (e2 = 1), so Spos = 2 and the block is reinserted at 2, 3 and 4.
                    Spos = sel.Index - e2
                Else
                    Spos = sel.Index - 1
                End If
            End If
            .BeginUpdate()
            Lsv_DragColor_Control()
            Dim selset As List(Of ListViewItem) = .SelectedItems.Cast(Of ListViewItem).ToList
            For Each lvi As ListViewItem In selset
                .Items.Remove(lvi)
            Next
            Dim index As Integer
            If sel Is Nothing Then
                ' A drop on blank space above the first row (within the header height) moves the
                ' block to the top. A drop anywhere else that has no row moves it to the end.
                index = If(pt.Y < _Lsv_LabelHeight, 0, .Items.Count)
            Else
                ' IndexOf, as Mono does not renumber sel.Index inside BeginUpdate after the removal.
                index = If(.Items.IndexOf(sel) = -1, Spos, .Items.IndexOf(sel))
            End If
            ' Reinsertion keeps the selection's original relative order. The first moved row then
            ' gets focus and selection.
            For i As Integer = 0 To selset.Count - 1
                .Items.Insert(index + i, selset(i))
            Next
            .Items(index).Focused = True
            .Items(index).Selected = True
            If .MarkerIndex <> -1 Then .MarkerClear(True)
            .EndUpdate()
        End With
    End Sub

#End Region

#Region "リストの管理"
    '========================================================================================

    Private Sub Btn_Erase_Click(sender As Object, e As EventArgs) Handles Btn_Erase.Click
        ' HideSelection is forced on only while clearing, then restored to the user's Ctrl+H
        ' setting. The middle-click handler below follows the same pattern.
        ListView.HideSelection = True
        Lsv_Clear()
        ListView.Select()
        ListView.HideSelection = _UseHideSelection
    End Sub

    '処理済のファイルをリストから削除
    Private Sub Btn_Erase_MouseDown(sender As Object, e As MouseEventArgs) Handles Btn_Erase.MouseDown
        If e.Button = MouseButtons.Middle Then
            ListView.HideSelection = True
            Lsv_Delete(True)
            ListView.Select()
            ListView.HideSelection = _UseHideSelection
        End If
    End Sub

    Private Sub StripMenu_DeleteItem_Click(sender As Object, e As EventArgs) Handles StripMenu_DeleteItem.Click
        Lsv_Delete(False)
    End Sub

    Private Sub StripMenu_SelectAllItem_Click(sender As Object, e As EventArgs) Handles StripMenu_SelectAllItem.Click
        For Each sel As ListViewItem In ListView.Items
            sel.Selected = True
        Next
    End Sub

    Private Sub StripMenu_ToggleSelection_Click(sender As Object, e As EventArgs) Handles StripMenu_ToggleSelection.Click
        For Each sel As ListViewItem In ListView.Items
            sel.Selected = Not sel.Selected
        Next
    End Sub

    Private Sub StripMenu_AttributeChange_Click(sender As Object, e As EventArgs) Handles StripMenu_AttributeChange.Click
        FileAttributesChange()
    End Sub

    'ファイルを開く
    Private Sub StripMenu_Open_Click(sender As Object, e As EventArgs) Handles StripMenu_Open.Click
        Try
            ' Only the first selected item is opened. Process.Start returns Nothing when no new
            ' process is started, so Dispose, which runs even if WaitForInputIdle throws, is
            ' guarded by the null check. Any exception is shown in a message box.
            Dim prc As Process = Process.Start(ListView.SelectedItems(0).Text)
            If prc IsNot Nothing Then
                Try
                    prc.WaitForInputIdle()
                Finally
                    prc.Dispose()
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ListView_DoubleClick(sender As Object, e As EventArgs) Handles ListView.DoubleClick
        FileNameChange()
    End Sub

    '中クリックで選択項目を削除
    Private Sub ListView_MouseDown(sender As Object, e As MouseEventArgs) Handles ListView.MouseDown
        If e.Button = MouseButtons.Middle AndAlso ListView.SelectedItems.Count Then Lsv_DeleteSelected()
    End Sub

    Private Sub Lsv_DeleteSelected()
        ' When the whole list is selected, it is cleared in one step instead of deleting item by
        ' item.
        If ListView.SelectedItems.Count = ListView.Items.Count Then
            Lsv_Clear()
        Else
            Lsv_Delete(False)
        End If
    End Sub

    'コンテキストメニューの項目
    Private Sub ListView_MouseUp(sender As Object, e As MouseEventArgs) Handles ListView.MouseUp
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim hasExec, enaItem, enaSelect, selOrigin, atEnaExec, selMultiOrigin As Boolean
        enaItem = (ListView.Items.Count > 0)
        enaSelect = (ListView.SelectedItems.Count > 0)
        ' The single-item flags and hasExec look only at the first selected path. With several
        ' items selected, the attribute command is always offered, even if paths are missing.
        If enaSelect Then
            Dim selOnce As Boolean = (ListView.SelectedItems.Count = 1)
            Dim selPath As String = ListView.SelectedItems(0).Text
            selMultiOrigin = (Not selOnce OrElse PathExists(selPath))
            selOrigin = (selOnce AndAlso PathExists(selPath))
            ' "Open" is offered only for one existing file whose extension passes CheckExtension.
            atEnaExec = (selOnce AndAlso IO.File.Exists(selPath) AndAlso CheckExtension(selPath))
            hasExec = (PathExists(selPath) AndAlso Btn_Exec.Enabled)
        End If

        StripMenu_SelectConversion.Visible = hasExec    ' 選択項目を変換
        StripMenu_CreationTime.Visible = selOrigin      ' 作成日時を変更日時に
        StripMenu_DateModified.Visible = selOrigin      ' 更新日時を変更日時に
        StripMenu_Open.Visible = atEnaExec              ' ファイルを開く
        StripMenu_SelectAllItem.Visible = enaItem       ' すべて選択
        StripMenu_ToggleSelection.Visible = enaItem     ' 選択の切り替え
        StripMenu_DeleteItem.Visible = enaSelect        ' 削除
        StripMenu_AttributeChange.Visible = selMultiOrigin  ' 属性の変更

        ' Each separator is shown under the same flag as the item it accompanies, so empty groups
        ' leave no stray separators.
        StripSeparator_L1.Visible = hasExec
        StripSeparator_L2.Visible = selOrigin
        StripSeparator_L3.Visible = atEnaExec
        StripSeparator_L4.Visible = enaItem
        StripSeparator_L5.Visible = enaSelect
    End Sub

    Private Sub ListView_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView.KeyDown
        With ListView
            ' On an empty list every key is swallowed, and the Alt key (Keys.Menu) is swallowed in
            ' all cases.
            If (.Items.Count = 0) OrElse (e.KeyCode = Keys.Menu) Then
                e.Handled = True
                e.SuppressKeyPress = True
                Exit Sub
            End If

            Select Case e.KeyData
                Case Keys.Delete
                    If .SelectedItems.Count Then Lsv_DeleteSelected()
                ' The selection loop is wrapped in BeginUpdate/EndUpdate to avoid redrawing the
                ' list for every item.
                Case Keys.Control Or Keys.A
                    .BeginUpdate()
                    For Each Lv As ListViewItem In .Items
                        Lv.Selected = True
                    Next
                    .EndUpdate()
                Case Keys.Control Or Keys.Up, Keys.Control Or Keys.Down
                    ' Ctrl+Up/Down are suppressed unless _UseCtrlUpDown is set.
                    If Not _UseCtrlUpDown Then e.SuppressKeyPress = True
                Case Keys.F2 : FileNameChange()
                Case Keys.F3 : FileAttributesChange()
                Case Keys.F5 : Lsv_Refresh()
                Case Keys.F7, Keys.F8
                    ' [F7] パス名リスト、[F8] ファイル名リスト
                    Dim Col As Integer = Convert.ToInt32(e.KeyCode = Keys.F8)
                    Dim outStr As New System.Text.StringBuilder
                    For Each Lv As ListViewItem In .Items
                        outStr.Append(Lv.SubItems(Col).Text & vbCrLf)
                    Next
                    SetClipboardText(outStr.ToString, If(Col = 0, "ファイルパスのリスト", "ファイル名のリスト"))
                Case Keys.F9 : GetDateTimeFormatValue()
                Case Keys.Control Or Keys.R : ShowOnlyResults()
            End Select
        End With
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The Alt state is tracked on both key down and key up, so it reflects the current
        ' keyboard state.
        _onAltKeyDown = e.Alt
        If e.KeyCode = Keys.F1 Then
            e.Handled = True
            ShowSettings(e.Alt)
        ElseIf e.KeyData = Keys.Enter OrElse e.KeyData = (Keys.Shift Or Keys.Enter) Then
            ' [Shift] + [Enter] はリストを昇順ソート後に実行
            e.Handled = True
            If Btn_Exec.Enabled Then
                ' _onShiftEnter is True only during the synchronous PerformClick, so only this run
                ' sorts the list before executing.
                _onShiftEnter = e.Shift
                Btn_Exec.Select()
                Btn_Exec.PerformClick()
                _onShiftEnter = False
            Else
                Beep()
            End If
        ElseIf e.KeyData = (Keys.Control Or Keys.H) Then
            e.Handled = True
            e.SuppressKeyPress = True
            ' The Ctrl+H choice is kept in _UseHideSelection, which the other handlers restore
            ' after forcing HideSelection on temporarily.
            _UseHideSelection = Not _UseHideSelection
            ListView.HideSelection = _UseHideSelection
        End If
    End Sub

    Private Sub Me_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        _onAltKeyDown = e.Alt
    End Sub

#End Region

#Region "リストのモード"
    '========================================================================================

    'チェックモード切り替え (中クリックは完了メッセージなし)
    Private Sub Btn_ChckMode_Click(sender As Object, e As EventArgs) Handles Btn_ChckMode.Click
        Btn_ChckMode_Change(True)
    End Sub

    Private Sub Btn_ChckMode_MouseDown(sender As Object, e As MouseEventArgs) Handles Btn_ChckMode.MouseDown
        If e.Button = MouseButtons.Middle Then Btn_ChckMode_Change(False)
    End Sub

    Private Sub Btn_ChckMode_Change(ByVal Lamp As Boolean)
        ' XOR with 1 toggles between 0 and 1, selecting image 9 or 10. The lamp shows only after a
        ' left click, and Btn_Exec_Click shows its completion message only while the lamp is
        ' visible and enabled.
        _List_ChckMode = 1 Xor _List_ChckMode
        Btn_ChckMode.ImageIndex = _List_ChckMode + 9
        ListMode_ToolTip_Change()
        Lbl_CheckLamp.Visible = Lamp
    End Sub

    'ツリーモード切り替え (中クリックは 0 ⇔ 2)
    Private Sub Btn_TreeMode_Click(sender As Object, e As EventArgs) Handles Btn_TreeMode.Click
        ' A left click cycles 0, 1, 2, 0 and selects images 4 to 6.
        _List_TreeMode = (_List_TreeMode + 1) Mod 3
        Btn_TreeMode.ImageIndex = _List_TreeMode + 4
        ListMode_ToolTip_Change()
    End Sub

    Private Sub Btn_TreeMode_MouseDown(sender As Object, e As MouseEventArgs) Handles Btn_TreeMode.MouseDown
        If e.Button <> MouseButtons.Middle Then Exit Sub
        ' XOR with 2 swaps 0 and 2. For 1 it gives 3, which Mod 3 turns into 0, so a middle click
        ' from mode 1 goes to 0.
        _List_TreeMode = (_List_TreeMode Xor 2) Mod 3
        Btn_TreeMode.ImageIndex = _List_TreeMode + 4
        ListMode_ToolTip_Change()
    End Sub

    'ファイルモード切り替え (中クリックは 0 ⇔ 2)
    Private Sub Btn_FileMode_Click(sender As Object, e As EventArgs) Handles Btn_FileMode.Click
        ' Same cycle as the tree mode, with images 1 to 3. The value decides which dialog
        ' Btn_Open_Click shows.
        _List_FileMode = (_List_FileMode + 1) Mod 3
        Btn_FileMode.ImageIndex = _List_FileMode + 1
        ListMode_ToolTip_Change()
    End Sub

    Private Sub Btn_FileMode_MouseDown(sender As Object, e As MouseEventArgs) Handles Btn_FileMode.MouseDown
        If e.Button <> MouseButtons.Middle Then Exit Sub
        ' Same 0 ⇔ 2 swap as the tree mode, with 1 falling back to 0.
        _List_FileMode = (_List_FileMode Xor 2) Mod 3
        Btn_FileMode.ImageIndex = _List_FileMode + 1
        ListMode_ToolTip_Change()
    End Sub

    '表示モード 'Smart' (1) / 'Path' (2)
    Private Sub Btn_Col0Reset_Click(sender As Object, e As EventArgs) Handles Btn_Col0Reset.Click, Btn_Col2Reset.Click
        ' Both buttons share the handler: Btn_Col0Reset sets mode 1 and Btn_Col2Reset sets mode 2.
        _Lsv_DisplayMode = If(sender Is Btn_Col0Reset, 1, 2)
        Lsv_DisplayMode_Control(True)
        ListView.Select()
    End Sub

    '表示モードを解除
    Private Sub Lbl_Mode_Lamp_MouseClick(sender As Object, e As MouseEventArgs) Handles Lbl_Mode_Lamp_1.MouseClick, Lbl_Mode_Lamp_2.MouseClick
        If e.Button <> MouseButtons.Left Then Exit Sub
        _Lsv_DisplayMode = 0
        ModeLamp_Control()
    End Sub

    '確認モードを解除
    Private Sub Lbl_CheckLamp_MouseClick(sender As Object, e As MouseEventArgs) Handles Lbl_CheckLamp.MouseClick
        Lbl_CheckLamp.Visible = False
    End Sub

    '読み込むファイルの属性 (R = 1, H = 2, S = 4)
    Private Sub Lbl_Attr_MouseClick(sender As Object, e As MouseEventArgs) Handles Lbl_Attr_R.MouseClick, Lbl_Attr_H.MouseClick, Lbl_Attr_S.MouseClick
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' The label text R, H or S gives id 0, 1 or 2, and 2 ^ id gives the bit 1, 2 or 4. XOR
        ' toggles that bit in the label's own slot.
        Dim id As Integer = "RHS".IndexOf(CType(sender, LabelSL).Text, StringComparison.Ordinal)
        _AttrType(id) = _AttrType(id) Xor Convert.ToInt32(2 ^ id)
        ' The three slots sum to a bit mask. For example, R and S on give 1 + 4 = 5.
        _List_AttrType = _AttrType(0) + _AttrType(1) + _AttrType(2)
        ' The colour is looked up by the slot's value, 0 when off or 1, 2 or 4 when on, so
        ' _AttrColorName needs entries at all of those indexes.
        CType(sender, LabelSL).ForeColor = Color.FromName(_AttrColorName(_AttrType(id)))
        ' The first click turns the tooltip into a quick (50 ms) balloon. The _onToolTipActive
        ' flag lets MouseLeave restore the normal 500 ms, non-balloon, inactive tooltip, and only
        ' for a tooltip switched on here.
        If Not ToolTip.Active Then
            _onToolTipActive = True
            ToolTip.InitialDelay = 50
            ToolTip.IsBalloon = True
            ToolTip.Active = True
        End If
        Attr_ToolTip_Change()
    End Sub

    Private Sub Lbl_Attr_MouseLeave(sender As Object, e As EventArgs) Handles Lbl_Attr_R.MouseLeave, Lbl_Attr_H.MouseLeave, Lbl_Attr_S.MouseLeave
        If Not _onToolTipActive Then Exit Sub
        _onToolTipActive = False
        ToolTip.Active = False
        ToolTip.IsBalloon = False
        ToolTip.InitialDelay = 500
        Attr_ToolTip_Change()
    End Sub

#End Region

End Class
