' Keeps a list view of file and folder paths with their attribute colour, creation time and
' last-write time, and handles the main form's life-cycle events. Dropped paths in _DropFileList
' go through Lsv_AddRange, which expands folders, filters by file/folder mode and optionally skips
' duplicates. Each row then passes through Lsv_Add, which applies the attribute filter and guards
' the entry limit through Lsv_LimitCheck. Row background colours double as state:
' Lsv_BackColor_Set marks rows, and Lsv_Delete and ShowOnlyResults later select rows by that
' colour, while _Lsv_DupCheckFlg records whether a duplicate search is needed. The form events
' restore sizes and settings on load, fade the window in and out, trim the log file, and keep the
' minimum size and list layout in step with resizing and system colour changes.
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Drawing.Text

Partial Public Class Form_Main
    Inherits Form

#Region "リストビュー関連"
    '========================================================================================
    'リスト登録数チェック

    '「True → リスト数 >= 上限数」、「False → リスト数 < 上限数」
    Private Function Lsv_LimitCheck(ByVal update As Boolean, ByVal state As Boolean) As Boolean

        ' Returns True once the item count has reached _List_RegistLimit, not only when it exceeds
        ' it. The update flag tells whether the caller is inside a BeginUpdate block, and state
        ' picks the wording: True for "already full, cannot add" and False for "just became full,
        ' stopping".
        If ListView.Items.Count >= _List_RegistLimit Then

            '追加時(Update = True)のみ表示コントロールリセット
            If update Then
                '追加時表示はダークグレー
                Lsv_DisplayMode_Control(False)
                ' Painting is resumed so the warning dialog appears over a list that shows the
                ' rows added so far; the matching BeginUpdate below restores the caller's
                ' suspended state, so every BeginUpdate and EndUpdate stays paired.
                ListView.EndUpdate()
            End If

            '不正な表示を解消する為、リスト数表示を更新
            Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)

            'メッセージ
            If state Then
                ShowWarningMessage("リスト登録数が最大値に達しています。", "これ以上リストに登録できません。", _Msg_Cap)
            Else
                ShowWarningMessage("リスト登録数が最大値に達しました。", "リスト登録を中止します。", _Msg_Cap)
            End If

            '追加時(Update = True)のみ表示解除
            If update Then
                ' Re-suspends painting because the caller in Lsv_AddRange still calls EndUpdate
                ' itself at the end.
                ListView.BeginUpdate()
            End If

            'リスト登録数が上限を超えている場合
            Return True
        End If

        'リスト登録数が上限を超えていない場合
        Return False
    End Function

    'リストビュー追加
    Private Sub Lsv_Add(ByVal Fpath As String, ByVal id As Integer)
        'リスト登録数が上限を超えている場合、終了
        If Lsv_LimitCheck(False, True) Then
            Exit Sub
        End If

        ' Appends one row for Fpath with image index id (0 file, 1 folder), but returns without
        ' adding when the list is full, when the path carries an attribute outside the allowed
        ' set, or when reading attributes fails.
        Dim Attr As Integer
        Dim Lsv As ListViewItem

        Try
            '属性取得して属性値を抽出
            Dim Atr As Integer = File.GetAttributes(Fpath)
            ' Keeps only the low three bits, which are ReadOnly, Hidden and System in
            ' FileAttributes. For example, Hidden plus Archive (2 + 32) becomes 2, and the row is
            ' dropped if bit 2 is not in _List_AttrType.
            Attr = Atr And 7

            '「not 0」は登録項目外の属性を持っている場合
            '「0」は登録項目外の属性を持っていない場合
            If (Attr And Not _List_AttrType) <> 0 Then Exit Sub

            '属性取得（文字色表示用）
            Attr = Atr

        Catch ex As Exception
            ' Failures are appended to _Err_File as one tab-separated line of timestamp, method
            ' name and message, and are also shown in a message box; the same pattern is used by
            ' the other handlers in this file.
            Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
                wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
            End Using
            MsgBox(MethodBase.GetCurrentMethod.Name & ControlChars.CrLf & vbCrLf & ex.Message)
            Exit Sub
        End Try

        Lsv = New ListViewItem

        ' Column layout used by every other method here: item text is the full path (SubItems(0)),
        ' then file name, creation time and last-write time (indexes 1 to 3). The path column is
        ' also recoloured when bit &H400 of the full attribute value is set.
        With Lsv
            .Text = Fpath
            .ImageIndex = id

            'ファイル名
            .SubItems.Add(Path.GetFileName(Fpath))
            '作成日時
            .SubItems.Add(File.GetCreationTime(Fpath).ToString(_DateTimeFormat))
            '更新日時
            .SubItems.Add(File.GetLastWriteTime(Fpath).ToString(_DateTimeFormat))

            '属性あり項目の文字色を変更
            .SubItems(1).ForeColor = GetAttributeColor(Attr)
            '両方属性ありの場合 → パス文字色変更
            If Attr And &H400 Then .SubItems(0).ForeColor = GetAttributeColor(Attr)

        End With

        ListView.Items.Add(Lsv)
    End Sub

    'リストビュー一括追加（ファイル or ドラッグ）
    Private Sub Lsv_AddRange()
        '----------------------------------------------------------------------------------------------
        'リスト登録数が上限を超えている場合、終了
        If Lsv_LimitCheck(False, True) Then
            ' Checked before BeginUpdate is called, so update is False here and no
            ' EndUpdate/BeginUpdate pair runs inside the check.
            Exit Sub
        End If

        Dim ChildItems() As String
        Dim fpath As String
        Dim Cancel As Boolean
        Dim DropItem As String
        Dim SearchMode As SearchOption
        ' True when more than one path was dropped; this is passed to ShowFnfMessage for each
        ' missing path.
        Dim MsgOptions As Boolean = (_DropFileList.Length <> 1)
        ' The count before adding, passed to Lsv_Display_Control so it can compare it with the new
        ' count.
        Dim Itm_Fcnt As Integer = ListView.Items.Count

        ' Convert.ToInt32(True) is 1, so tree mode 2 gives SearchOption.AllDirectories (1) and
        ' tree mode 1 gives TopDirectoryOnly (0); tree mode 0 skips folder expansion entirely
        ' further down.
        SearchMode = Convert.ToInt32(_List_TreeMode = 2)

        ' Wait cursor and suspended painting last until the end of the method; every exit from the
        ' loops below falls through to the matching EndUpdate and cursor reset.
        Me.Cursor = Cursors.WaitCursor

        ListView.BeginUpdate()

        'リストビュー内に重複項目あり(1st)…ドロップ直後に実行(重複チェック最優先)
        If _Lsv_DupCheckFlg Then
            ' Duplicate-checking path, used while the list may already hold entries.
            ' FindItemWithText with includeSubItems False, start 0 and isPrefixSearch False
            ' matches only whole item texts, which are the full paths.
            For Each DropItem In _DropFileList
                ' File.Exists is False for folders, so folders fall into the Else branch; file
                ' mode 1 means folders only, 0 files only, and any other value both.
                If File.Exists(DropItem) Then
                    '追加モード：属性=ファイル or ファイル/フォルダ
                    If _List_FileMode <> 1 Then
                        'まだ登録されていない場合
                        If IsNothing(ListView.FindItemWithText(DropItem, False, 0, False)) Then
                            '追加
                            Lsv_Add(DropItem, 0)
                            'リスト登録数を更新
                            Lbl_Items_Update()
                            'リスト登録数が上限を超えている場合、表示を切り替えて以下は終了
                            If Lsv_LimitCheck(True, False) Then
                                Exit For
                            End If
                        End If
                    End If
                Else
                    ' A dropped folder may be added itself and then expanded; expansion depends
                    ' only on tree mode, not on file mode.
                    If Directory.Exists(DropItem) Then
                        '追加モード：属性=フォルダ or ファイル/フォルダ
                        If _List_FileMode <> 0 Then
                            'まだ登録されていない場合
                            If IsNothing(ListView.FindItemWithText(DropItem, False, 0, False)) Then
                                '追加
                                Lsv_Add(DropItem, 1)
                                'リスト登録数を更新
                                Lbl_Items_Update()
                                'リスト登録数が上限を超えている場合、表示を切り替えて以下は終了
                                If Lsv_LimitCheck(True, False) Then
                                    Exit For
                                End If
                            End If
                        End If
                        'サブフォルダを再帰的に処理する場合
                        If _List_TreeMode <> 0 Then
                            Try
                                ' Returns files and folders together; each entry is classified
                                ' again below with File.Exists.
                                ChildItems = Directory.GetFileSystemEntries(DropItem, "*", SearchMode)
                                ' After each entry, whether or not it was added, the limit and the
                                ' Esc key are checked; Cancel carries that stop out of the outer
                                ' loop as well.
                                For Each fpath In ChildItems
                                    If File.Exists(fpath) Then
                                        '属性=ファイル or ファイル/フォルダ
                                        If _List_FileMode <> 1 Then
                                            ' This is a linear search of the whole list for each
                                            ' entry, so expanding a large tree gets slower as the
                                            ' list grows.
                                            If IsNothing(ListView.FindItemWithText(fpath, False, 0, False)) Then
                                                'まだ登録されていない場合、追加
                                                Lsv_Add(fpath, 0)
                                                'リスト登録数を更新
                                                Lbl_Items_Update()
                                            End If
                                        End If
                                    Else
                                        '属性=フォルダ or ファイル/フォルダ
                                        If _List_FileMode <> 0 Then
                                            If IsNothing(ListView.FindItemWithText(fpath, False, 0, False)) Then
                                                'まだ登録されていない場合、追加
                                                Lsv_Add(fpath, 1)
                                                'リスト登録数を更新
                                                Lbl_Items_Update()
                                            End If
                                        End If
                                    End If
                                    'リスト登録数が上限を超えている、または [Esc] キーが押された場合、表示を切り替えて以下は終了
                                    If Lsv_LimitCheck(True, False) OrElse WinMessage.KeyCheck(Me, Keys.Escape) Then
                                        ' Set so the outer loop over dropped items stops too, not
                                        ' only this inner loop.
                                        Cancel = True
                                        Exit For
                                    End If
                                Next
                            Catch ex As DirectoryNotFoundException
                                'フォルダ存在せず
                            Catch ex As Exception
                                Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
                                    wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
                                End Using
                                MsgBox(MethodBase.GetCurrentMethod.Name & ControlChars.CrLf & vbCrLf & ex.Message)
                            End Try

                        End If
                    Else
                        ' A dropped path that is neither a file nor a folder asks the user whether
                        ' to go on; any answer other than Yes stops processing the remaining
                        ' dropped items.
                        If ShowFnfMessage(DropItem, MsgOptions) <> vbYes Then
                            Exit For
                        End If
                    End If
                End If
                ' Esc is also polled between dropped items, so a long drop can be interrupted even
                ' when no folder is expanded.
                If Cancel Then Exit For
                If WinMessage.KeyCheck(Me, Keys.Escape) Then Exit For
            Next
            '重複チェック区分未設定(2nd)
        Else
            ' Fast path used when _Lsv_DupCheckFlg is False: rows are added without searching the
            ' list. The flag is cleared whenever the list becomes empty, but a single drop that
            ' names the same path twice, or overlapping folders, can still give repeated rows
            ' here.
            For Each DropItem In _DropFileList

                If File.Exists(DropItem) Then
                    '追加モード：属性=ファイル or ファイル/フォルダ
                    If _List_FileMode <> 1 Then
                        'まだ登録されていないことを前提として追加_重複チェックしない
                        Lsv_Add(DropItem, 0)

                        'リスト登録数を更新
                        Lbl_Items_Update()

                        'リスト登録数が上限を超えている場合、表示を切り替えて以下は終了
                        If Lsv_LimitCheck(True, False) Then
                            Exit For
                        End If
                    End If
                Else
                    If Directory.Exists(DropItem) Then
                        '追加モード：属性=フォルダ or ファイル/フォルダ
                        If _List_FileMode <> 0 Then
                            'まだ登録されていないことを前提として追加_重複チェックしない
                            Lsv_Add(DropItem, 1)

                            'リスト登録数を更新
                            Lbl_Items_Update()

                            'リスト登録数が上限を超えている場合、表示を切り替えて以下は終了
                            If Lsv_LimitCheck(True, False) Then
                                Exit For
                            End If
                        End If

                        'サブフォルダを再帰的に処理する場合
                        If _List_TreeMode <> 0 Then
                            Try
                                ' Same expansion as the duplicate-checking branch, minus the
                                ' FindItemWithText lookups.
                                ChildItems = Directory.GetFileSystemEntries(DropItem, "*", SearchMode)
                                For Each fpath In ChildItems
                                    If File.Exists(fpath) Then
                                        '属性=ファイル or ファイル/フォルダ
                                        If _List_FileMode <> 1 Then
                                            'まだ登録されていないことを前提として追加_重複チェックしない
                                            Lsv_Add(fpath, 0)
                                            'リスト登録数を更新
                                            Lbl_Items_Update()
                                        End If
                                    Else
                                        '属性=フォルダ or ファイル/フォルダ
                                        If _List_FileMode <> 0 Then
                                            'まだ登録されていないことを前提として追加_重複チェックしない
                                            Lsv_Add(fpath, 1)
                                            'リスト登録数を更新
                                            Lbl_Items_Update()
                                        End If
                                    End If
                                    'リスト登録数が上限を超えている、または [Esc] キーが押された場合、表示を切り替えて以下は終了
                                    If Lsv_LimitCheck(True, False) OrElse WinMessage.KeyCheck(Me, Keys.Escape) Then
                                        Cancel = True
                                        Exit For
                                    End If
                                Next
                            Catch ex As DirectoryNotFoundException
                                'フォルダ存在せず
                            Catch ex As Exception
                                Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
                                    wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
                                End Using
                                MsgBox(MethodBase.GetCurrentMethod.Name & ControlChars.CrLf & vbCrLf & ex.Message)
                            End Try
                        End If
                    Else
                        If ShowFnfMessage(DropItem, MsgOptions) <> vbYes Then
                            Exit For
                        End If
                    End If
                End If
                If Cancel Then Exit For
                If WinMessage.KeyCheck(Me, Keys.Escape) Then Exit For
            Next
        End If

        '表示を更新
        Lsv_Display_Control(Itm_Fcnt)

        ' Resumes the painting suspended at the start; Lsv_LimitCheck(True, …) calls inside the
        ' loops leave this suspension balanced.
        ListView.EndUpdate()

        Me.Cursor = Cursors.Default
    End Sub

    'リストビュー更新用データセット
    Private Sub Lsv_Set(ByVal state As Integer, ByRef Lsv As ListViewItem, ByVal itm As String())
        '追加=0 or 予定=1
        Dim dts_col As Integer = 2 + (2 * Convert.ToInt32(state <> 0)) '追加=2,3 or 予定=4,5
        ' Picks date columns from the itm array: state 0 uses itm(2) and itm(3); any non-zero
        ' state gives 2 + 2*1 = 4, so itm(4) and itm(5). itm(0) is the image index and itm(1) the
        ' full path.
        Dim dtm_col As Integer = dts_col + 1

        'Lsvがなければ追加、あれば更新
        If IsNothing(Lsv) Then
            ' Lsv is ByRef, so the newly created row is handed back to the caller as well as being
            ' appended to the list.
            Lsv = New ListViewItem

            With Lsv
                .Text = itm(1)
                .ImageIndex = Convert.ToInt32(itm(0))
                'ファイル名
                .SubItems.Add(Path.GetFileName(itm(1)))
                '作成日時、更新日時
                .SubItems.Add(itm(dts_col))
                .SubItems.Add(itm(dtm_col))
            End With

            ListView.Items.Add(Lsv)
        Else
            ' An existing row only gets its two date cells replaced; path, name, image and colours
            ' are left as they are.
            With Lsv
                '作成日時、更新日時
                .SubItems(2).Text = itm(dts_col)
                .SubItems(3).Text = itm(dtm_col)
            End With
        End If

    End Sub

    '更新(予定日時表示)
    Private Sub Lsv_Refresh()

        ' Re-reads every row from disk: rows whose path no longer exists are removed, and the rest
        ' get fresh attribute colour and times with the result colouring cleared.
        ListView.BeginUpdate()

        '----------------------------------------------------------------------------------------------
        '選択解除
        ListView.SelectedItems.Clear()

        Dim fpath As String
        Dim Attr As Integer
        Dim Lsv As ListViewItem
        Dim i As Integer

        'リストの内容を更新
        For Each Lsv In ListView.Items.Cast(Of ListViewItem).ToArray
            ' The loop walks a snapshot array because rows are removed from ListView.Items during
            ' the loop.
            fpath = Lsv.SubItems(0).Text

            'ファイルまたはフォルダが存在しないリストは削除
            If Not File.Exists(fpath) AndAlso Not Directory.Exists(fpath) Then
                Lsv.Remove()
                Continue For
            End If

            Try
                '属性
                Attr = File.GetAttributes(fpath)

                'コントロールプロパティをリセット
                For i = 0 To ListView.Columns.Count - 1
                    ' Setting every cell back to Window colour matters because ShowOnlyResults
                    ' treats Window-coloured rows as unchanged and Lsv_Delete(True) looks for the
                    ' success and undo colours.
                    Lsv.SubItems(i).BackColor = SystemColors.Window
                Next

                '属性
                Lsv.SubItems(1).ForeColor = GetAttributeColor(Attr)
                '作成日時
                Lsv.SubItems(2).Text = File.GetCreationTime(fpath).ToString(_DateTimeFormat)
                '更新日時
                Lsv.SubItems(3).Text = File.GetLastWriteTime(fpath).ToString(_DateTimeFormat)


            Catch ex As Exception
                Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
                    wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
                End Using
                MsgBox(MethodBase.GetCurrentMethod.Name & ControlChars.CrLf & vbCrLf & ex.Message)
            End Try
        Next

        '表示をリセット
        Lsv_DisplayMode_Control(False)

        Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)

        ' A non-zero count converts to True; with items, the first row gets focus and selection so
        ' keyboard work can continue at once.
        If ListView.Items.Count Then
            'リスト内に項目があればフォーカスと選択
            ListView.Items(0).Focused = True
            ListView.Items(0).Selected = True
        Else
            'なければ (重複チェック無効にし、) 消去ボタンも無効
            _Lsv_DupCheckFlg = False
            ' An empty list needs no duplicate search on the next drop, so the flag is cleared
            ' along with the erase button.
            Btn_Erase.Enabled = False
        End If

        'コントロール有効 / 無効
        Btn_Exec_Control()

        ListView.EndUpdate()
    End Sub

    '削除
    Private Sub Lsv_Delete(ByVal state As Boolean)
        '----------------------------------------------------------------------------------------------
        Dim currentIndex As Integer
        ' With state True, removes the rows whose attribute cell carries the success or undo
        ' background; otherwise removes the selected rows. Afterwards it reselects around the old
        ' focus and refreshes counts and buttons.
        Dim bcolor As Color
        Dim lsv As ListViewItem
        Dim old_cnt As Integer
        Dim currentItem As ListViewItem = ListView.FocusedItem

        old_cnt = ListView.Items.Count

        With ListView
            Try  'フォーカスされているアイテムの位置インデックス取得
                ' FocusedItem is Nothing when no row has focus, so reading Index throws and the
                ' index falls back to -1.
                currentIndex = .FocusedItem.Index
            Catch ex As Exception 'アイテムがフォーカスされていない場合
                currentIndex = -1
            End Try

            .BeginUpdate()

            If state Then
                For Each lsv In .Items.Cast(Of ListViewItem).ToArray
                    ' Only the attribute cell's background is tested; Lsv_BackColor_Set always
                    ' colours that cell when emphasis is on.
                    bcolor = lsv.SubItems(1).BackColor
                    '成功色またはUndo色の項目を削除
                    If (bcolor = _BackColorSuccess) OrElse (bcolor = _BackColorUndo) Then
                        lsv.Remove()
                    End If
                Next
                '削除項目なし(Beep ～ 終了)
                If old_cnt = .Items.Count Then
                    .EndUpdate()
                    Beep()
                    Exit Sub
                End If
            Else
                ' Removes every row in the current selection.
                For Each lsv In .SelectedItems
                    lsv.Remove()
                Next
            End If

            ' A non-zero count converts to True; with no rows left, the duplicate search is
            ' disabled for the next drop.
            If .Items.Count Then 'リスト内にアイテムあり
                'インデックスが有効 (フォーカスあり) な場合
                If currentIndex <> -1 Then
                    'フォーカスされているアイテムを選択
                    ' The focused row while it is left (Mono moves FocusedItem to its old index), else FocusedItem by IndexOf (Mono keeps Index stale).
                    .Items(.Items.IndexOf(If(.Items.Contains(currentItem), currentItem, .FocusedItem))).Selected = True
                End If
            Else 'リスト内にアイテムなし
                '重複チェック不可
                _Lsv_DupCheckFlg = False
            End If

            '表示をリセット
            Lsv_DisplayMode_Control(False)

            'リスト数表示
            Lbl_Items.Text = String.Format(_LblItemsFormat, .Items.Count)
            '消去系コントロール
            Btn_Erase.Enabled = (.Items.Count <> 0)
            Btn_Exec_Control()

            .EndUpdate()
        End With

    End Sub

    '全消去
    Private Sub Lsv_Clear()
        ' Empties the list and resets the display, the count label, the buttons and the duplicate
        ' flag, in the same way the other removal paths do when the list ends up empty.
        ListView.Items.Clear()
        '表示をリセット
        Lsv_DisplayMode_Control(True)
        'リスト数表示
        Lbl_Items.Text = String.Format(_LblItemsFormat, 0)
        '消去系コントロール
        Btn_Erase.Enabled = False
        Btn_Exec_Control()

        ' An empty list cannot hold duplicates, so the next drop may take the fast path in
        ' Lsv_AddRange.
        _Lsv_DupCheckFlg = False
    End Sub

    '----------------------------------------------------------------------------------------------
    '背景色クリア
    Private Sub Lsv_BackColor_Clear()
        Dim itm As ListViewItem
        Dim col As Integer
        ' New Color is Color.Empty; an empty cell background has no colour of its own, unlike the
        ' explicit Window colour used by Lsv_Refresh.
        Dim Empty As New Color

        For Each itm In ListView.Items
            For col = 0 To itm.SubItems.Count - 1
                'バックカラー空白
                itm.SubItems(col).BackColor = Empty
            Next
        Next
    End Sub

    'リスト背景色セット
    Private Sub Lsv_BackColor_Set(ByRef Lsv As ListViewItem, ByVal Bcolor As Color)
        '背景色強調なしならスキップ
        If _UseEmphasisColor = 0 Then Exit Sub

        'ファイル名、属性
        Lsv.SubItems(0).BackColor = Bcolor
        ' Path and attribute cells are always coloured, and the date cells only for the dates that
        ' are set to change. Keeping the attribute cell coloured is what lets Lsv_Delete and
        ' ShowOnlyResults find result rows later.
        Lsv.SubItems(1).BackColor = Bcolor

        '作成日時変更あり
        If Chk_Make.Checked Then Lsv.SubItems(2).BackColor = Bcolor
        '更新日時変更あり
        If Chk_Repl.Checked Then Lsv.SubItems(3).BackColor = Bcolor

    End Sub

    '----------------------------------------------------------------------------------------------
    'ドラッグカラーリセット
    Private Sub Lsv_DragColor_Control()
        ' Clears the hover highlight left at _Lsv_PrevIndex when a drag ends; the state flag makes
        ' repeated calls do nothing.
        Dim Empty As New Color
        ' Clearing the flag first means a second call before the next drag does not touch the row
        ' again.
        If _Lsv_DragState Then
            _Lsv_DragState = False
            Lsv_Dragcolor_Change(_Lsv_PrevIndex, Empty)
        End If
    End Sub

    'マウスオーバー時のリストビュー行の背景色を制御
    Private Sub Lsv_Dragcolor_Change(ByVal index As Integer, ByVal Bcolor As Color)
        '背景色強調なしならスキップ
        If _UseEmphasisColor = 0 Then Exit Sub

        'バックカラー空白ならデフォルトカラー(ウィンドウ色)に変換
        If Bcolor.IsEmpty Then Bcolor = SystemColors.Window

        ' index must be a valid row index. An empty colour is mapped to Window first, so clearing
        ' and the equality test compare like with like; the first cell's colour stands for the
        ' whole row.
        Dim lsv As ListViewItem = ListView.Items(index)
        'ドラッグカラーと背景色が同じなら処理を省く
        If lsv.SubItems(0).BackColor = Bcolor Then Exit Sub

        Dim col As Integer

        For col = 0 To lsv.SubItems.Count - 1
            lsv.SubItems(col).BackColor = Bcolor
        Next

    End Sub

    '----------------------------------------------------------------------------------------------
    '結果抽出
    Private Sub ShowOnlyResults()
        ' Keeps only rows whose attribute cell is not plain Window colour, that is rows marked by
        ' a result colour. It beeps when nothing is removed.
        Dim itm As ListViewItem
        Dim erase_cnt As Integer
        Dim flg As Boolean

        ListView.BeginUpdate()

        'ウィンドウ色背景(変更なし項目)をすべて削除
        For Each itm In ListView.Items.Cast(Of ListViewItem).ToArray
            ' Only exact Window colour counts as unchanged; rows whose background is Color.Empty
            ' (after Lsv_BackColor_Clear) are kept.
            If itm.SubItems(1).BackColor = SystemColors.Window Then
                itm.Remove()
                erase_cnt += 1
            End If
        Next

        ' A beep with the display left as it is means every row already carried a result colour.
        If erase_cnt = 0 Then
            Beep()
        Else
            '表示をリセット
            Lsv_DisplayMode_Control(False)
        End If

        ListView.EndUpdate()

        Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)

        flg = (ListView.Items.Count <> 0)

        '重複チェックフラグをセット
        Btn_Erase.Enabled = flg
        Btn_Exec_Control()

        ' The flag follows whether rows remain, so later drops check remaining entries for
        ' duplicates.
        _Lsv_DupCheckFlg = flg
    End Sub

#End Region

#Region "フォームイベント"
    '========================================================================================

    '----------------------------------------------------------------------------------------------
    Private Sub DelaySettingTimer_Tick(sender As Object, e As System.EventArgs) Handles DelaySettingTimer.Tick

        ' Stopped first so each Start gives a single tick: 100 ms after a restore from minimized,
        ' or 500 ms after a system colour change.
        DelaySettingTimer.Stop()
        'コントロール表示用グレーを解除
        Lsv_DisplayMode_Control(True)

        '表示解除時のみ、フェードイン
        If _onDelaySetting Then
            'フラグを初期化
            _onDelaySetting = False
            ' Opacity steps through 0.1, 0.3, 0.5, 0.7 and 0.9 with 10 ms pauses on the UI thread,
            ' and the value is then set to exactly 1, since the loop leaves it at about 1.1.
            Dim value As Double = 0.1
            Do
                Me.Opacity = value
                System.Threading.Thread.Sleep(10)
                value += 0.2
            Loop Until value > 1

            Me.Opacity = 1
        End If

    End Sub

    '----------------------------------------------------------------------------------------------
    '日時変更ログを更新
    Private Sub Me_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        ' The log is written only when a date/time value has changed since the last write, so
        ' switching away from the window does not rewrite it each time.
        If _DateTimeValueChangeFlag Then
            '日時変更ログを更新
            DateTimeChangeLogUpdate()
        End If
    End Sub

    '----------------------------------------------------------------------------------------------
    'フォーム読み込み
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Order matters here: design-time sizes are recorded before settings, fonts and styles are
        ' applied, then the current size becomes the minimum, and only afterwards is the recorded
        ' size restored.
        Me.SuspendLayout()

        Me.Text = _App_Name
        Notify_Icon.Text = _App_Name

        _OS_Type = Generic_Module.GetOsType()

        ' Recorded before iniLoad and the font and style setup change the layout; the stored
        ' scroll bar width is the baseline that Me_SystemColorsChanged compares against.
        _StartWindow_Width = Me.Width
        _StartWindowHeight = Me.Height
        _GroupBox3Width = GroupBox3.Width
        _DateTimeLogWidth = Cmb_DateTimeLog.Width
        _BeforeScrollBarWidth = SystemInformation.VerticalScrollBarWidth

        iniLoad()
        FontSetting()
        StyleSetting()
        GroupBox3Setting()

        _CreationTimeText = StripMenu_CreationTime.Text
        _DateModifiedText = StripMenu_DateModified.Text

        DateTimePickerButtonControl()

        ' The size reached after font and style setup becomes the smallest allowed size; Me_Resize
        ' later recomputes the minimum from _MinClientSize.
        _MinClientSize = ClientSize
        Me.MinimumSize = Me.Size

        ' The recorded width is kept only if it is not below the new minimum. For example, a
        ' recorded 600 against a minimum of 640 gives 640.
        If _StartWindow_Width < Me.MinimumSize.Width Then
            Me.Width = Me.MinimumSize.Width
        Else
            Me.Width = _StartWindow_Width
        End If

        If _StartWindowHeight < Me.MinimumSize.Height Then
            Me.Height = Me.MinimumSize.Height
        Else
            Me.Height = _StartWindowHeight
        End If

        Lsv_SetInfo()

        Lbl_Items.LockedCorrection = True
        Lbl_Items.Text = String.Format(_LblItemsFormat, 0)

        ToolTip.SetToolTip(GroupBox1.Label, "右クリックで" & vbCr & "動作確認 (設定) メニューが開きます。")

        ' Layout is resumed around CmdSendToLoad and suspended again for the remaining setup.
        Me.ResumeLayout()

        CmdSendToLoad()

        Me.SuspendLayout()

        If _DoubleBuffering Then
            ListView.DoubleBuffering = True
        End If

        ' Image indexes are offsets into the buttons' image list: tree modes 0 to 2 use images 4
        ' to 6, and file mode 0 uses image 1.
        Btn_TreeMode.ImageIndex = _List_TreeMode + 4
        Btn_FileMode.ImageIndex = _List_FileMode + 1
        Btn_ChckMode.ImageIndex = _List_ChckMode + 9

        HoverColorSet()
        ListMode_ToolTip_Change()

        ToolTip.SetToolTip(Btn_UTC9, "UTC " & _M_Adjust_Time & " に修正します。")

        Lbl_Attr_R.ForeColor = Color.FromName(_AttrColorName(_AttrType(0)))
        Lbl_Attr_H.ForeColor = Color.FromName(_AttrColorName(_AttrType(1)))
        Lbl_Attr_S.ForeColor = Color.FromName(_AttrColorName(_AttrType(2)))

        Attr_ToolTip_Change()
        SetEmphasisBackColor()
        StripMenu_E_Control()

        Dim Row As DataRow
        Dim Dt As DateTime
        ' Each font size is formatted with literal spaces and then cut to a fixed tail length, so
        ' the entries line up in the menu's drop-down.
        Dim DigitLen As Integer = "     0.00 pt".Length
        Dim Txt As String
        Dim k, l As Integer

        'フォントサイズ一覧
        For k = 0 To _Lsv_FontSize.Count - 1
            ' Two-digit sizes produce one more character, so the kept tail is one shorter. For
            ' example, 9.5 gives "     9.50 pt" (12 characters, kept whole), and 10.5 gives "
            ' 10.50 pt" (13), cut to its last 11, "   10.50 pt". DigitLen is not reset inside the
            ' loop, so every size listed after the first one of at least 10 is also cut to 11
            ' characters.
            If _Lsv_FontSize(k) >= 10.0F Then
                DigitLen = "     0.00 pt".Length - 1
            End If
            Txt = _Lsv_FontSize(k).ToString("     0.00 pt")
            Txt = Txt.Substring(Txt.Length - DigitLen)
            StripMenu_Cmb_FontSize.Items.Add(Txt)
        Next

        StripMenu_Cmb_FontSize.SelectedIndex = _Lsv_FontSize_Id

        Lbl_DAdjustMode.Text = _Adjust_Name(0, _M_Adjust_D_Mode)
        Lbl_TAdjustMode.Text = _Adjust_Name(1, _M_Adjust_T_Mode)

        Chk_Rand.Checked = _M_Adjust_RCheck

        'ランダムメニュー
        For l = 1 To ContextMenu_Random.Items.Count - 2
            ' Only the items between the first and last entries of the random menu are relabelled;
            ' each is looked up by the name "StripMenu_R" plus its position and shows the matching
            ' _Adjust_MpfValue as a percentage.
            ContextMenu_Random.Items("StripMenu_R" & l).Text = String.Format("{0} ％", _Adjust_MpfValue(l))
        Next

        StripMenu_R_Control()
        StripMenu_R0_Control()

        Pck_Date.Value = Now.Date
        Pck_Time.Value = Now.Date

        '日時変更ログ
        _DateTimeChangeLog.Columns.Add("value", GetType(DateTime))
        _DateTimeChangeLog.Columns.Add("text", GetType(String))

        Cmb_DateTimeLog.DataSource = _DateTimeChangeLog
        Cmb_DateTimeLog.ValueMember = "value"
        Cmb_DateTimeLog.DisplayMember = "text"

        Dt = Now.Date
        Row = _DateTimeChangeLog.NewRow()
        Row("value") = Dt
        Row("text") = Dt.ToString(_CmbDtLogFormat)
        ' Today's date is the first log row; AcceptChanges marks it as unchanged so it is not
        ' counted as a pending edit of the table.
        _DateTimeChangeLog.Rows.Add(Row)
        _DateTimeChangeLog.AcceptChanges()

        ' If the list already holds rows at this point, duplicate checking is enabled and the
        ' first row is selected, in the same way Lsv_Refresh does after a reload.
        If ListView.Items.Count <> 0 Then
            _Lsv_DupCheckFlg = True
            ListView.Items(0).Selected = True
            ListView.Select()
            Btn_Erase.Enabled = True
            Btn_Exec_Control()
        End If

        Lsv_DisplayMode_Control(True)

        Me.ResumeLayout()

        ' Attached only now so that the Width, Height and picker value assignments above do not
        ' fire these handlers during setup. Resize is attached by code rather than Handles so that
        ' ResizeBegin and ResizeEnd can detach and reattach it.
        AddHandler Me.Resize, AddressOf Me_Resize
        AddHandler Pck_Date.ValueChanged, AddressOf Pck_ValueChanged
        AddHandler Pck_Time.ValueChanged, AddressOf Pck_ValueChanged
        AddHandler StripMenu_ToolTip.CheckedChanged, AddressOf StripMenu_ToolTip_CheckedChanged
        AddHandler StripMenu_TaskBar.CheckedChanged, AddressOf StripMenu_TaskBar_CheckedChanged
    End Sub

    '----------------------------------------------------------------------------------------------
    'フォーム表示
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim cnt As Integer

        ' The window is painted once before the fade-in, which steps through Opacity 0.1 to 0.9 in
        ' 0.2 steps and then sets it to 1.
        Me.Update()

        Dim fi As FileInfo
        Dim value As Single = 0.1F
        Do
            Me.Opacity = value
            System.Threading.Thread.Sleep(10)
            value += 0.2F
        Loop Until value > 1.0F

        Me.Opacity = 1

        'ログファイルサイズチェック
        fi = New FileInfo(_Log_File)
        ' Runs only when the log exceeds _LogFileMaxSize. Yes empties the file, No trims it, and
        ' Cancel leaves it as it is.
        If fi.Exists AndAlso fi.Length > _LogFileMaxSize Then
            Dim result As Integer
            Dim msg As New MessageBoxEx

            ' Buttons 1 and 2 are relabelled as reset and tidy; their results arrive as vbYes and
            ' vbNo below.
            msg.SetButtonText(1, "初期化", HotkeyPrefix.None)
            msg.SetButtonText(2, "整 理", HotkeyPrefix.None)

            result = msg.Dialog(Me, "ログファイルが既定サイズを超えています。" & vbCrLf & vbCrLf & "ログファイルを初期化します。", _Msg_Cap, MessageBoxEx.Buttons.CenterYesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxEx.Align.Left, _MessageBoxSound)

            msg.Dispose()

            ' Opening a StreamWriter with append False and writing nothing leaves an empty file.
            If result = vbYes Then
                '初期化
                Using wr As New StreamWriter(_Log_File, False, Encoding.UTF8)
                End Using
            ElseIf result = vbNo Then
                '整理
                If File.Exists(_TempFile) Then
                    File.Delete(_TempFile)
                End If

                ' The log is moved aside and copied back line by line from its beginning; any
                ' stale temp file is deleted first because File.Move does not overwrite.
                File.Move(_Log_File, _TempFile)

                Dim line As String
                Using wr As New StreamWriter(_Log_File, False, Encoding.UTF8)
                    Using rd As New StreamReader(_TempFile, Encoding.UTF8)
                        ' Copying stops right after the _LogFileLeaveCount-th empty line has been
                        ' written, or at the end of the file. For example, with a count of 3,
                        ' everything up to and including the third blank line is kept and the rest
                        ' is dropped when the temp file is deleted.
                        Do
                            line = rd.ReadLine()
                            If String.IsNullOrEmpty(line) Then
                                cnt += 1
                            End If
                            wr.WriteLine(line)
                        Loop While cnt <> _LogFileLeaveCount AndAlso rd.Peek() <> -1
                    End Using
                End Using

                File.Delete(_TempFile)
            End If

            Me.Update()
            WinMessage.Clear(Me, 100)
        End If
    End Sub

    '----------------------------------------------------------------------------------------------
    'フォーム終了
    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Settings are saved before the fade-out so they are written even while the window is
        ' disappearing.
        iniSave()

        ' Opacity drops in 0.2 steps every 10 ms, then is forced to 0 to finish invisible.
        Dim value As Single = 1.0F
        Do
            Me.Opacity = value
            System.Threading.Thread.Sleep(10)
            value -= 0.2F
        Loop Until value < 0.0F

        Me.Opacity = 0

        ' The tray icon goes with the window, not with a finalizer that runs after the display is gone.
        Notify_Icon.Dispose()
    End Sub

    '----------------------------------------------------------------------------------------------
    'システムカラー変更
    Private Sub Me_SystemColorsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SystemColorsChanged
        Dim ScrollBarWidth As Integer

        ScrollBarWidth = SystemInformation.VerticalScrollBarWidth

        ' A change in visual-style rendering needs the full restyle and list setup; otherwise only
        ' the list's unused margins are recomputed from the frame size and the current scroll bar
        ' width.
        If _onStyleChange <> Application.RenderWithVisualStyles Then
            StyleSetting()
            Lsv_SetInfo()
        Else
            _Lsv_MaxUnused_W = _Lsv_FrameSize_W + ScrollBarWidth
            _Lsv_MaxUnused_H = _Lsv_FrameSize_H + ScrollBarWidth + _Lsv_LabelHeight
        End If

        ' A new scroll bar width changes the space the group box and picker buttons need, so their
        ' layout is redone.
        If _BeforeScrollBarWidth <> ScrollBarWidth Then
            GroupBox3Setting()
            DateTimePickerButtonControl()
        End If

        If _Lsv_DisplayMode <> 0 Then
            ' When the scroll bar got narrower while the list still shows one, the list layout is
            ' redone after 500 ms through DelaySettingTimer; _onDelaySetting is False on this
            ' path, so the tick does not fade the form.
            If _BeforeScrollBarWidth > ScrollBarWidth AndAlso ListView.ClientSize.Width < ListView.Width - _Lsv_FrameSize_W Then
                DelaySettingTimer.Interval = 500
                DelaySettingTimer.Start()
            Else
                Lsv_DisplayMode_Control(True)
            End If
        End If

        ' Kept as the baseline for the next system colour change.
        _BeforeScrollBarWidth = ScrollBarWidth

        SetEmphasisBackColor()
    End Sub

    '============================================================================
    'Resizeイベントの削除
    '============================================================================
    Private Sub Me_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Detached for the length of a drag-resize so Me_Resize does not run on every intermediate
        ' size; Me_ResizeEnd reattaches it and redoes the list layout once.
        RemoveHandler Me.Resize, AddressOf Me_Resize
    End Sub

    ''' <summary>
    ''' Handles minimize and restore, maximize and un-maximize, and otherwise keeps MinimumSize
    ''' equal to _MinClientSize plus the current border and caption sizes.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.WindowState = FormWindowState.Minimized Then
            _WindowMinimized = True
            ' The form is hidden while minimized; on restore the timer fades it back in after 100
            ' ms. Not under Mono, whose Opacity rewrites the window state and loses the minimize.
            If Type.GetType("Mono.Runtime") Is Nothing Then Me.Opacity = 0
            Exit Sub
        ElseIf _WindowMinimized Then
            _WindowMinimized = False
            ' The fade-in only where the minimize hid the form (not under Mono).
            _onDelaySetting = Me.Opacity < 1
            DelaySettingTimer.Interval = 100
            DelaySettingTimer.Start()
            Exit Sub
        End If

        ' Entering or leaving maximized state only needs the list layout redone; the minimum-size
        ' logic below applies to normal windows.
        If Me.WindowState = FormWindowState.Maximized Then
            _WindowMaximized = True
            Lsv_DisplayMode_Control(True)
            Exit Sub
        ElseIf _WindowMaximized Then
            _WindowMaximized = False
            Lsv_DisplayMode_Control(True)
            Exit Sub
        End If

        ' Example: a 4-pixel frame border gives FrameWidth 8; with a 23-pixel caption, FrameTitle
        ' is 31, so a 600x400 minimum client area needs a 608x431 window.
        Dim FrameWidth As Integer = SystemInformation.FrameBorderSize.Width * 2
        Dim FrameTitle As Integer = SystemInformation.CaptionHeight + FrameWidth
        Dim MinWidth As Integer = _MinClientSize.Width + FrameWidth
        Dim MinHeight As Integer = _MinClientSize.Height + FrameTitle

        ' When the window sits exactly at its minimum and the computed minimum is smaller, both
        ' are shrunk together. The handler is detached around this so setting Size does not
        ' re-enter this method.
        If Me.Size = Me.MinimumSize Then
            If (MinWidth < MinimumSize.Width) OrElse (MinHeight < MinimumSize.Height) Then
                RemoveHandler Me.Resize, AddressOf Me_Resize
                Me.MinimumSize = New Size(MinWidth, MinHeight)
                Me.Size = Me.MinimumSize
                AddHandler Me.Resize, AddressOf Me_Resize
            End If
        ElseIf (MinWidth <> MinimumSize.Width) OrElse (MinHeight <> MinimumSize.Height) Then
            ' Otherwise the minimum only follows the computed value, up or down, without resizing
            ' the window.
            Me.MinimumSize = New Size(MinWidth, MinHeight)
        End If

        Lsv_DisplayMode_Control(True)
    End Sub

    ''' <summary>
    ''' Redoes the list layout once for the final size and reattaches the Resize handler removed in
    ''' Me_ResizeBegin.
    ''' </summary>
    Private Sub Me_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Lsv_DisplayMode_Control(True)
        AddHandler Me.Resize, AddressOf Me_Resize
    End Sub

#End Region

End Class
