' Handles the main form's buttons for a batch renamer, whose list view holds full paths. It clears
' the list, switches display and list modes, renames files and undoes renames. Btn_Exec_Click
' works out a new name for each chosen entry from the name and extension combo boxes and renames
' it through NameUpdate. It logs each change to _UndoFile: a mode line, then tab-separated lines
' of flag, old path and new path. Btn_Undo_Execute reads that file back and renames each new path
' to its old one, and both can put a block at the top of _Log_File. Middle-button MouseDown
' handlers run other forms of the same actions.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Globalization

Partial Public Class Form_Main
  Inherits System.Windows.Forms.Form

  '---------------------------------------------------------------------------
  ' 定数宣言
  '---------------------------------------------------------------------------

  '---------------------------------------------------------------------------
  ' 構造体宣言
  '---------------------------------------------------------------------------

  '---------------------------------------------------------------------------
  ' LIST文字列定義(LstMode,LstName,LstExt)
  Private Class MenuField
    ''' <summary>
    ''' Id and text pair; ToString returns only the text, so a list control that shows its items
    ''' shows the text.
    ''' </summary>
    Property id As Integer
    Property text As String

    Public Sub New(id As Integer, text As String)
      Me.id = id
      Me.text = text
    End Sub

    Public Overrides Function ToString() As String
      Return Me.text
    End Function
  End Class

  '---------------------------------------------------------------------------
  ' privateおよびfriend変数定義
  '---------------------------------------------------------------------------

  '---8<-----------------------------------------------------------------------
  ' 実行制御関連
  '---8<-----------------------------------------------------------------------
  '---8<-----------------------------------------------------------------------
  ' ListView修正関連
  '---8<-----------------------------------------------------------------------
  '---------------------------------------------------------------------------
  ' コントロール
  '---------------------------------------------------------------------------
  '---------------------------------------------------------------------------
  ' 関数及びサブルーチン定義
  '---------------------------------------------------------------------------
  Private Sub Btn_Erase_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Btn_Erase.MouseDown
    '
    'リストエリア削除
    '
    If e.Button = MouseButtons.Middle Then
      ' Selection highlight is hidden while entries are deleted, then put back to the form's
      ' setting.
      ListView.HideSelection = True
      ' The middle button deletes through Lsv_Delete, while a plain click clears the whole list
      ' through Lsv_Clear.
      Lsv_Delete(True)
      ListView.Select()
      ListView.HideSelection = _UseHideSelection
    End If
  End Sub

  Private Sub Btn_Erase_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Erase.Click
    '
    'リストエリアクリア
    '
    ListView.HideSelection = True
    Lsv_Clear()
    ListView.Select()
    ListView.HideSelection = _UseHideSelection
  End Sub

  Private Sub Btn_Clear_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Clear_1.Click, Btn_Clear_2.Click
    '
    'コンボボックスリセット
    '
    Dim tB As ButtonEx = DirectCast(sender, ButtonEx)

    ' The clicked clear button hides itself, and the end of its name picks which combo box loses
    ' its saved entries: "1" for Cmb_Text_1, anything else for Cmb_Text_2.
    tB.Visible = False
    If tB.Name.EndsWith("1") Then
      Cmb_Text_1.Items.Clear()
    Else
      Cmb_Text_2.Items.Clear()
    End If
  End Sub

  Private Sub Btn_Col0Reset_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Btn_Col0Reset.MouseDown
    '
    '元に戻すインデックスタイプ
    '
    If _Lsv_DisplayMode <> _DisplayMode.Smart Then Exit Sub
    '
    If e.Button = MouseButtons.Right Then
      '
      'Col.2幅を復元
      '
      _Lsv_DisplayMode = _DisplayMode.Origin
      ' A right click only acts in Smart mode; it goes back to Origin and gives column 2's saved
      ' width back to column 1.
      ModeLamp_Control()

      ' The width handler is detached so the two width changes below do not reach
      ' ListView_ColumnWidthChanged; it is attached again after EndUpdate.
      RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
      With ListView
        .BeginUpdate()
        With .Columns(1)
          .Width += _Lsv_Col2_Width
        End With
        .Columns(2).Width = 0
        .EndUpdate()
      End With
      AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
    End If
  End Sub

  Private Sub Btn_Col0Reset_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Col0Reset.Click
    '
    'インデックスタイプ
    '
    _Lsv_DisplayMode = _DisplayMode.Smart
    ' Left click selects Smart mode and lets Lsv_DisplayMode_Control rebuild the columns.
    Lsv_DisplayMode_Control(True)
    ListView.Select()
  End Sub

  Private Sub Btn_Col2Reset_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Col2Reset.Click
    '
    '元に戻す履歴タイプ
    '
    _Lsv_DisplayMode = _DisplayMode.Path
    ' Selects Path mode and rebuilds the columns the same way.
    Lsv_DisplayMode_Control(True)
    ListView.Select()
  End Sub

  Private Sub Btn_ChckMode_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Btn_ChckMode.MouseDown
    '
    'チェックモード切り替え
    '
    If e.Button = MouseButtons.Middle Then
      ' 1 Xor flips 0 and 1, so the button shows image 9 or 10. The middle button hides the check
      ' lamp and a click shows it; at the end of a run, the lamp decides whether a count message
      ' box appears.
      _List_ChckMode = 1 Xor _List_ChckMode
      Btn_ChckMode.ImageIndex = _List_ChckMode + 9
      ListMode_ToolTip_Change()
      Lbl_CheckLamp.Visible = False
    End If
  End Sub

  Private Sub Btn_ChckMode_Click(sender As System.Object, e As System.EventArgs) Handles Btn_ChckMode.Click
    '
    'チェックモード切り替え
    '
    _List_ChckMode = 1 Xor _List_ChckMode
    Btn_ChckMode.ImageIndex = _List_ChckMode + 9
    ListMode_ToolTip_Change()
    Lbl_CheckLamp.Visible = True
  End Sub

  Private Sub Btn_TreeMode_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Btn_TreeMode.MouseDown
    '
    ' 逆転
    '   0 =>2
    '   1    
    '   2 =>0
    '
    If e.Button = MouseButtons.Middle Then
      ' Traced values: 0 Xor 2 = 2, giving 2; 1 Xor 2 = 3, which Mod 3 makes 0; 2 Xor 2 = 0.
      ' Images 4 to 6 match the modes 0 to 2.
      _List_TreeMode = (_List_TreeMode Xor 2) Mod 3
      Btn_TreeMode.ImageIndex = _List_TreeMode + 4
      ListMode_ToolTip_Change()
    End If
  End Sub

  Private Sub Btn_TreeMode_Click(sender As System.Object, e As System.EventArgs) Handles Btn_TreeMode.Click
    '
    'ツリーモード切り替え
    '
    _List_TreeMode = (_List_TreeMode + 1) Mod 3
    Btn_TreeMode.ImageIndex = _List_TreeMode + 4
    ListMode_ToolTip_Change()
  End Sub

  Private Sub Btn_FileMode_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Btn_FileMode.MouseDown
    '
    ' 逆転
    '   0 =>2
    '   1    
    '   2 =>0
    '
    If e.Button = MouseButtons.Middle Then
      ' Same arithmetic as the tree mode, with images 1 to 3.
      _List_FileMode = (_List_FileMode Xor 2) Mod 3
      Btn_FileMode.ImageIndex = _List_FileMode + 1
      ListMode_ToolTip_Change()
    End If
  End Sub

  Private Sub Btn_FileMode_Click(sender As System.Object, e As System.EventArgs) Handles Btn_FileMode.Click
    '
    'ファイルモード切り替え
    '
    _List_FileMode = (_List_FileMode + 1) Mod 3
    Btn_FileMode.ImageIndex = _List_FileMode + 1
    ListMode_ToolTip_Change()
  End Sub

  Private Sub Btn_Exec_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Btn_Exec.MouseDown
    '
    'ノーチェック実行
    '
    Dim tNowListMode As Integer
    Dim tLamp As Boolean
    '
    If e.Button = MouseButtons.Middle Then
      ' Saves the check mode and the lamp state, then runs the click with check mode 0, so renamed
      ' entries leave the list. The disabled lamp keeps the count message box from appearing.
      tNowListMode = _List_ChckMode
      tLamp = Lbl_CheckLamp.Visible
      If tLamp Then Lbl_CheckLamp.Enabled = False
      _List_ChckMode = 0
      Btn_Exec.Select()
      ' PerformClick runs Btn_Exec_Click to the end before the saved values are restored below.
      Btn_Exec.PerformClick()
      If tLamp Then Lbl_CheckLamp.Enabled = True
      _List_ChckMode = tNowListMode
    End If
  End Sub

  Private Sub Btn_Exec_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Exec.Click
    '
    '実行
    '
    Dim tList As List(Of String)
    Dim tUndoSW As StreamWriter
    Dim tPathName As String
    Dim tDirectoryName As String
    Dim tFileName As String
    Dim tExtName As String
    Dim tModeNo As Integer
    Dim tTrimStart As Integer
    Dim tNameLength As Integer

    Dim tItem As ListViewItem

    Dim tMsg As String

    Dim tTotalCnt As Integer
    Dim tRslt As Integer
    Dim tCnt As Integer

    Dim tStep As Single
    Dim tIncrement As Single

    Dim tRemove As Boolean
    '
    Cursor = Cursors.WaitCursor
    '
    Btn_Dummy.Enabled = True
    '
    Btn_Exec_Control(False)
    ' Undo stays off during the run because _UndoFile is about to be rewritten.
    Btn_Undo.Enabled = False
    '
    ProgressBar.Value = 0
    ProgressBar.Visible = True
    '
    ListView.BeginUpdate()
    ListView.HideSelection = True
    ListView.MarkerSet(0, ListViewEx.SortOrder.Ascending)
    ListView.MarkerClear(False)
    '
    tList = New List(Of String)
    '
    For Each tItem In ListView.Items
      tList.Add(tItem.Text)
    Next tItem
    '
    Lsv_BackColor_Clear()
    '
    tUndoSW = New StreamWriter(_UndoFile, False, Encoding.UTF8)     ' Undoファイル
    Try
      '
      'モード種別　保存
      '
      If Cmb_Ext.SelectedIndex = 3 Then
        ' Extension index 3 is the extension replace mode; -1 leaves the name alone and is stored
        ' as the header.
        tModeNo = -1
      Else
        tModeNo = DirectCast(Cmb_File.SelectedValue, Integer)
      End If
      tUndoSW.WriteLine(tModeNo)
      '
      '正常終了個数初期化
      '
      tTotalCnt = 0
      '
      If Not _onSelectItem Then
        ' Unless the user picked the items, every item is selected so the whole list is processed;
        ' the selection is cleared again after the loop.
        For Each tItem In ListView.Items
          tItem.Selected = True
        Next tItem
      End If
      '
      tRemove = Not (ListView.SelectedItems.Count = 1)
      '
      tIncrement = 0.0
      ' Progress per item, for example 25 when four items are selected.
      tStep = CType(100 / ListView.SelectedItems.Count, Single)
      '
      For Each tItem In ListView.SelectedItems
        '----> List情報取得
        ' Mono does not renumber tItem.Index inside BeginUpdate after the sort or a Remove; IndexOf
        ' is right on both.
        Dim tIndex As Integer = ListView.Items.IndexOf(tItem)
        tPathName = tList.Item(tIndex)
        tDirectoryName = System.IO.Path.GetDirectoryName(tPathName)
        tFileName = System.IO.Path.GetFileNameWithoutExtension(tPathName)
        tExtName = System.IO.Path.GetExtension(tPathName)
        '
        If IsNothing(tDirectoryName) Then
          tFileName = ""
        Else
          '----> ファイル名変更
          Select Case tModeNo
            Case -1       ' No rename
            Case 0        ' No rename

            Case 1, 2, 3  ' Case change
              ' Modes 1 to 3 are cast straight to VbStrConv: 1 Uppercase, 2 Lowercase, 3
              ' ProperCase.
              tFileName = StrConv(tFileName, CType(tModeNo, VbStrConv))

            Case 4        ' 頭文字変換
              ' Lowercases the name and then raises the first character, so "hELLO wORLD" becomes
              ' "Hello world".
              tFileName = StrConv(tFileName, VbStrConv.Lowercase)
              If tFileName.Length <> 0 Then
                Mid(tFileName, 1, 1) = StrConv(tFileName.Substring(0, 1), VbStrConv.Uppercase)
              End If

            Case 5, 6     ' 日時付与
              ' The whole name becomes the file's creation time (5) or last write time (6),
              ' formatted with _DateNameFormat in _UseCultureInfo. Slashes and colons become dots,
              ' so a formatted "12:30" gives "12.30".
              Dim tCulture As New CultureInfo(_UseCultureInfo)
              Dim tDateTime As String
              If tModeNo = 5 Then
                tDateTime = File.GetCreationTime(tPathName).ToString(_DateNameFormat, tCulture)
              Else
                tDateTime = File.GetLastWriteTime(tPathName).ToString(_DateNameFormat, tCulture)
              End If
              '
              Dim tRegEx As New Regex("[/:]")
              tFileName = tRegEx.Replace(tDateTime, ".")
            Case 10       ' 先頭文字付与
              tFileName = Cmb_Text_1.Text & tFileName
            Case 11       ' 終末文字付与
              tFileName &= Cmb_Text_1.Text
            Case 20       ' 文字置換１
              ' A count of 1 replaces only the first match and -1 replaces every match. Replacing
              ' "_" with "-" in "a_b_c" gives "a-b_c" in mode 20 and "a-b-c" in mode 30.
              tFileName = Replace(tFileName, Cmb_Text_1.Text, Cmb_Text_2.Text, 1, 1)
            Case 21       ' 文字削除１
              tFileName = Replace(tFileName, Cmb_Text_1.Text, "", 1, 1)
            Case 30       ' 文字置換（複数）
              tFileName = Replace(tFileName, Cmb_Text_1.Text, Cmb_Text_2.Text, 1, -1)
            Case 31       ' 文字削除（複数）
              tFileName = Replace(tFileName, Cmb_Text_1.Text, "", 1, -1)
            ' Mode 40 keeps the first N characters and 50 the last N. With "abcdef" and N 2 they
            ' give "ab" and "ef". N at or above the length keeps the whole name.
            Case 40, 50   ' 文字列トリミング指定数
              tTrimStart = Math.Min(Convert.ToInt32(Cmb_Num.Text), tFileName.Length)
              If tTrimStart = 0 Then
                tFileName = ""
              Else
                If tModeNo = 40 Then
                  tFileName = tFileName.Substring(0, tTrimStart)
                Else
                  tFileName = tFileName.Substring(tFileName.Length - tTrimStart)
                End If
              End If

            Case 41, 51   ' 文字列トリミング残し数
              ' Mode 41 drops the first N characters and 51 drops the last N. With "abcdef" and N
              ' 2, tNameLength is 4, so 41 gives "cdef" and 51 gives "abcd". N at or above the
              ' length leaves an empty name.
              tTrimStart = Convert.ToInt32(Cmb_Num.Text)
              If tTrimStart >= tFileName.Length Then
                tFileName = ""
              Else
                tNameLength = tFileName.Length - tTrimStart
                If tModeNo = 41 Then
                  tFileName = tFileName.Substring(tFileName.Length - tNameLength)
                Else
                  tFileName = tFileName.Substring(0, tNameLength)
                End If
              End If
          End Select
        End If
        '----> 拡張子変更
        Select Case Cmb_Ext.SelectedIndex
          Case 0          ' No change
          Case 1, 2       ' Case change
            ' Indexes 1 and 2 cast to VbStrConv Uppercase and Lowercase. The extension keeps its
            ' leading dot, so ".TXT" becomes ".txt".
            tExtName = StrConv(tExtName, CType(Cmb_Ext.SelectedIndex, VbStrConv))
          Case 3
            ' The two characters "\0" in a box stand for nothing. In the first box, Cmb_Text_2 is
            ' added as an extension only to files that have none. In the second box, the first
            ' match of Cmb_Text_1 is removed, and a lone "." left behind is cleared, so ".txt"
            ' with "txt" becomes "".
            If (Cmb_Text_1.Text = "\0") Then
              If tExtName.Length = 0 Then tExtName = "." & Cmb_Text_2.Text.TrimEnd()
            ElseIf (Cmb_Text_2.Text = "\0") Then        ' set:\0 を削除
              If tExtName.Length <> 0 Then
                tExtName = Replace(tExtName, Cmb_Text_1.Text, "", 1, 1)
                If tExtName.Length = 1 Then tExtName = ""
              End If
            Else
              If tExtName.Length <> 0 Then
                tExtName = Replace(tExtName, Cmb_Text_1.Text, Cmb_Text_2.Text, 1, 1)
              End If
            End If
        End Select
        '----<
        '-----> 処理
        '=== ファイル名の生成
        If IsNothing(tFileName) Then tFileName = ""
        ' Leading spaces are dropped. If both name and extension are empty, the entry is passed
        ' over without a rename.
        tFileName = tFileName.TrimStart()
        If (tFileName.Length <> 0) OrElse (tExtName.Length <> 0) Then
          tPathName = IO.Path.Combine(tDirectoryName, tFileName & tExtName)
          '
          If (tPathName = tList.Item(tIndex)) Then                ' 変化なし
            If (tPathName <> tItem.Text) Then                        ' 変化あり
              tUndoSW.WriteLine("*" & vbTab & tItem.Text & vbTab & tPathName)
              '=== ファイル名以外のフルパス更新対象取り込み
              tItem.SubItems(0).Text = tPathName
            End If

          Else
            '=== ファイル名変更
            Do
              ' NameUpdate is called again while it returns 4. Results 0, 1 or 5, 2 and 3 are
              ' handled below as done, failed, stopped and cancelled.
              tRslt = NameUpdate(tList.Item(tIndex), tPathName, tRemove)
            Loop While (tRslt = 4)

            Select Case tRslt
              Case 0                ' 変更
                '履歴書込み
                tUndoSW.WriteLine(tItem.ImageIndex & vbTab & tItem.Text & vbTab & tPathName)
                If (tItem.ImageIndex <> 0) Then
                  For tCnt = tIndex + 1 To tList.Count - 1
                    ' Only entries directly after this one whose paths start with its old path
                    ' plus the separator are rewritten, and the loop stops at the first entry that
                    ' does not, so entries under a path must follow it in list order. The separator
                    ' keeps "C:\ab" from matching "C:\a".
                    If (tList.Item(tCnt).IndexOf(tList.Item(tIndex) & Path.DirectorySeparatorChar) <> 0) Then Exit For
                    tList.Item(tCnt) = Replace(tList.Item(tCnt),
                                             tList.Item(tIndex), tPathName, 1, 1)
                  Next tCnt
                End If

                ' With check mode on, the entry stays in the list, showing its new full path, name
                ' and extension with the success color.
                If (_List_ChckMode <> 0) Then                 ' ChckMode
                  '=== ファイル名以外のフルパス修正処理
                  tItem.SubItems.Item(0).Text = tPathName           ' Full-Path
                  tItem.SubItems.Item(1).Text = System.IO.Path.GetFileName(tPathName)
                  tItem.SubItems.Item(2).Text = System.IO.Path.GetExtension(tPathName)
                  Lsv_BackColor_Set(tItem, _BackColorSuccess)
                Else
                  ' The entry leaves tList before the item leaves the view, while tIndex is
                  ' still valid. Both must shrink together so tList indexes keep matching item
                  ' indexes.
                  tList.RemoveAt(tIndex)                              ' <-- 完了データは削除
                  tItem.Remove()
                End If

                ' Only renames that succeed are counted; the count decides logging, the message
                ' and whether Undo is enabled.
                tTotalCnt += 1
                '
              Case 1, 5             ' 失敗
                Lsv_BackColor_Set(tItem, _BackColorFailure)
                '
              Case 2                ' 中止
                Lsv_BackColor_Set(tItem, _BackColorBreak)
                ' A stop marks the item and ends the loop; a cancel below ends it without marking.
                Exit For
                '
              Case 3                ' キャンセル
                Exit For
                '
            End Select
          End If
        End If
        tIncrement += tStep
        ProgressBar.Value = CInt(tIncrement)
      Next tItem
      '
      Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
    Finally
      ' Closing in Finally flushes the undo lines already written, even when a rename throws.
      If Not IsNothing(tUndoSW) Then
        tUndoSW.Close()
        tUndoSW = Nothing
      End If
    End Try
    '
    If Not _onSelectItem Then
      ListView.SelectedItems.Clear()
    End If
    '
    Lsv_DisplayMode_Control(False)
    '
    ListView.EndUpdate()
    '
    If (tTotalCnt <> 0) AndAlso (_LogFileWriting) Then
      '
      If File.Exists(_Log_File) Then
        If File.Exists(_TempFile) Then
          File.Delete(_TempFile)
        End If
        File.Move(_Log_File, _TempFile)
      Else
        Dim tSW As StreamWriter = New StreamWriter(_TempFile, False, Encoding.UTF8)
        If Not IsNothing(tSW) Then tSW.Close()
      End If
      '
      Dim tSW1 As StreamWriter = New StreamWriter(_Log_File, False, Encoding.UTF8)
      Dim tSR1 As StreamReader
      Dim tInfo As FileInfo
      Dim tLine As String
      Dim tBuf() As String
      '
      If Not IsNothing(tSW1) Then
        '
        tSR1 = New StreamReader(_UndoFile, Encoding.UTF8)
        If Not IsNothing(tSR1) Then
          ' The item count goes in the header only when more than one file changed.
          If (tTotalCnt > 1) Then
            tMsg = String.Format(_LblItemsFormat, tTotalCnt) & " --"
          Else
            tMsg = "--"
          End If
          '
          tSW1.WriteLine("-- {0} : Change {1}", Date.Now().ToString(_DateTimeFormat), tMsg)

          ' The first line is the mode header. Each later line is written as "[flag] old --> new",
          ' using the three tab-separated fields.
          tLine = tSR1.ReadLine                             ' ヘッダー読み飛ばし
          Do While Not tSR1.EndOfStream
            tLine = tSR1.ReadLine                           ' 内容取得
            tBuf = tLine.Split(ControlChars.Tab)            ' タブ分割
            tSW1.WriteLine("[{0}] {1}{2}--> {3}", tBuf(0), tBuf(1), vbTab, tBuf(2))
          Loop
          tSW1.WriteLine()
          tSR1.Close()
        End If
        '
        tInfo = New FileInfo(_TempFile)
        If tInfo.Length > 0 Then
          tSR1 = New StreamReader(_TempFile, Encoding.UTF8)
          If Not IsNothing(tSR1) Then
            tSW1.Write(tSR1.ReadToEnd)
            tSR1.Close()
          End If
        End If
        tSW1.Close()
      End If
      ' The temp file is removed once its text has been copied back under the new block.
      File.Delete(_TempFile)
    End If
    '
    Me.Update()
    Cursor = Cursors.Default
    '
    If (tTotalCnt <> 0) Then
      ProgressBar.Value = 100
      ' The count message box shows only when the lamp is visible and enabled; a middle-click run
      ' disables the lamp, so it never shows the box.
      If Lbl_CheckLamp.Visible AndAlso Lbl_CheckLamp.Enabled Then
        tMsg = String.Format("{0:#,##0} 個のファイルを変更しました。", tTotalCnt)
        ShowInfoMessage(tMsg, _App_Name)
      Else
        WinMessage.Clear(Me, 200)
      End If
      ' Undo is enabled only after at least one rename succeeded, so _UndoFile then has lines to
      ' reverse.
      Btn_Undo.Enabled = True
    Else
      Beep()
    End If
    '
    ProgressBar.Visible = False
    '
    Btn_Exec_Control()
    Btn_Dummy.Enabled = False
    '
    Btn_Erase.Enabled = (ListView.Items.Count <> 0)

    ListView.HideSelection = _UseHideSelection
    ListView.Select()
    ' The flag is set when entries remain; the undo pass uses it to decide whether to search the
    ' list for each path.
    _Lsv_DupCheckFlg = (ListView.Items.Count <> 0)
  End Sub

  Private Sub Btn_Undo_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Undo.Click
    '
    'アンドウー
    '
    Dim tFi As FileInfo
    '
    Btn_Dummy.Enabled = True
    ' Focus moves to the dummy button, and Exec and Undo are disabled while undo runs;
    ' Btn_Exec_Control sets Exec again at the end.
    Btn_Dummy.Select()
    Btn_Exec.Enabled = False
    Btn_Undo.Enabled = False
    '
    tFi = New FileInfo(_UndoFile)
    ' A missing or empty undo file shows a warning instead of running the undo.
    If Not (tFi.Exists) OrElse (tFi.Length = 0) Then
      ShowWarningMessage("アンドゥファイルがありません。", "", _Msg_Cap)
    Else
      Btn_Undo_Execute()
    End If
    '
    Btn_Exec_Control()
    Btn_Dummy.Enabled = False
    '
    Btn_Erase.Enabled = (ListView.Items.Count <> 0)

    ListView.Select()
    _Lsv_DupCheckFlg = (ListView.Items.Count <> 0)
  End Sub

  Private Sub Btn_Undo_Execute()
    '
    '変更前のファイル名に戻す
    '
    Dim tCount As Integer = ListView.Items.Count

    Dim tList As List(Of String)

    Dim tBuf As String
    Dim tModeNo As Integer
    Dim tRslt As Integer
    Dim tCnt As Integer
    Dim tParentNo As Integer
    Dim tTotalCnt As Integer
    '
    Dim tIndex As Integer
    '
    Dim tParent As Integer

    Dim tItem As ListViewItem

    '
    Me.Cursor = Cursors.WaitCursor
    '
    'Undoリストのロード
    '
    tIndex = 0
    tParent = 0
    tTotalCnt = 0
    Dim tBufArray() As String
    ' The first pass gathers the new path from every record, "*" lines included, so tIndex counts
    ' the records the same way in both passes.
    tList = New List(Of String)

    Using tSR As StreamReader = New StreamReader(_UndoFile, Encoding.UTF8)
      tBuf = tSR.ReadLine                         ' ヘッダー
      tModeNo = Convert.ToInt32(tBuf)             ' モード
      Do While Not tSR.EndOfStream
        tBuf = tSR.ReadLine
        tBufArray = tBuf.Split(ControlChars.Tab)
        tList.Add(tBufArray(2))
      Loop
    End Using
    '
    ProgressBar.Value = 0
    ProgressBar.Visible = True
    '
    Dim tProgressStep As Single
    Dim tIncrement As Single

    tIncrement = 0.0 ' progress process
    ' One progress step per record, for example 50 each for two records.
    tProgressStep = CType(100 / tList.Count, Single)
    '
    ListView.BeginUpdate()
    ListView.HideSelection = True
    ListView.MarkerClear(False)
    Lsv_BackColor_Clear()
    '
    Using tSR As StreamReader = New StreamReader(_UndoFile, Encoding.UTF8)
      ' _WorkFile collects the lines of successful undos and is read back to build the log block.
      Using tSW As StreamWriter = New StreamWriter(_WorkFile, False, Encoding.UTF8)
        tBuf = tSR.ReadLine                             ' ヘッダー
        Do While Not tSR.EndOfStream
          tBuf = tSR.ReadLine                           ' 内容取得
          tBufArray = tBuf.Split(ControlChars.Tab)      ' タブ分割
          If _Lsv_DupCheckFlg Then
            Try
              ' Looks for an item whose text is the whole new path. The caught exception, like a
              ' cleared flag, leaves the item Nothing, and nothing is renamed on screen.
              tItem = ListView.FindItemWithText(tBufArray(2), False, 0, False)
            Catch ex As ArgumentOutOfRangeException
              tItem = Nothing
            End Try
          Else
            tItem = Nothing
          End If
          '
          If (tBufArray(0) = "*") Then                 '   親
            ' A "*" line only had its path rewritten by a parent. It is restored on screen unless
            ' an earlier parent undo failed (tParent 1), in which case it is marked as failed.
            If Not IsNothing(tItem) Then
              If (tParent <> 0) Then
                Lsv_BackColor_Set(tItem, _BackColorFailure)
              Else
                Lsv_Set(0, tItem, tBufArray)
              End If
            End If
          Else
            '===== ファイル名を変更前の名前に
            Do
              ' Renames from the list entry, which an earlier parent undo may have rewritten, back
              ' to the old path in field 1.
              tRslt = NameUpdate(tList.Item(tIndex), tBufArray(1), True)
            Loop While (tRslt = 4)
            '
            Select Case tRslt
              Case 3                                ' キャンセル
                ' A cancel ends the whole pass, skipping the remaining records.
                Exit Do
            End Select
            '
            If (_List_ChckMode <> 0) Then
              ' Uses the check mode in effect now, not the one used when the rename ran: with it
              ' on, the item is kept and updated, and colored by the result.
              Lsv_Set(tRslt, tItem, tBufArray)
              Select Case tRslt
                Case 0
                  tTotalCnt += 1
                  Lsv_BackColor_Set(tItem, _BackColorUndo)
                  If _LogFileWriting Then tSW.WriteLine(tBuf)
                Case 1, 5
                  Lsv_BackColor_Set(tItem, _BackColorFailure)
                Case 2
                  Lsv_BackColor_Set(tItem, _BackColorBreak)
                  Exit Do
                Case 3, 4

                Case Else

              End Select
            ElseIf tRslt = 0 Then
              ' With check mode off, a successful undo removes the entry from the list when it was
              ' found.
              tTotalCnt += 1
              If Not IsNothing(tItem) Then
                tItem.Remove()
              End If
              If _LogFileWriting Then tSW.WriteLine(tBuf)
            Else
              Lsv_Set(tRslt, tItem, tBufArray)
              If (tRslt = 2) Then
                Lsv_BackColor_Set(tItem, _BackColorBreak)
                Exit Do
              End If
              Lsv_BackColor_Set(tItem, _BackColorFailure)
            End If
            '=== 親の状態
            tParentNo = Convert.ToInt32(tBufArray(0))
            If (tRslt = 0) Then
              If (tParentNo <> 0) Then
                For tCnt = tIndex + 1 To tList.Count - 1
                  If (tList.Item(tCnt).IndexOf(tList.Item(tIndex) & Path.DirectorySeparatorChar) <> 0) Then Exit For
                  tList.Item(tCnt) = Replace(tList.Item(tCnt), tList.Item(tIndex), tBufArray(1), 1, 1)
                Next tCnt
                tParent = 0
              End If

            ElseIf (tParentNo <> 0) Then
              tParent = 1
            End If
          End If
          '
          tIndex += 1
          tIncrement += tProgressStep
          ProgressBar.Value = CInt(tIncrement)
        Loop
        Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
      End Using
    End Using
    '
    ' remove complete note
    '
    If (ListView.Items.Count <> tCount) Then
      ' When entries were removed and a marker is set, the marker is cleared.
      If ListView.MarkerIndex <> -1 Then
        ListView.MarkerClear(True)
      End If

    End If
    '
    ListView.SelectedItems.Clear()
    '
    Lsv_DisplayMode_Control(False)
    '
    ListView.EndUpdate()
    '
    If (tTotalCnt <> 0) AndAlso (_LogFileWriting) Then
      '
      If File.Exists(_Log_File) Then
        If File.Exists(_TempFile) Then
          File.Delete(_TempFile)
        End If
        File.Move(_Log_File, _TempFile)
      Else
        Dim tSW As StreamWriter = New StreamWriter(_TempFile, False, Encoding.UTF8)
        If Not IsNothing(tSW) Then tSW.Close()
      End If
      '
      Using tSW As StreamWriter = New StreamWriter(_Log_File, False, Encoding.UTF8)
        Using tSR As StreamReader = New StreamReader(_WorkFile, Encoding.UTF8)
          If (tTotalCnt > 1) Then
            tBuf = String.Format(_LblItemsFormat, tTotalCnt) & " --"
          Else
            tBuf = "--"
          End If
          ' Same log layout as a rename. The work file has no header, and its fields are written
          ' as "[flag] new --> old".
          tSW.WriteLine("-- {0} : Undo {1}", Date.Now().ToString(_DateTimeFormat), tBuf)
          '
          Do While Not tSR.EndOfStream
            tBuf = tSR.ReadLine                             ' 内容取得
            tBufArray = tBuf.Split(ControlChars.Tab)        ' タブ分割
            tSW.WriteLine("[{0}] {1}{2}--> {3}", tBufArray(0), tBufArray(2), vbTab, tBufArray(1))
          Loop
          tSW.WriteLine()
        End Using
        '
        Using tSR As StreamReader = New StreamReader(_TempFile, Encoding.UTF8)
          tSW.Write(tSR.ReadToEnd)
        End Using
      End Using
      File.Delete(_TempFile)
    End If
    '
    File.Delete(_WorkFile)
    '
    Me.Update()
    Cursor = Cursors.Default
    '
    If tTotalCnt <> 0 Then
      ProgressBar.Value = 100
      tBuf = String.Format("{0:#,##0} 個のファイルを復元しました。", tTotalCnt)
      ShowInfoMessage(tBuf, _App_Name)
    Else
      ' A warning replaces the count message when no file was restored.
      ShowWarningMessage("ファイルの復元に失敗しました。", "", _App_Name)
    End If
    '
    ProgressBar.Visible = False
    '
    ListView.HideSelection = _UseHideSelection
    ListView.Select()
  End Sub

End Class
