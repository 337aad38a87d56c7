' Renames files and folders listed in the main form, and shows the message boxes and the settings,
' rename and attribute dialogs around that work. NameUpdate moves one path and reports the outcome
' as an integer code. When _List_ChckMode is set, it ends the list's batch update before asking
' the user through MessageBoxEx and resumes it afterwards, so it expects the list to already be
' inside BeginUpdate. Each message helper disposes its box, repaints the form and calls
' WinMessage.Clear before returning. FileNameChange and FileAttributesChange act on the list
' selection, deselecting items while they work and reselecting them at the end.
Option Explicit On
Option Infer Off
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Constant Fields"

#End Region

#Region "Global Region"

#End Region

#Region "Controls"

#End Region

#Region "Private Procedure"

    '名前の変更
    Private Function NameUpdate(ByVal sourcePath As String, ByRef destPath As String, _
                                ByVal state As Boolean) As Integer

        ' Return codes: 0 when the move succeeds, 1 to skip, 3 for an unexpected error. Dialog
        ' cases return the user's answer, either raw or shifted down by 5.
        Dim attr As FileAttributes
        Dim tempPath As String
        Dim Result As Integer
        Dim ioMsg As String

        Try

            ' Reading the attributes first decides between a folder move and a file move. A
            ' missing source throws here and goes to the FileNotFoundException handler.
            attr = File.GetAttributes(sourcePath)

            ' The And gives a nonzero FileAttributes value for a folder, which the If treats as
            ' True.
            If (attr And FileAttributes.Directory) Then
                ' Paths that differ only in letter case compare equal here, which marks a
                ' case-only rename of a folder.
                If sourcePath.ToLower = destPath.ToLower Then
                    'フォルダの大文字、小文字変更の場合は
                    '若干不安があるので一旦他の名前に変更してから.
                    tempPath = Path.Combine(Path.GetDirectoryName(destPath), _TempFolderName)
                    ' The folder goes through a temporary name in the target's parent and then on
                    ' to the final name, so a case-only change takes two separate moves.
                    Directory.Move(sourcePath, tempPath)
                    Directory.Move(tempPath, destPath)
                Else
                    Directory.Move(sourcePath, destPath)
                End If
            Else
                File.Move(sourcePath, destPath)
            End If

        Catch fnfEx As FileNotFoundException  'ファイル無し
            ' Outside check mode, no dialog is shown and a missing file just counts as a skip.
            If _List_ChckMode Then
                ListView.EndUpdate()
                Result = ShowFnfMessage(sourcePath, state)
                ListView.BeginUpdate()
                ' ShowFnfMessage answers Yes (6) or No (7). Subtracting 5 gives 1 to go on, the
                ' same as the plain skip code, or 2 to stop.
                Return Result - 5
            End If
            Return 1  'スキップ

        Catch ioEx As IOException
            ' The HRESULT inside the IOException picks the dialog. The button texts set below only
            ' apply to the box created here.
            If _List_ChckMode Then
                ListView.EndUpdate()
                Dim svMsgBox As New MessageBoxEx
                Select Case Marshal.GetHRForException(ioEx)

                    Case &H80070020   'プロセスによるファイルへのアクセスエラー
                        ' Result is briefly reused to hold the path's byte count under code page
                        ' 932. A path of at most 40 bytes gets a line break between the two
                        ' message parts.
                        Result = System.Text.Encoding.GetEncoding(932).GetByteCount(sourcePath)
                        If Result <= 40 Then 'しきい値は適当(半角で80文字超えで改行)
                            ioMsg = _Msg_Io1 & vbCr & _
                                    _Msg_Io2 & sourcePath
                        Else
                            ioMsg = _Msg_Io1 & _Msg_Io2 & sourcePath
                        End If
                        svMsgBox.SetButtonText(2, "スキップ")    'No.2 : No → Ignore
                        svMsgBox.SetButtonText(3, "中止")
                        ' The answer is returned unshifted, so Retry, Ignore and Cancel reach the
                        ' caller as their own DialogResult values.
                        Result = svMsgBox.Dialog(
                            Me,
                            ioMsg,
                            _Msg_Cap,
                            MessageBoxEx.Buttons.RetryIgnoreCancel,
                            MessageBoxIcon.Exclamation,
                            MessageBoxDefaultButton.Button3,
                            MessageBoxEx.Align.Left,
                            _MessageBoxSound)

                    Case &H80070003           'ディレクトリが見つからない
                        ' Subtracting 5 turns Yes and No into 1 and 2, as in the missing-file
                        ' case.
                        Result = svMsgBox.Dialog(
                            Me,
                            _Msg_Pnf & sourcePath & vbCr & destPath & _Msg_Nxt,
                            _Msg_Cap,
                            MessageBoxEx.Buttons.CenterYesNo,
                            MessageBoxIcon.Exclamation,
                            MessageBoxDefaultButton.Button2,
                            MessageBoxEx.Align.Left,
                            _MessageBoxSound) - 5

                    Case &H800700B7           'すでな存在する
                        svMsgBox.SetButtonText(1, "名前修正")
                        svMsgBox.SetButtonText(2, "スキップ")
                        svMsgBox.SetButtonText(3, "中止")
                        Result = svMsgBox.Dialog(
                            Me,
                            _Msg_Dup & sourcePath & _Msg_to_ & destPath,
                            _Msg_Cap,
                            MessageBoxEx.Buttons.RetryIgnoreCancel,
                            MessageBoxIcon.Exclamation,
                            MessageBoxDefaultButton.Button3,
                            MessageBoxEx.Align.Left,
                            _MessageBoxSound)

                        ' The first button was relabelled for renaming with a number, so Retry (4)
                        ' here means "find a free numbered name".
                        If Result = 4 Then   '名前修正

                            'ファイル名変更
                            Dim dc As Integer
                            Dim dirName As String = Path.GetDirectoryName(destPath)
                            Dim fileName As String = Path.GetFileNameWithoutExtension(destPath)
                            Dim ext As String = Path.GetExtension(destPath)
                            Dim extFormat As String

                            ' The suffix format depends on whether the destination has an
                            ' extension. The number always goes between the base name and the
                            ' extension.
                            If String.IsNullOrEmpty(ext) Then
                                extFormat = _FileExt0Format
                            Else
                                extFormat = _FileExt1Format
                            End If
                            Try
                                If (attr And FileAttributes.Directory) Then

                                    ' Numbers 2 to 999 are tried in order, and the first one with
                                    ' no existing folder of that name is used.
                                    For dc = 2 To 999
                                        ' destPath is ByRef, so the caller receives the numbered name
                                        ' actually used. extFormat builds the suffix between the base
                                        ' name and the extension.
                                        destPath = Path.Combine(dirName, fileName & String.Format(extFormat, dc) & ext)
                                        If Directory.Exists(destPath) = False Then
                                            Directory.Move(sourcePath, destPath)
                                            Exit For
                                        End If
                                    Next

                                Else

                                    ' Same numbering search for files, checked with File.Exists.
                                    For dc = 2 To 999
                                        destPath = Path.Combine(dirName, fileName & String.Format(extFormat, dc) & ext)
                                        If File.Exists(destPath) = False Then
                                            File.Move(sourcePath, destPath)
                                            Exit For
                                        End If
                                    Next

                                End If

                                ' If no free name was found, the loop leaves dc at 1000, so True
                                ' becomes 1 and Result becomes 5. After a successful Exit For, dc
                                ' is at most 999 and Result is 0.
                                Result = Convert.ToInt32(dc > 999) * 5   'boolを0 or 1に変換 (中止 or 失敗)
                            Catch
                                ' A failed numbered move (a lock, or a folder of that name for a file)
                                ' counts as a failure, like no free name.
                                Result = 5
                            End Try

                        End If

                    Case Else

                        ' Any other IO error is shown, logged to _Err_File and returned as 2.
                        svMsgBox.Show(Me, _
                                      ioEx.Message, _
                                      _App_Name, _
                                      MessageBoxEx.Buttons.CenterOK, _
                                      MessageBoxIcon.Error, _
                                      MessageBoxDefaultButton.Button1, _
                                      MessageBoxEx.Align.Left, _
                                      _MessageBoxSound)

                        Result = 2

                        ' The error file is opened for appending in UTF-8, so earlier entries are
                        ' kept.
                        Using sw As New StreamWriter(_Err_File, True, Encoding.UTF8)
                            sw.WriteLine(Now() & vbTab & "NameUpdate" & vbTab & ioEx.Message)
                        End Using

                End Select

                ' The shared cleanup for every IOException case runs here, before the list batch
                ' update resumes.
                svMsgBox.Dispose()
                Me.Update()
                WinMessage.Clear(Me, 100)
                ListView.BeginUpdate()

                Return Result

            End If
            ' Outside check mode, an IO failure is silently reported as a skip.
            Return 1

        Catch uae As UnauthorizedAccessException
            If _List_ChckMode Then
                ListView.EndUpdate()
                Dim svMsgBox As New MessageBoxEx
                ' The default is Yes (Button1). Subtracting 5 below maps Yes and No to 1 and 2.
                Result = svMsgBox.Dialog(Me, _
                                            _Msg_Uae & sourcePath & _Msg_Nxt, _
                                            _Msg_Cap, _
                                            MessageBoxEx.Buttons.CenterYesNo, _
                                            MessageBoxIcon.Exclamation, _
                                            MessageBoxDefaultButton.Button1, _
                                            MessageBoxEx.Align.Left, _
                                            _MessageBoxSound)
                svMsgBox.Dispose()
                Me.Update()
                WinMessage.Clear(Me, 100)
                ListView.BeginUpdate()

                Return Result - 5
            End If
            Return 1

        Catch ex As Exception
            ' Unlike the handlers above, this one shows its message and logs even outside check
            ' mode, and it always ends the list update first.
            ListView.EndUpdate()
            Dim svMsgBox As New MessageBoxEx
            svMsgBox.Show(Me, _
                          ex.Message, _
                          _App_Name, _
                          MessageBoxEx.Buttons.CenterOK, _
                          MessageBoxIcon.Error, _
                          MessageBoxDefaultButton.Button1, _
                          MessageBoxEx.Align.CenterRed, _
                          _MessageBoxSound)
            svMsgBox.Dispose()
            Me.Update()
            WinMessage.Clear(Me, 100)
            ListView.BeginUpdate()

            Using sw As New StreamWriter(_Err_File, True, Encoding.UTF8)
                sw.WriteLine(Now() & vbTab & "NameUpdate" & vbTab & ex.Message)
            End Using

            ' Code 3 marks an unexpected failure that was already logged.
            Return 3
        End Try

        ' This is reached only when no exception was thrown, meaning the move succeeded.
        Return 0

    End Function

    'ファイル、またはフォルダが見つかりません。
    Private Function ShowFnfMessage(ByVal filePath As String, ByVal state As Boolean) As Integer
        Dim Result As Integer
        Dim svMsgBox As New MessageBoxEx
        ' When state is True, the user chooses Yes to continue or No to stop, with No as the
        ' default.
        If state Then
            Result = svMsgBox.Dialog(Me, _
                                     _Msg_Fnf & filePath & _Msg_Nxt, _
                                     _Msg_Cap, _
                                     MessageBoxEx.Buttons.CenterYesNo, _
                                     MessageBoxIcon.Exclamation, _
                                     MessageBoxDefaultButton.Button2, _
                                     MessageBoxEx.Align.Left, _
                                     _MessageBoxSound)
        Else
            ' When state is False, only an OK box is shown. The method returns 7, the
            ' DialogResult.No value, so callers treat the outcome as "stop".
            Result = 7
            svMsgBox.Show(Me, _
                          _Msg_Fnf & filePath, _
                          _Msg_Cap, _
                          MessageBoxEx.Buttons.CenterOK, _
                          MessageBoxIcon.Exclamation, _
                          MessageBoxDefaultButton.Button1, _
                          MessageBoxEx.Align.Left, _
                          _MessageBoxSound)
        End If
        svMsgBox.Dispose()
        ' Repainting and clearing after the dialog keeps the form from showing leftovers of the
        ' closed box.
        Me.Update()
        WinMessage.Clear(Me, 100)
        Return Result
    End Function

    Private Sub ShowInfoMessage(ByVal msg As String, ByVal cap As String)
        Dim svMsgBox As New MessageBoxEx
        svMsgBox.Show(Me, _
                      msg, _
                      cap, _
                      MessageBoxEx.Buttons.CenterOK, _
                      MessageBoxIcon.Information, _
                      MessageBoxDefaultButton.Button1, _
                      MessageBoxEx.Align.Left, _
                      _MessageBoxSound)
        svMsgBox.Dispose()
        Me.Update()
        WinMessage.Clear(Me, 100)
    End Sub

    Private Sub ShowWarningMessage(ByVal msg1 As String, ByVal msg2 As String, ByVal cap As String)
        Dim svMsgBox As New MessageBoxEx
        ' When there is a second part, a blank line separates it from the first.
        If String.IsNullOrEmpty(msg2) = False Then
            msg1 &= vbCrLf & vbCrLf
        End If
        svMsgBox.Show(Me, _
                      msg1 & msg2, _
                      cap, _
                      MessageBoxEx.Buttons.CenterOK, _
                      MessageBoxIcon.Exclamation, _
                      MessageBoxDefaultButton.Button1, _
                      MessageBoxEx.Align.Left, _
                      _MessageBoxSound)
        svMsgBox.Dispose()
        Me.Update()
        WinMessage.Clear(Me, 100)
    End Sub

    'Alt=True : Alt+Asterisk
    Private Sub ShowSettings(ByVal Alt As Boolean)

        ' The dialog is loaded from the current menu and field state. Nothing changes back in the
        ' main form unless it closes with OK.
        Dim Form As New Form_F1

        Form.Chk_DialogBox.Checked = StripMenu_DialogBox.Checked
        Form.Chk_ToolTip.CheckState = StripMenu_ToolTip.CheckState
        Form.Chk_MsgSound.Checked = StripMenu_MsgSound.Checked
        Form.Chk_LogWrite.Checked = StripMenu_LogWrite.Checked
        Form.Chk_IniSave.Checked = StripMenu_IniSave.Checked
        Form.Chk_GridLines.Checked = StripMenu_GridLines.Checked
        Form.Chk_CtrlUpDown.Checked = StripMenu_CtrlUpDown.Checked

        Form.Trk_Emphasis.Value = _UseEmphasisColor

        ' Items are copied before SelectedIndex is set, so the copied index refers to an entry
        ' that already exists.
        Form.Cmb_Culture.Items.AddRange(StripMenu_Cmb_Culture.Items.Cast(Of Object).ToArray)
        Form.Cmb_DateTimeFormat.Items.AddRange(StripMenu_Cmb_DateTimeFormat.Items.Cast(Of Object).ToArray)
        Form.Cmb_Culture.SelectedIndex = StripMenu_Cmb_Culture.SelectedIndex
        Form.Cmb_DateTimeFormat.SelectedIndex = StripMenu_Cmb_DateTimeFormat.SelectedIndex

        Form.Log_CheckSize = _LogFileMaxSize
        Form.Log_LeaveCount = _LogFileLeaveCount

        ' Dialog slots 0 to 2 map to _AttrColorName slots 1, 2 and 4. The OK branch reverses the
        ' same mapping.
        Form.ColorName(0) = _AttrColorName(1)
        Form.ColorName(1) = _AttrColorName(2)
        Form.ColorName(2) = _AttrColorName(4)
        Form.ColorName(3) = Lbl_Items.ForeColor.Name
        Form.ColorName(4) = _ColorSuccess.Name
        Form.ColorName(5) = _ColorFailure.Name
        Form.ColorName(6) = _ColorBreak.Name
        Form.ColorName(7) = _ColorUndo.Name
        Form.ColorName(8) = _ColorMain.Name
        Form.ColorName(9) = _ColorSub.Name

        Form.Lsv_FontName = _Lsv_FontName
        Form.Lsv_FontSize_Id = _Lsv_FontSize_Id
        Form.Lsv_FontSize = _Lsv_FontSize

        Form.ToolTip.Active = Me.ToolTip.Active

        ' DialogResult is read right after this call, so Show returns only once the dialog has
        ' closed.
        Form.Show(Me, Alt)

        If Form.DialogResult = DialogResult.OK Then

            StripMenu_DialogBox.Checked = Form.Chk_DialogBox.Checked
            StripMenu_ToolTip.CheckState = Form.Chk_ToolTip.CheckState
            StripMenu_MsgSound.Checked = Form.Chk_MsgSound.Checked
            StripMenu_LogWrite.Checked = Form.Chk_LogWrite.Checked
            StripMenu_IniSave.Checked = Form.Chk_IniSave.Checked
            StripMenu_GridLines.Checked = Form.Chk_GridLines.Checked
            StripMenu_CtrlUpDown.Checked = Form.Chk_CtrlUpDown.Checked
            _UseEmphasisColor = Form.Trk_Emphasis.Value        '追加 / 2013/5/13
            ' This runs after the menu checks and the emphasis value have been updated from the
            ' dialog.
            StripMenu_E_Control()

            StripMenu_Cmb_Culture.SelectedIndex = Form.Cmb_Culture.SelectedIndex
            StripMenu_Cmb_DateTimeFormat.SelectedIndex = Form.Cmb_DateTimeFormat.SelectedIndex

            _LogFileMaxSize = Form.Log_CheckSize
            _LogFileLeaveCount = Form.Log_LeaveCount

            _AttrColorName(1) = Form.ColorName(0)
            _AttrColorName(2) = Form.ColorName(1)
            _AttrColorName(4) = Form.ColorName(2)

            ' Colors come back as names. A name that Color.FromName does not recognise gives an
            ' unknown color rather than an error.
            _ColorSuccess = System.Drawing.Color.FromName(Form.ColorName(4))
            _ColorFailure = System.Drawing.Color.FromName(Form.ColorName(5))
            _ColorBreak = System.Drawing.Color.FromName(Form.ColorName(6))
            _ColorUndo = System.Drawing.Color.FromName(Form.ColorName(7))
            _ColorMain = System.Drawing.Color.FromName(Form.ColorName(8))
            _ColorSub = System.Drawing.Color.FromName(Form.ColorName(9))

            ' The emphasis back color is recomputed only after every color field above has been
            ' assigned.
            SetEmphasisBackColor()

            Lbl_Items.ForeColor = System.Drawing.Color.FromName(Form.ColorName(3))

            _Lsv_FontName = Form.Lsv_FontName      'Fontオブジェクトの生成時間が気持ち長い
            _Lsv_FontSize_Id = Form.Lsv_FontSize_Id

            HoverColorSet()

            ' The list is refreshed last, so it picks up the new font name, size id and colors.
            Lsv_SetInfo()
            Lsv_DisplayMode_Control(True)

        End If

        ' The dialog is disposed whether or not OK was chosen.
        Form.Dispose()
        Me.Update()
        WinMessage.Clear(Me, 200)

    End Sub

    'ファイル名の変更
    Private Sub FileNameChange()
        Dim lsv As ListViewEx = ListView
        Dim Form As Form_F2
        Dim swF As Boolean
        Dim Selected As Boolean
        Dim Title As String
        Dim fileName As String
        Dim src As String
        Dim dest As String
        Dim index As Integer
        Dim Result As Integer
        Dim selectedItem As String
        Dim infoF As FileInfo

        ' Renaming needs exactly one selected item. Any other count only beeps.
        If lsv.SelectedItems.Count <> 1 Then
            Beep()
            Exit Sub
        End If

        selectedItem = lsv.SelectedItems(0).Text
        ' The item text is the full path. FileInfo reports Attributes as -1 when nothing exists at
        ' that path.
        infoF = New FileInfo(selectedItem)
        index = lsv.SelectedIndices(0)
        ' The item is deselected during the rename and reselected on every exit path of this
        ' method.
        lsv.Items(index).Selected = False

        If infoF.Attributes = -1 Then
            ShowFnfMessage(selectedItem, False)
            lsv.Items(index).Selected = True
            Exit Sub
        End If

        ' This records whether the item is a folder, which chooses Directory.Move or File.Move
        ' below.
        swF = CBool(infoF.Attributes And FileAttributes.Directory)
        If swF Then
            Title = "フォルダ名の変更"
            ' A prefix search for the folder and the separator finds list items inside this
            ' folder. Renaming the folder would leave those paths stale.
            If IsNothing(lsv.FindItemWithText(selectedItem & Path.DirectorySeparatorChar, False, 0, True)) = False Then
                ShowWarningMessage("リスト内に同じフォルダのアイテムがある為、" & vbCrLf & _
                                   Title & "はできません。", _
                                   selectedItem, _
                                   _Msg_Cap)
                lsv.Items(index).Selected = True
                Exit Sub
            End If
        Else
            Title = "ファイル名の変更"
        End If

        Form = New Form_F2
        ' src keeps the full path, while fileName holds only its last part, extension included, to
        ' prefill the dialog.
        src = lsv.Items(index).Text
        dest = ""
        fileName = Path.GetFileName(src)

        Form.Text = Title
        Form.ToolTip.Active = Me.ToolTip.Active

        ' fileName goes in as the current name and is read back after OK as the new name. Selected
        ' tells whether that name already includes an extension.
        Form.Show(Me, fileName, Selected, _ClipboardMonitor)
        Me.Update()

        If Form.DialogResult = DialogResult.OK Then

            ' When the user's name already includes the extension, it is used as is. Otherwise the
            ' source's extension is kept, so "C:\a\b.txt" renamed to "c" becomes "C:\a\c.txt".
            If Selected Then    'ファイル名部分が指定されている場合
                dest = Path.Combine(Path.GetDirectoryName(src), fileName)
            Else                'ファイル名が指定されていない場合
                dest = Path.Combine(Path.GetDirectoryName(src), fileName & Path.GetExtension(src))
            End If

            ' The move is retried until it succeeds (Result 0, Exit Do) or the user picks the
            ' button relabelled 中止, whose value 2 ends the loop. Retry returns 4 and goes round
            ' again.
            Do

                Try
                    If swF = True Then    'フォルダ
                        Directory.Move(src, dest)
                    Else
                        File.Move(src, dest)
                    End If
                    lsv.BeginUpdate()
                    ' The list columns hold the full path, the name and the extension, and all
                    ' three are rewritten from the new path.
                    lsv.Items(index).SubItems(0).Text = dest
                    lsv.Items(index).SubItems(1).Text = Path.GetFileName(dest)
                    lsv.Items(index).SubItems(2).Text = Path.GetExtension(dest)
                    lsv.EndUpdate()
                    Result = 0
                    Exit Do

                Catch ex As Exception

                    Dim svMsgBox As New MessageBoxEx
                    svMsgBox.SetButtonText(2, "中止")
                    ' The failure dialog shows the trimmed exception text and the old and new
                    ' names. Only its Cancel button, relabelled 中止, stops the retries.
                    Result = svMsgBox.Dialog(Me, _
                                             Title & "に失敗しました。" & vbCr & vbCr & _
                                             String.Format("  ( {0} ) ", ex.Message.Trim) & _
                                             vbCr & vbCr & _
                                             Path.GetFileName(src) & _Msg_to_ & Path.GetFileName(dest), _
                                             _App_Name, _
                                             MessageBoxEx.Buttons.RetryCancel, _
                                             MessageBoxIcon.Exclamation, _
                                             MessageBoxDefaultButton.Button2, _
                                             MessageBoxEx.Align.Left, _
                                             _MessageBoxSound)
                    svMsgBox.Dispose()
                    Me.Update()
                    WinMessage.Clear(Me, 100)
                End Try
            Loop While Result <> 2 '中止以外の場合

            If Result = 0 Then    '成功

                ' The newest log entry goes at the top. The old log is moved to _TempFile, the new
                ' entry is written to a fresh log, the old contents are appended after it, and the
                ' temp file is deleted.
                If _LogFileWriting Then
                    If File.Exists(_Log_File) Then
                        If File.Exists(_TempFile) Then
                            File.Delete(_TempFile)
                        End If
                        File.Move(_Log_File, _TempFile)
                    Else
                        ' If there is no log yet, an empty temp file is created, so the Length
                        ' check and File.Delete below both find a file.
                        Using sw As New StreamWriter(_TempFile, False, Encoding.UTF8)
                        End Using
                    End If
                    Using sw As New StreamWriter(_Log_File, False, Encoding.UTF8)
                        sw.WriteLine("-- {0} : Rename --", DateTime.Now.ToString(_DateTimeFormat))
                        sw.WriteLine(src)
                        sw.WriteLine("  to")
                        sw.WriteLine(dest)
                        sw.WriteLine()
                        ' Old log contents are copied back only when the temp file is not empty.
                        If (New FileInfo(_TempFile)).Length > 0 Then
                            Using sr As New StreamReader(_TempFile, System.Text.Encoding.UTF8)
                                sw.Write(sr.ReadToEnd)
                            End Using
                        End If
                    End Using
                    File.Delete(_TempFile)
                End If

            End If

            If Result = 0 Then
                ' Undo is disabled only after a successful rename. A cancelled attempt leaves it
                ' as it was.
                Btn_Undo.Enabled = False
            End If
        End If

        Form.Dispose()
        lsv.Items(index).Selected = True

    End Sub

    Private Sub FileAttributesChange()
        Dim lsv As ListViewEx = ListView

        ' Several items may be selected here, but none at all only beeps.
        If lsv.SelectedItems.Count = 0 Then
            Beep()
            Exit Sub
        End If

        Dim attr0 As Integer
        Dim itemName As String
        Dim Form As Form_F3
        Dim attrColor As System.Drawing.Color
        Dim totalI As New List(Of Integer)
        Dim totalF As New List(Of String)
        Dim lvi As ListViewItem
        Dim swI As Integer
        Dim svF As Boolean
        Dim Result As Integer
        Dim attr As FileAttributes
        Dim selectedFile As String
        Dim sMsg As String

        ' With more than one item, a missing path offers Yes and No. With one item, ShowFnfMessage
        ' returns No, so the method exits.
        svF = lsv.SelectedItems.Count <> 1

        For Each lvi In lsv.SelectedItems
            ' A missing path is marked with the failure color. Answering Yes skips that item and
            ' moves on to the next.
            If PathExists(lvi.Text) = False Then
                Lsv_BackColor_Set(lvi, _BackColorFailure)
                Result = ShowFnfMessage(lvi.Text, svF)
                If Result = DialogResult.Yes Then
                    Continue For
                Else
                    Exit Sub
                End If
            End If
            ' totalI and totalF are parallel lists holding the index and the path of each item
            ' that still exists.
            totalI.Add(lvi.Index)
            totalF.Add(lvi.Text)
            lsv.Items(lvi.Index).Selected = False
        Next

        If totalF.Count = 0 Then
            Exit Sub
        ElseIf totalF.Count = 1 Then
            ' The mask keeps only the ReadOnly, Hidden, System and Directory flags of the single
            ' item's attributes.
            attr0 = CInt(File.GetAttributes(totalF(0)))
            attr0 = attr0 And &H17
            itemName = Path.GetFileName(totalF(0)).TrimStart
        Else
            ' With several items there is no common set of attributes, so -1 is passed and the
            ' text shows how many items are selected.
            attr0 = -1
            itemName = String.Format("{0:###,##0} 個の項目が選択されています。", totalF.Count)
        End If

        Form = New Form_F3
        Form.Show(Me, itemName, attr0)
        Me.Update()

        If Form.DialogResult = DialogResult.OK Then

            ' One color, worked out from attr0, is applied to every item that is updated.
            attrColor = GetAttributeColor(attr0)

            For Each selectedFile In totalF
                Try
                    ' The low three bits (ReadOnly, Hidden, System) are cleared and attr0 is ORed
                    ' in, so every other attribute is kept. For example, 0x21 (Archive, ReadOnly)
                    ' with attr0 0x02 becomes 0x22.
                    attr = CType((File.GetAttributes(selectedFile) And &HFFFFFFF8) Or attr0, FileAttributes)
                    File.SetAttributes(selectedFile, attr)
                    lsv.Items(totalI(swI)).SubItems(1).ForeColor = attrColor
                    ' swI moves forward on success and on failure alike, so it stays matched to
                    ' the position in totalF.
                    swI += 1
                Catch ex As Exception
                    swI += 1
                    sMsg = String.Format("  ( {0} ) ", ex.Message.Trim) & vbCr & vbCr & selectedFile
                    ShowWarningMessage("属性の変更に失敗しました。", sMsg, _App_Name)
                End Try
            Next

        End If

        Form.Dispose()
        lsv.BeginUpdate()
        ' swI is reused as the loop variable to reselect every item that was deselected above,
        ' inside one batch update.
        For Each swI In totalI
            lsv.Items(swI).Selected = True
        Next
        lsv.EndUpdate()

    End Sub

#End Region

End Class
