' Helpers for the main form: they check paths and drives, list a root folder's entries, rewrite
' file and folder creation and last-write times, parse dates typed as text or embedded in file
' names, show message boxes, and pass settings to and from a settings form. DateUpdate reads the
' Chk_Make and Chk_Repl check boxes and the _List_ChckMode flag, and it assumes the caller already
' called ListView.BeginUpdate. Around each dialog it calls EndUpdate and then BeginUpdate again.
' Each dialog helper disposes its MessageBoxEx and then calls Update and WinMessage.Clear on the
' form.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Timers
Imports UserLib.ListViewEx

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "定　数　定　義"


#End Region '定　数　定　義

#Region "変　数　定　義"

    ''' <summary>
    ''' Read-only view of _ColorMain, which ShowSettings can replace, so every read returns the
    ''' current setting.
    ''' </summary>
    Public ReadOnly Property HoverColor As Color
        Get
            Return _ColorMain
        End Get
    End Property

    ''' <summary>
    ''' Read-only view of _ColorBreak, which is also the base of _BackColorBreak in
    ''' SetEmphasisBackColor.
    ''' </summary>
    Public ReadOnly Property WarningColor As Color
        Get
            Return _ColorBreak
        End Get
    End Property

#End Region '変　数　定　義

#Region "個別処理"

    '------------
    'メニュー移設
    '------------
    Private Sub SetClipboardText(text As String, msg As String)
        ' Any exception from clearing or setting the clipboard produces only the warning box,
        ' never a thrown error. An empty msg copies silently.
        Try
            Clipboard.Clear()
            Threading.Thread.Sleep(100)
            Clipboard.SetText(text)
            If msg.Length > 0 Then
                ShowInfoMessage(msg & "をクリップボードにコピーしました。", _App_Name)
            End If
        Catch ex As Exception
            ShowWarningMessage(_Msg_FailedClipCopy, "", _App_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the path names an existing file or an existing directory. Only those two
    ''' checks are made.
    ''' </summary>
    <DebuggerStepThrough>
    Private Function PathExists(path As String) As Boolean
        If File.Exists(path) = True OrElse Directory.Exists(path) = True Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns True when the path may be used. For a drive letter whose drive is not ready, the
    ''' user can retry until the drive is ready or cancel.
    ''' </summary>
    <DebuggerStepThrough>
    Private Function DriveCheck(Path As String) As Boolean
        ' UNC paths, and on a system whose paths are rooted at "/" its rooted paths, skip the
        ' drive-ready check. Any other path needs at least two characters or Substring throws.
        If (IO.Path.DirectorySeparatorChar = "/"c AndAlso Path.StartsWith("/")) OrElse Path.Substring(0, 2) = "\\" Then
            Return True
        End If
        ' Matching is done on the upper-cased path, so "c:\x" and "C:\x" both reach the drive
        ' check.
        If Regex.Match(Path.ToUpper, "^[A-Z]:").Success = True Then
            Dim di As New DriveInfo(Path)
            If di.IsReady = True Then
                Return True
            Else
                Dim msgbox As New MessageBoxEx
                Dim Msg As String = String.Format("ドライブ ({0}) が準備されていません。", Path.TrimEnd("\"c))
                Dim res As Integer
                ' Retry rebuilds DriveInfo and exits with res = 0 once the drive is ready. Cancel
                ' ends the loop with res still Cancel. Any other result shows the box again.
                Do
                    res = msgbox.Dialog(Me, Msg, _Msg_Cap,
                                        MessageBoxEx.Buttons.CenterRetryCancel,
                                        MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxEx.Align.Left, _MessageBoxSound)
                    If res = MsgBoxResult.Retry Then
                        di = New DriveInfo(Path)
                        If di.IsReady = True Then
                            res = 0
                            Exit Do
                        End If
                    End If
                Loop Until res = MsgBoxResult.Cancel
                msgbox.Dispose()
                Update()
                WinMessage.Clear(Me, 100)
                ' True only when a retry found the drive ready; a cancel returns False.
                Return res = 0
            End If
        End If
        ' A path that is neither UNC, "/"-rooted nor drive-lettered is rejected.
        Return False
    End Function

    '--------------------
    'ルートディレクトリ？
    '--------------------
    <DebuggerStepThrough>
    Private Function RootSelectDialog(RootPath As String) As Boolean
        ' The two buttons are relabelled, so the box reads Cancel and Continue. Button 1 is the
        ' default, so pressing Enter does not continue.
        Dim msgbox As New MessageBoxEx
        Dim caption As String = String.Format("ルートディレクトリ ""{0}"" が指定されています。", RootPath)
        msgbox.SetButtonText(1, "キャンセル", HotkeyPrefix.None)    '1
        msgbox.SetButtonText(2, "続行", HotkeyPrefix.None)          '2
        Dim res As Integer = msgbox.Dialog(Me, caption, _Msg_Cap,
                                           MessageBoxEx.Buttons.CenterOKCancel,
                                           MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxEx.Align.Left, _MessageBoxSound)
        msgbox.Dispose()
        Update()
        WinMessage.Clear(Me, 100)
        ' Only the second (Continue) button yields True. Closing the box any other way means do
        ' not proceed.
        Return res = 2
    End Function

    '------------
    'エントリ取得
    '------------
    Private Function GetRootEntries(RootPath As String) As String()
        ' The path must have at least two characters. UNC paths skip the drive-type test and are
        ' always listed.
        If RootPath.Substring(0, 2) <> "\\" Then
            Dim di As New DriveInfo(RootPath)
            Select Case di.DriveType
                Case DriveType.Removable,
                     DriveType.CDRom
                    ' A removable or CD drive is returned as a single entry, the root itself,
                    ' instead of being expanded.
                    Return {RootPath}
            End Select
        End If
        Dim entries As New List(Of String)
        Dim Dir_Entrys As String() = Directory.GetDirectories(RootPath)
        Dim Fil_Entrys As String() = Directory.GetFiles(RootPath)
        For Each Path As String In Dir_Entrys
            Dim info As New FileInfo(Path)
            ' Only directories whose attributes equal exactly Hidden, System and Directory are
            ' dropped. A folder with any extra flag set is kept, and files are never filtered.
            If info.Attributes <> (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then
                entries.Add(Path)
            End If
        Next
        If Fil_Entrys.Length <> 0 Then
            entries.AddRange(Fil_Entrys)
        End If
        Return entries.ToArray
    End Function

    '----------
    '色を戻す
    '----------
    Private Function GetAttributeColor(Attr As Integer) As Color
        ' The checks run in priority order. For example, Attr = 3 (read-only plus hidden) gives
        ' index 2, and any value with bit 4 or 1024 gives index 4 whatever else is set. Index 3
        ' covers every other value.
        Dim i As Integer
        If Attr And 4 OrElse Attr And 1024 Then
            i = 4 '(システム|再解析ポイント)=4
        ElseIf Attr And 2 Then
            i = 2 '(隠し)=2
        ElseIf Attr And 1 Then
            i = 1 '(読取専用)=1
        Else
            i = 3
        End If
        ' The color comes from a name stored in _AttrColorName. ShowSettings writes slots 1, 2 and
        ' 4 of that array.
        Return Color.FromName(_AttrColorName(i))
    End Function

    '------------
    '輝度調整色
    '------------
    Private Sub SetEmphasisBackColor()
        ' _UseEmphasisColor is the settings track-bar value. Zero turns the feature off, and any
        ' nonzero value is also the index into _EmphasisValue.
        If _UseEmphasisColor Then
            ' Each status background is the matching status color brightened by the same amount,
            ' so this must run again whenever those colors or the level change.
            Dim val As Single = _EmphasisValue(_UseEmphasisColor)
            _BackColorSuccess = ColorEx.IncreaseBrightness(_ColorSuccess, val)
            _BackColorFailure = ColorEx.IncreaseBrightness(_ColorFailure, val)
            _BackColorBreak = ColorEx.IncreaseBrightness(_ColorBreak, val)
            _BackColorUndo = ColorEx.IncreaseBrightness(_ColorUndo, val) '輝度
        Else
            ' With emphasis off, all four status backgrounds become the plain window color.
            _BackColorSuccess = SystemColors.Window
            _BackColorFailure = SystemColors.Window
            _BackColorBreak = SystemColors.Window
            _BackColorUndo = SystemColors.Window
        End If
    End Sub

    '------------
    '日付属性書換
    '------------
    Private Function DateUpdate(Fpath As String, NewCreationTime As DateTime, NewLastWriteTime As DateTime, state As Boolean) As Integer
        ' Return values: -1 means nothing needed changing, 0 means the times were written, 1 means
        ' OK or Yes, 2 means No, and 3 means an unexpected error that was logged. Retry-dialog
        ' results are passed back as given.
        Dim IsReadOnly As Boolean
        Dim info As New FileInfo(Fpath)
        ' FileInfo.Attributes reports -1 when the path no longer exists.
        If info.Attributes = -1 Then
            If _List_ChckMode Then
                ListView.EndUpdate()
                Dim Res As Integer = ShowFnfMessage(Fpath, state)
                ListView.BeginUpdate()
                ' Subtracting 5 maps Yes (6) to 1 and No (7) to 2 in MsgBoxResult numbering. When
                ' state is False, ShowFnfMessage always reports No, so the result is 2.
                Return Res - 5
            Else
                Return MsgBoxResult.Ok
            End If
        End If
        ' IsReadOnly is first used as a marker that some checked time really differs. It is
        ' cleared later if the file was not read-only.
        If (Chk_Make.Checked AndAlso info.CreationTime <> NewCreationTime) OrElse (Chk_Repl.Checked AndAlso info.LastWriteTime <> NewLastWriteTime) Then
            IsReadOnly = True
        Else
            ' -1 is returned when neither checked timestamp differs from the new value, so an
            ' unchanged file is not touched.
            Return -1
        End If
        Try
            If info.Attributes And IO.FileAttributes.Directory Then
                Dim info1 As New DirectoryInfo(Fpath)
                If Chk_Make.Checked Then info1.CreationTime = NewCreationTime
                If Chk_Repl.Checked Then info1.LastWriteTime = NewLastWriteTime
            Else
                ' A read-only file would reject the time setters, so the flag is lifted first and
                ' IsReadOnly then records that it must be restored.
                If info.IsReadOnly Then
                    info.IsReadOnly = False
                Else
                    IsReadOnly = False
                End If
                Try
                    If Chk_Make.Checked Then info.CreationTime = NewCreationTime
                    If Chk_Repl.Checked Then info.LastWriteTime = NewLastWriteTime
                Finally
                    ' Runs also when a setter throws, so the read-only bit is never left cleared.
                    If IsReadOnly Then info.IsReadOnly = True
                End Try
            End If
            Return 0
        Catch ex As Exception
            ' The HRESULT selects the dialog shown. When _List_ChckMode is off, the first two
            ' cases show nothing and fall through to return OK.
            Dim hr As Integer = Marshal.GetHRForException(ex)
            Select Case hr
                Case &H80070020 '0x80070020 = '別のプロセスで使用されているため、プロセスはファイルにアクセスできません。
                    If _List_ChckMode Then
                        ListView.EndUpdate()
                        Dim msgbox As New MessageBoxEx
                        msgbox.SetButtonText(2, "スキップ", HotkeyPrefix.None)
                        msgbox.SetButtonText(3, "中止", HotkeyPrefix.None)
                        Dim Msg As String = _Msg_Ioe & Fpath
                        Dim Res As Integer = msgbox.Dialog(Me, Msg, _Msg_Cap,
                                                           MessageBoxEx.Buttons.RetryIgnoreCancel,
                                                           MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button3, MessageBoxEx.Align.Left, _MessageBoxSound)
                        msgbox.Dispose()
                        Update()
                        WinMessage.Clear(Me, 100)
                        ListView.BeginUpdate()
                        ' The Retry, Skip or Abort choice is returned unchanged for the caller to
                        ' act on.
                        Return Res
                    End If
                Case &H80070005, '0x80070005 = ファイルへのアクセスが拒否されました。
                     &H80070057 '0x80070057 = パラメーターが間違っています。
                    If _List_ChckMode Then
                        ListView.EndUpdate()
                        Dim msgbox As New MessageBoxEx
                        Dim Msg As String = _Msg_Uae & Fpath & _Msg_Nxt
                        Dim Res As Integer = msgbox.Dialog(Me, Msg, _Msg_Cap,
                                                           MessageBoxEx.Buttons.CenterYesNo,
                                                           MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2, MessageBoxEx.Align.Left, _MessageBoxSound)
                        msgbox.Dispose()
                        Update()
                        WinMessage.Clear(Me, 100)
                        ListView.BeginUpdate()
                        ' As with the missing-file case, Yes becomes 1 and No becomes 2.
                        Return Res - 5
                    End If
                Case Else
                    ' Any other failure is always reported, whatever the mode. It is also appended
                    ' as a tab-separated line to _Err_File.
                    ListView.EndUpdate()
                    Dim msgbox As New MessageBoxEx
                    msgbox.Show(Me, ex.Message, _App_Name,
                                MessageBoxEx.Buttons.CenterOK,
                                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxEx.Align.CenterRed, _MessageBoxSound)
                    msgbox.Dispose()
                    Update()
                    WinMessage.Clear(Me, 100)
                    ListView.BeginUpdate()
                    Using writer As New StreamWriter(_Err_File, True, System.Text.Encoding.UTF8)
                        writer.WriteLine(Now() & vbTab & "DateUpdate" & vbTab & ex.Message)
                    End Using
                    ' 3 is returned only by this logged-error branch.
                    Return 3
            End Select
        End Try
        Return MsgBoxResult.Ok
    End Function

    '-----------------------------
    '日付と時刻の文字列をDate型へ
    '-----------------------------
    Private Function DateTryParse(text As String, i As Integer, ByRef result As DateTime) As Boolean
        ' i is 0 for a two-digit year and 2 for a four-digit year. For example, "20240315" with i
        ' = 2 becomes "2024/03/15". The string is parsed with the current culture and accepted
        ' only within _DateTimeMinDate.._DateTimeMaxDate inclusive.
        Dim S As String = text.Substring(0, i + 2) & "/" & text.Substring(i + 2, 2) & "/" & text.Substring(i + 4, 2)
        If DateTime.TryParse(S, result) AndAlso
            DateTime.Compare(result, _DateTimeMinDate) >= 0 AndAlso
            DateTime.Compare(result, _DateTimeMaxDate) <= 0 Then
            Return True
        End If
        Return False
    End Function

    Private Function DateTimeTryParse(text As String, i As Integer, ByRef result As DateTime) As Boolean
        ' Same layout plus a time. "20240315123045" with i = 2 gives "2024/03/15 12:30:45". Digits
        ' after the expected positions are ignored.
        Dim D As String = text.Substring(0, i + 2) & "/" & text.Substring(i + 2, 2) & "/" & text.Substring(i + 4, 2)
        Dim T As String = text.Substring(i + 6, 2) & ":" & text.Substring(i + 8, 2) & ":" & text.Substring(i + 10, 2)
        If DateTime.TryParse(D & " " & T, result) AndAlso
            DateTime.Compare(result, _DateTimeMinDate) >= 0 AndAlso
            DateTime.Compare(result, _DateTimeMaxDate) <= 0 Then
            Return True
        End If
        Return False
    End Function

    Private Function DateTimeTextParse(text As String, ByRef result As DateTime) As Boolean
        ' Only characters that Char.IsNumber accepts are kept. For example,
        ' "IMG_20240315_123045.jpg" becomes "20240315123045", so the first attempt below yields
        ' 2024-03-15 12:30:45.
        Dim S As String = New String(text.Where(AddressOf Char.IsNumber).ToArray)
        If S.Length < 6 Then Return False
        ' While Alt is held, only two-digit-year forms are tried. Otherwise the longest form is
        ' tried first, and each failure falls back to a shorter one.
        If _onAltKeyDown Then
            'YYMMDDhhmmss
            If S.Length >= 12 Then
                If DateTimeTryParse(S, 0, result) Then Return True
            End If
            'YYMMDD
            Return DateTryParse(S, 0, result)
        Else
            'YYYYMMDDhhmmss
            If S.Length >= 14 Then
                If DateTimeTryParse(S, 2, result) Then Return True
            End If
            'YYMMDDhhmmss
            If S.Length >= 12 Then
                If DateTimeTryParse(S, 0, result) Then Return True
            End If
            'YYYYMMDD
            If S.Length >= 8 Then
                If DateTryParse(S, 2, result) Then Return True
            End If
            'YYMMDD
            Return DateTryParse(S, 0, result)
        End If
    End Function

    Private Function DateTimeCultureParse(text As String, ByRef result As DateTime) As Boolean
        ' Parses with US conventions, for example "3/15/2024 1:30 PM", regardless of the current
        ' culture.
        Dim ci_EN_US As New System.Globalization.CultureInfo("en-US")
        Return DateTime.TryParse(text, ci_EN_US, Globalization.DateTimeStyles.None, result)
    End Function

    Private Function DateTimePathCheck(FilePath As String, ByRef result As DateTime) As Boolean
        ' Only the file name is parsed. A directory or a missing path gives False even if its name
        ' holds a date.
        Return File.Exists(FilePath) AndAlso DateTimeTextParse(Path.GetFileName(FilePath), result)
    End Function

    '------------------
    '日付と時刻文字列へ
    '------------------
    Private Function DateTimeTextCheck(text As String, ByRef result As DateTime) As Boolean
        Dim bl As Boolean = True
        Dim d As New DateTime
        Dim m As Match
        Dim hhmmss As String = ""
        Dim hhmmss_Add As String = ""

        ' Japanese year/month and hour/minute markers become separators, and wide characters are
        ' narrowed. For example, "2024年3月15日 14時30分" becomes "2024/3/15日 14:30分".
        Dim Pattern1 As New Regex("[年月]")
        text = Pattern1.Replace(text, "/")
        Dim Pattern2 As New Regex("[時分]")
        text = Pattern2.Replace(text, ":")
        text = StrConv(text, VbStrConv.Narrow)

        'yyyy/MM/dd
        'yyyy-MM-dd
        'yyyy.MM.dd
        m = Regex.Match(text, "(\d{4}|\d{1,2})(\/|-|\.)\d{1,2}(\/|-|\.)\d{1,2}")
        ' A full date wins over a month-day pair. A month-day pair gets the current year prefixed.
        If m.Success Then
            bl = DateTime.TryParse(m.Value, d)
        Else
            'MM/dd
            'MM-dd
            'MM.dd
            m = Regex.Match(text, "\d{1,2}(\/|-|\.)\d{1,2}")
            If m.Success Then
                bl = DateTime.TryParse(String.Format("{0}/{1}", Now.Year, m.Value), d)
            End If
        End If
        ' bl stays True when no date pattern was found, so a time-only text continues.
        If bl = False Then Return False

        'hh:mm:ss
        m = Regex.Match(text, "(\d{1,2})(:\d{1,2}:\d{1,2})")
        ' The longest time form is tried first. m is reused by the time step below.
        If m.Success Then
            hhmmss = m.Value
        Else
            'hh:mm
            m = Regex.Match(text, "(\d{1,2})(:\d{1,2})")
            If m.Success Then
                hhmmss = m.Value
            End If
        End If
        Dim tm As New DateTime
        If m.Success Then
            Dim hh As Integer = Convert.ToInt32(m.Groups(1).Value)
            ' An hour past 23 rolls into the next day. For example, "25:10" becomes 1:10 one day
            ' after the found date, or one day after today when no date was given.
            If hh > 23 Then
                hh -= 24
                If d.CompareTo(New DateTime) = 0 Then d = Now.Date
                d = d.AddDays(1)
            Else
                ' An AM marker is applied only to hours up to 12. A PM marker is applied to any
                ' hour 0-23.
                If Regex.IsMatch(text.ToUpper, "(AM|A.M.|午前)") Then
                    If hh < 13 Then hhmmss_Add = "AM"
                ElseIf Regex.IsMatch(text.ToUpper, "(PM|P.M.|午後)") Then
                    hhmmss_Add = "PM"
                End If
            End If
            ' The time is rebuilt from the adjusted hour. For example, "午後3:00" becomes "3:00 PM",
            ' which parses as 15:00.
            hhmmss = String.Format("{0}{1} {2}", hh, m.Groups(2).Value, hhmmss_Add)
            bl = DateTime.TryParse(hhmmss, tm)
            If bl = False Then Return False
        End If

        ' With no date found, the result needs a time and falls on today. With neither a date nor
        ' a time, the result is False.
        If d.CompareTo(New DateTime) = 0 Then
            If tm.CompareTo(New DateTime) = 0 Then
                Return False
            End If
            d = Now.Date
        End If

        ' result is assigned only on success; every False return leaves it untouched.
        result = d.Add(tm.TimeOfDay)
        Return True
    End Function

#End Region '個別処理

#Region "メッセージ"

    ''' <summary>
    ''' With state True, the user is asked whether to continue, and No is the default. Otherwise
    ''' only an OK box appears, and No is reported.
    ''' </summary>
    Private Function ShowFnfMessage(path As String, state As Boolean) As Integer
        Dim msgbox As New MessageBoxEx
        Dim res As Integer
        If state Then
            res = msgbox.Dialog(Me, _Msg_Fnf & path & _Msg_Nxt, _Msg_Cap,
                                MessageBoxEx.Buttons.CenterYesNo,
                                MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2, MessageBoxEx.Align.Left, _MessageBoxSound)
        Else
            res = MsgBoxResult.No
            msgbox.Show(Me, _Msg_Fnf & path, _Msg_Cap,
                        MessageBoxEx.Buttons.CenterOK,
                        MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxEx.Align.Left, _MessageBoxSound)
        End If
        msgbox.Dispose()
        Update()
        WinMessage.Clear(Me, 100)
        Return res
    End Function

    Private Sub ShowInfoMessage(msg As String, cap As String)
        Dim msgbox As New MessageBoxEx
        msgbox.Show(Me, msg, cap,
                    MessageBoxEx.Buttons.CenterOK,
                    MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxEx.Align.Left, _MessageBoxSound)
        msgbox.Dispose()
        Update()
        WinMessage.Clear(Me, 100)
    End Sub

    Private Sub ShowWarningMessage(msg1 As String, msg2 As String, cap As String)
        Dim msgbox As New MessageBoxEx
        ' When a second message is given, a blank line separates it from the first.
        If String.IsNullOrEmpty(msg2) = False Then msg1 &= vbCrLf & vbCrLf
        msgbox.Show(Me, msg1 & msg2, cap,
                    MessageBoxEx.Buttons.CenterOK,
                    MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxEx.Align.Left, _MessageBoxSound)
        msgbox.Dispose()
        Update()
        WinMessage.Clear(Me, 100)
    End Sub

#End Region 'メッセージ

#Region "共通メニュー"

    ''' <summary>
    ''' Current menu states, limits, colors and fonts are copied into the settings form. They are
    ''' copied back only when the form ends with OK.
    ''' </summary>
    Private Sub ShowSettings(Alt As Boolean)
        Dim settings As New Form_F1
        settings.Chk_DialogBox.Checked = StripMenu_DialogBox.Checked
        settings.Chk_ToolTip.CheckState = StripMenu_ToolTip.CheckState
        settings.Chk_MsgSound.Checked = StripMenu_MsgSound.Checked
        settings.Chk_LogWrite.Checked = StripMenu_LogWrite.Checked
        settings.Chk_IniSave.Checked = StripMenu_IniSave.Checked
        settings.Chk_GridLines.Checked = StripMenu_GridLines.Checked
        settings.Chk_CtrlUpDown.Checked = StripMenu_CtrlUpDown.Checked
        settings.Trk_Emphasis.Value = _UseEmphasisColor
        settings.Log_CheckSize = _LogFileMaxSize
        settings.Log_LeaveCount = _LogFileLeaveCount
        settings.Log_MaxCount = _DateTimeChangeLogMaxCount
        ' Settings slots 0-2 map to attribute slots 1, 2 and 4, the read-only, hidden and
        ' system/reparse colors chosen in GetAttributeColor.
        settings.ColorName(0) = _AttrColorName(1)
        settings.ColorName(1) = _AttrColorName(2)
        settings.ColorName(2) = _AttrColorName(4)

        settings.ColorName(3) = Lbl_Items.ForeColor.Name
        settings.ColorName(4) = _ColorSuccess.Name
        settings.ColorName(5) = _ColorFailure.Name
        settings.ColorName(6) = _ColorBreak.Name
        settings.ColorName(7) = _ColorUndo.Name
        settings.ColorName(8) = _ColorMain.Name 'ホバー明るめ設定ならば濃い色=PrimaryAccentColorColor
        settings.ColorName(9) = _ColorSub.Name
        settings.Lsv_FontName = _Lsv_FontName
        settings.Lsv_FontSize_Id = _Lsv_FontSize_Id
        settings.Lsv_FontSize = _Lsv_FontSize

        settings.ToolTip.Active = ToolTip.Active
        settings.Show(Me, Alt)
        ' The result is read after Show returns, so every value below comes from the user's edits.
        If settings.DialogResult = DialogResult.OK Then
            StripMenu_DialogBox.Checked = settings.Chk_DialogBox.Checked
            StripMenu_ToolTip.CheckState = settings.Chk_ToolTip.CheckState
            StripMenu_MsgSound.Checked = settings.Chk_MsgSound.Checked
            StripMenu_LogWrite.Checked = settings.Chk_LogWrite.Checked
            StripMenu_IniSave.Checked = settings.Chk_IniSave.Checked
            StripMenu_GridLines.Checked = settings.Chk_GridLines.Checked
            StripMenu_CtrlUpDown.Checked = settings.Chk_CtrlUpDown.Checked
            ' StripMenu_E_Control runs right after the emphasis level changes.
            _UseEmphasisColor = settings.Trk_Emphasis.Value
            StripMenu_E_Control()
            _LogFileMaxSize = settings.Log_CheckSize
            _LogFileLeaveCount = settings.Log_LeaveCount
            _DateTimeChangeLogMaxCount = settings.Log_MaxCount
            ' Colors travel as names and are rebuilt with Color.FromName, so only named colors
            ' round-trip.
            _AttrColorName(1) = settings.ColorName(0)
            _AttrColorName(2) = settings.ColorName(1)
            _AttrColorName(4) = settings.ColorName(2)
            _ColorSuccess = Color.FromName(settings.ColorName(4))
            _ColorFailure = Color.FromName(settings.ColorName(5))
            _ColorBreak = Color.FromName(settings.ColorName(6))
            _ColorUndo = Color.FromName(settings.ColorName(7))
            _ColorMain = Color.FromName(settings.ColorName(8)) 'ホバー明るめ設定ならば濃い色=PrimaryAccentColorColor
            _ColorSub = Color.FromName(settings.ColorName(9))
            ' This must follow the color assignments above, because the back colors are derived
            ' from the new status colors and emphasis level.
            SetEmphasisBackColor()
            Lbl_Items.ForeColor = Color.FromName(settings.ColorName(3))
            _Lsv_FontName = settings.Lsv_FontName
            _Lsv_FontSize_Id = settings.Lsv_FontSize_Id
            HoverColorSet()
            Lsv_SetInfo()
            Lsv_DisplayMode_Control(True)
        End If
        ' The settings form is disposed on both the OK and the cancel path.
        settings.Dispose()
        Update()
        WinMessage.Clear(Me, 200)
    End Sub

#End Region '共通メニュー


End Class
