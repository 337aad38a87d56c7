' Handles several list actions of the main form and its settings file. Renaming a single selected
' file or folder goes through a dialog, retries on failure and can prepend an entry to a log file.
' Changing attributes works on one or more selected items. A list item's date text can be copied
' into the date and time pickers, and a table of recent date/time values is kept with a size
' limit. TimeConvert turns signed "h:mm" offsets into minutes. iniLoad fills shared fields such as
' the adjust, log, color and mode values from the INI file, validating each one, and iniSave
' writes the same keys back, so a key added to one needs matching handling in the other.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form_Main
  Inherits Form

#Region "項目の開始処理"

  ''' <summary>
  ''' Renames exactly one selected item. The item is deselected while it is being handled and is
  ''' always selected again before leaving, including on the early returns after a not-found check
  ''' or a blocked folder.
  ''' </summary>
  Private Sub FileNameChange()
    With ListView
      If .SelectedItems.Count <> 1 Then
        Beep()
        Return
      End If

      Dim ItemPath As String = .SelectedItems(0).Text
      Dim ItemInfo As New FileInfo(ItemPath)
      Dim ItemId As Integer = .SelectedIndices(0)
      '一項目のみの処理についてアイテムの外観を元に戻し
      .Items(ItemId).Selected = False
      ' An attribute value of -1 is treated as the path no longer existing.
      If ItemInfo.Attributes = CType(-1, FileAttributes) Then
        ShowFnfMessage(ItemPath, False)
        .Items(ItemId).Selected = True
        Return
      End If
      Dim IsFolder As Boolean = ((ItemInfo.Attributes And FileAttributes.Directory) <> 0)
      Dim Caption As String = ""
      If IsFolder Then
        Caption = "フォルダ名の変更"
        ' A prefix search for the folder path plus a separator finds list items that lie inside
        ' this folder. Renaming the folder would leave their paths pointing to the old location,
        ' so the rename is refused.
        If Not (.FindItemWithText(ItemPath + "\", False, 0, True) Is Nothing) Then
          ShowWarningMessage("リスト内に同じフォルダのアイテムがある為、" + vbCrLf _
                             + Caption + "はできません。", ItemPath, _Msg_Cap)
          .Items(ItemId).Selected = True
          Return
        End If
      Else
        Caption = "ファイル名の変更"
      End If

      Dim Form As New Form_F2()
      Dim CurrentFilePath As String = .Items(ItemId).Text
      Dim NextFilePath As String = ""
      Dim FileName As String = IO.Path.GetFileName(CurrentFilePath)
      Dim Ext As Boolean
      Form.Text = Caption
      Form.ToolTip.Active = ToolTip.Active
      ' FileName and Ext are read after the dialog closes, and together they decide the new name.
      Form.Show(Me, FileName, Ext, _ClipboardMonitor)
      Me.Update()
      If Form.DialogResult = Windows.Forms.DialogResult.OK Then
        ' With Ext set, the typed name already includes its extension. Otherwise the old extension
        ' is kept: for "C:\a\b.txt" and the name "c", the new path is "C:\a\c.txt".
        If Ext Then
          NextFilePath = IO.Path.Combine(IO.Path.GetDirectoryName(CurrentFilePath), FileName)
        Else
          NextFilePath = IO.Path.Combine(IO.Path.GetDirectoryName(CurrentFilePath), FileName + IO.Path.GetExtension(CurrentFilePath))
        End If

        Dim MessageBoxResult As Integer
        ' Retries the move until it succeeds, which sets None and exits, or until the user picks
        ' Cancel in the warning box. A Retry answer runs the move again.
        Do
          Try
            If IsFolder Then
              Directory.Move(CurrentFilePath, NextFilePath)
            Else
              File.Move(CurrentFilePath, NextFilePath)
            End If

            .BeginUpdate()
            ' Sub-item 0 holds the full path and sub-item 1 holds the file name, so both are
            ' updated to match the disk.
            .Items(ItemId).SubItems(0).Text = NextFilePath
            .Items(ItemId).SubItems(1).Text = Path.GetFileName(NextFilePath)
            .EndUpdate()
            MessageBoxResult = DialogResult.None
            Exit Do
          Catch ex As Exception
            Dim DlgMsgBox As New MessageBoxEx() 'ユーザー定義のメッセージボックス
            DlgMsgBox.SetButtonText(2, "中止", Drawing.Text.HotkeyPrefix.None)
            MessageBoxResult = DlgMsgBox.Dialog(Me, Caption + "に失敗しました。" + vbCr + vbCr _
                                                + String.Format("  ( {0} ) ", ex.Message.Trim()) + vbCr + vbCr _
                                                + Path.GetFileName(CurrentFilePath) + vbCr + "  ↓" + vbCr _
                                                + Path.GetFileName(NextFilePath), _
                                                _App_Name, MessageBoxEx.Buttons.RetryCancel, _
                                                MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2, _
                                                MessageBoxEx.Align.Left, _MessageBoxSound)
            DlgMsgBox.Dispose()
            Me.Update()
            ' Runs after the warning box closes and before any retry.
            WinMessage.Clear(Me, 100)
          End Try
        Loop While (MessageBoxResult <> DialogResult.Cancel)

        If (MessageBoxResult = DialogResult.None) AndAlso (_LogFileWriting) Then
          'ログファイルの書き込み処理
          If File.Exists(_Log_File) Then
            If File.Exists(_TempFile) Then
              File.Delete(_TempFile)
            End If
            File.Move(_Log_File, _TempFile)
          Else
            ' With no existing log, an empty temp file is created so the length check and delete
            ' below work the same way in both cases.
            Using SWtemp As New StreamWriter(_TempFile, False, Encoding.UTF8)
              'ダミーの一時ログの作成
            End Using
          End If
          Using SW As New StreamWriter(_Log_File, False, Encoding.UTF8)
            SW.WriteLine("-- {0} : Rename --", DateTime.Now.ToString(_DateTimeFormat))
            SW.WriteLine(CurrentFilePath)
            SW.WriteLine("  to")
            SW.WriteLine(NextFilePath)
            SW.WriteLine()
            Dim FileInfoTemp As New FileInfo(_TempFile)
            If FileInfoTemp.Length > 0 Then
              Using SRtemp As New StreamReader(_TempFile, Encoding.UTF8)
                SW.Write(SRtemp.ReadToEnd)
              End Using
            End If
          End Using
          ' The temp copy is removed only after its content has been copied into the new log.
          File.Delete(_TempFile)
        End If

        ' A successful rename disables the undo button. A cancelled rename leaves it unchanged.
        If MessageBoxResult = DialogResult.None Then
          Btn_Undo.Enabled = False
        End If
      End If
      Form.Dispose()

      .Items(ItemId).Selected = True
    End With
  End Sub

  ''' <summary>
  ''' Changes the attribute bits of every selected item that still exists. Missing items are colored
  ''' as failures, and the user can choose to continue with the rest or stop.
  ''' </summary>
  Private Sub FileAttributesChange()
    With ListView
      If .SelectedItems.Count = 0 Then
        Beep()
        Return
      End If

      Dim Ids As New List(Of Integer)
      Dim FilePaths As New List(Of String)
      ' When several items are selected, ShowFnfMessage is told so. Any answer other than Yes ends
      ' the method at once.
      Dim SearchItem As Boolean = (.SelectedItems.Count <> 1)
      For Each SelectedItem As ListViewItem In .SelectedItems
        If Not PathExists(SelectedItem.Text) Then
          Lsv_BackColor_Set(SelectedItem, _BackColorFailure)
          If (ShowFnfMessage(SelectedItem.Text, SearchItem) <> DialogResult.Yes) Then
            Return
          End If
        Else
          ' Ids and FilePaths are filled in step, so position N in one matches position N in the
          ' other.
          Ids.Add(SelectedItem.Index)
          FilePaths.Add(SelectedItem.Text)
          .Items(SelectedItem.Index).Selected = False
        End If
      Next

      If FilePaths.Count = 0 Then
        Return
      End If

      Dim AttrValue As Integer
      Dim ItemName As String
      If FilePaths.Count = 1 Then
        ' Mask 23 keeps ReadOnly (1), Hidden (2), System (4) and Directory (16) from the item's
        ' current attributes for the dialog to show.
        AttrValue = CInt(File.GetAttributes(FilePaths.Item(0))) And 23
        ' TrimStart with a null array removes leading white space from the name shown in the
        ' dialog.
        ItemName = Path.GetFileName(FilePaths.Item(0)).TrimStart(CType(Nothing, Char()))
      Else
        ' With several items there is no single current value, so -1 is passed to the dialog
        ' instead.
        AttrValue = -1
        ItemName = String.Format("{0:###,##0} 個の項目が選択されています。", FilePaths.Count)
      End If
      Dim Form As New Form_F3()
      Form.Show(Me, ItemName, AttrValue)
      Me.Update()
      If Form.DialogResult = Windows.Forms.DialogResult.OK Then
        ' Every item gets the same new value, so the list color is worked out once before the
        ' loop.
        Dim AttrColor As Color = GetAttributeColor(AttrValue)
        Dim Idx As Integer
        For Each FilePath As String In FilePaths
          Try
            ' And -8 clears the low three bits and keeps everything else, then the dialog's value
            ' is ORed in. For example, Archive plus Hidden (34) becomes 32, and with ReadOnly
            ' chosen (1) the result is 33.
            Dim FileAttr As FileAttributes = CType((CInt(File.GetAttributes(FilePath)) And -8) Or AttrValue, FileAttributes)
            File.SetAttributes(FilePath, FileAttr)
            .Items(Ids(Idx)).SubItems(1).ForeColor = AttrColor
          Catch ex As Exception
            Dim Msg As String = String.Format("  ( {0} ) ", ex.Message.Trim()) + vbCr + vbCr + FilePath
            ShowWarningMessage("属性の変更に失敗しました。", Msg, _App_Name)
          End Try
          ' Idx advances after a failure as well, so it stays aligned with Ids.
          Idx += 1
        Next
      End If
      Form.Dispose()

      ' Reselects every item that was deselected above, inside one update batch to avoid repeated
      ' redraws.
      .BeginUpdate()
      For Each Item As Integer In Ids
        .Items(Item).Selected = True
      Next
      .EndUpdate()
    End With
  End Sub

  ''' <summary>
  ''' Copies the date shown in the focused item's sub-item 1 into both pickers. Nothing happens
  ''' while a job is running or if the text does not parse.
  ''' </summary>
  Private Sub GetDateTimeFormatValue()
    If _JobMode <> EnumJobMode.None Then
      Return
    End If
    Dim DateTimeValue As DateTime
    If Not DateTimeTextParse(ListView.FocusedItem.SubItems(1).Text, DateTimeValue) Then
      Return
    End If
    Pck_Date.Value = DateTimeValue
    Pck_Time.Value = DateTimeValue
    '日時の取得をユーザーに知らせる為の演出
    GroupBox3.ForeColor = _ColorSuccess
    GroupBox3.Update()
    System.Threading.Thread.Sleep(250)
    GroupBox3.ForeColor = SystemColors.ControlText
    GroupBox3.Update()
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub DateTimeChangeLogUpdate()
    If Not _DateTimeValueChangeFlag Then Return
    _DateTimeValueChangeFlag = False
    Dim DateTimeTextString As String = ""
    ' TrimStart with a null array removes leading white space from each picker's text before the
    ' date part and the time part are joined and parsed.
    Dim DateTimeValue As DateTime = DateTime.Parse(Pck_Date.Text.TrimStart(CType(Nothing, Char())) + " " + _
                                                  Pck_Time.Text.TrimStart(CType(Nothing, Char())))
    DateTimeTextString = DateTimeValue.ToString(_CmbDtLogFormat)
    ' Entries are matched by their formatted text, so two values that format the same count as one
    ' entry.
    Dim FindString As String = String.Format("text = '{0}'", DateTimeTextString)
    Dim FindData() As DataRow = _DateTimeChangeLog.Select(FindString)
    ' A new value goes to row 0, so the table runs from newest to oldest. A value already in the
    ' table is not moved.
    If FindData.Length = 0 Then
      Dim DataRowInsert As DataRow = _DateTimeChangeLog.NewRow()
      DataRowInsert.Item("value") = DateTimeValue
      DataRowInsert.Item("text") = DateTimeTextString
      _DateTimeChangeLog.Rows.InsertAt(DataRowInsert, 0)
      If _DateTimeChangeLog.Rows.Count > _DateTimeChangeLogMaxCount Then
        ' Each pass removes the row at the limit index, which drops the oldest rows. With a limit
        ' of 5 and 7 rows, the loop runs twice and leaves rows 0 to 4.
        For I As Integer = _DateTimeChangeLog.Rows.Count - 1 To _DateTimeChangeLogMaxCount Step -1
          _DateTimeChangeLog.Rows.RemoveAt(_DateTimeChangeLogMaxCount)
        Next
      End If
    End If
    _DateTimeChangeLog.AcceptChanges()
    ' Selects row 0 of the history, which after an insert is the value just added.
    Cmb_DateTimeLog.SelectedIndex = 0
  End Sub

  ''' <summary>
  ''' Returns a signed offset in minutes and writes the normalized text back through hhmm. For
  ''' example, "-5:30" gives hhmm "-5:30" and returns -330.
  ''' </summary>
  Private Function TimeConvert(ByVal value As String, ByRef hhmm As String) As Integer
    Dim TimeSignValue As Integer
    Dim ScLength As Integer
    Dim HourValue As Integer
    Dim MinuteValue As Integer

    value = value.Trim
    'デフォルト、前回と同じ値等を適用する処理
    If Not Regex.IsMatch(value, "^[\+-]?\d{1,2}:\d{2}$") Then
      value = hhmm
    End If
    ScLength = value.IndexOf(":")
    'TIME符号
    TimeSignValue = Convert.ToInt32(value.Substring(0, 1) = "-")
    '時間部分(時間 : 分[0～23])
    HourValue = Math.Abs(StringToInteger(value.Substring(0, ScLength), False))
    '分部分(0～59)
    MinuteValue = Convert.ToInt32(value.Substring(ScLength + 1, value.Length - (ScLength + 1)))

    '時間部分データ矯正
    If HourValue > 23 Then
      HourValue = 23
    End If
    '分部分データ矯正
    If MinuteValue > 59 Then
      MinuteValue = 59
    End If

    ' TimeSignValue is 1 only for a leading minus. It picks the sign character here and the factor
    ' of +1 or -1 below. Hours above 23 and minutes above 59 were clamped, so "25:70" yields
    ' "+23:59" and 1439.
    hhmm = "+-".Substring(TimeSignValue, 1) + String.Format("{0:0}:{1:00}", HourValue, MinuteValue)
    Return (1 - 2 * TimeSignValue) * ((HourValue * 60) + MinuteValue)
  End Function

#End Region

#Region "設定ファイル"

  ''' <summary>
  ''' Sets up settings from the INI file. Each value read is range-checked, and a value out of range
  ''' keeps the field's current default. Without a file, the user is asked whether settings should
  ''' be used and saved.
  ''' </summary>
  Private Sub iniLoad()
    'iniファイルが存在しない場合
    If Not File.Exists(_ini_File) Then
      ' Without a settings file, the start folder is the application's own folder.
      _OpenDirectory = My.Application.Info.DirectoryPath
      Dim DlgMsgBox As New MessageBoxEx()
      If DlgMsgBox.Dialog(Me, "設定ファイルが見つかりません。" + vbCr + vbCr _
                          + "設定ファイルを使用しますか？", _Msg_Cap, _
                          MessageBoxEx.Buttons.CenterYesNo, _
                          MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, _
                          MessageBoxEx.Align.Left, _MessageBoxSound) = Windows.Forms.DialogResult.Yes Then
        StripMenu_ToolTip.Checked = True
        ' Its CheckedChanged handler is attached only at the end of Me_Load, so it is run here.
        StripMenu_ToolTip_CheckedChanged(StripMenu_ToolTip, EventArgs.Empty)
        StripMenu_LogWrite.Checked = True
        StripMenu_IniSave.Checked = True
      End If
      DlgMsgBox.Dispose()
      WinMessage.Clear(Me, 100)
      ' Grid lines are switched on in the no-file case whatever the user answers.
      StripMenu_GridLines.Checked = True
    Else
      ' Each string read writes into this 512-character buffer. Length receives the count of
      ' characters copied, and it is also reused to hold the integer reads.
      Dim ReadBuffer As New StringBuilder
      Dim Length As Integer
      ReadBuffer.Capacity = 512

      '-----Form-----
      Me.Top = GetPrivateProfileInt("Form", "Top", 0, _ini_File)
      Me.Left = GetPrivateProfileInt("Form", "Left", 0, _ini_File)
      _StartWindow_Width = GetPrivateProfileInt("Form", "Width", _StartWindow_Width, _ini_File)
      _StartWindowHeight = GetPrivateProfileInt("Form", "Height", _StartWindowHeight, _ini_File)
      Length = GetPrivateProfileString("Form", "OfdAutoUpgrade", _OfdAutoUpgrade.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      StripMenu_DialogBox.Checked = StringToBoolean(ReadBuffer.ToString)
      Length = GetPrivateProfileString("Form", "ToolTipActive", True.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      ' The tool tip is turned on here only when the stored value is true. The group box's tool
      ' tips are updated to match.
      If StringToBoolean(ReadBuffer.ToString) Then
        StripMenu_ToolTip.Checked = True
        ToolTip.Active = True
        GroupBox3_ToolTip_Change()
      End If
      Length = GetPrivateProfileString("Form", "ItemToolTips", True.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If StringToBoolean(ReadBuffer.ToString) Then
        ListView.ShowItemToolTips = True
        ' Item tool tips are on while the general tool tip is off, so the menu shows this mixed
        ' state as Indeterminate.
        If Not ToolTip.Active Then StripMenu_ToolTip.CheckState = CheckState.Indeterminate
      End If
      Length = GetPrivateProfileString("Form", "MessageSound", _MessageBoxSound.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      StripMenu_MsgSound.Checked = StringToBoolean(ReadBuffer.ToString)
      Length = GetPrivateProfileString("Form", "LogWriting", _LogFileWriting.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      StripMenu_LogWrite.Checked = StringToBoolean(ReadBuffer.ToString)
      Length = GetPrivateProfileString("Form", "IniWriting", _IniSave.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      StripMenu_IniSave.Checked = StringToBoolean(ReadBuffer.ToString)

      '-----ListView-----
      Length = GetPrivateProfileInt("ListView", "RegistLimit", _List_RegistLimit, _ini_File)
      If Length > 0 AndAlso Length <= 100000 Then
        _List_RegistLimit = Length
      End If

      Length = GetPrivateProfileString("ListView", "FontName", _Lsv_FontName, ReadBuffer, ReadBuffer.Capacity, _ini_File)
      ' A length of 0 means an empty value, and the current font name is kept.
      If Length <> 0 Then
        _Lsv_FontName = ReadBuffer.ToString
      End If

      Length = GetPrivateProfileInt("ListView", "FontSize", _Lsv_FontSize_Id, _ini_File)
      If Length >= 0 AndAlso Length < _Lsv_FontSize.Length() Then
        _Lsv_FontSize_Id = Length
      End If

      Length = GetPrivateProfileString("ListView", "GridLines", _UseGridLines.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      StripMenu_GridLines.Checked = StringToBoolean(ReadBuffer.ToString)

      Length = GetPrivateProfileString("ListView", "CtrlUpDown", _UseCtrlUpDown.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      StripMenu_CtrlUpDown.Checked = StringToBoolean(ReadBuffer.ToString)

      Length = GetPrivateProfileInt("ListView", "EmphasisColor", _UseEmphasisColor, _ini_File)
      If Length >= 0 AndAlso Length <= 3 Then
        _UseEmphasisColor = Length
      End If

      Length = GetPrivateProfileInt("ListView", "DropDelay", _DropDelay, _ini_File)
      ' Values under 100 are raised to 100 instead of being rejected.
      If Length < 100 Then
        _DropDelay = 100
      Else
        _DropDelay = Length
      End If

      '-----Mode-----
      Length = GetPrivateProfileInt("Mode", "TreeMode", _List_TreeMode, _ini_File)
      If Length >= 0 AndAlso Length <= 2 Then
        _List_TreeMode = Length
      End If

      Length = GetPrivateProfileInt("Mode", "FileMode", _List_FileMode, _ini_File)
      If Length >= 0 AndAlso Length <= 2 Then
        _List_FileMode = Length
      End If

      Length = GetPrivateProfileInt("Mode", "ChckMode", _List_ChckMode, _ini_File)
      If Length = 0 OrElse Length = 1 Then
        _List_ChckMode = Length
      End If

      '-----Adjust-----
      Length = GetPrivateProfileString("Adjust", "UTCvalue", _M_Adjust_Time, ReadBuffer, ReadBuffer.Capacity, _ini_File)
      ' The stored offset text is passed with _M_Adjust_Time by reference. Valid text normalizes
      ' that field, and invalid text falls back to it, and the result is stored in minutes.
      _Adjust_Time = TimeConvert(ReadBuffer.ToString, _M_Adjust_Time)

      Length = GetPrivateProfileInt("Adjust", "DateMode", _M_Adjust_D_Mode, _ini_File)
      ' Date and time modes set both the working field and its _M_ copy. Their amounts set only
      ' the _M_ copy.
      If Length = 0 OrElse Length = 1 Then
        _Adjust_D_Mode = Length
        _M_Adjust_D_Mode = Length
      End If
      Length = GetPrivateProfileInt("Adjust", "DateValue", _M_Adjust_DValue, _ini_File)
      If Length > 0 AndAlso Length < 1000 Then
        _M_Adjust_DValue = Length
      End If
      Length = GetPrivateProfileInt("Adjust", "TimeMode", _M_Adjust_T_Mode, _ini_File)
      If Length = 0 OrElse Length = 1 Then
        _Adjust_T_Mode = Length
        _M_Adjust_T_Mode = Length
      End If
      Length = GetPrivateProfileInt("Adjust", "TimeValue", _M_Adjust_TValue, _ini_File)
      If Length > 0 AndAlso Length < 1000 Then
        _M_Adjust_TValue = Length
      End If
      Length = GetPrivateProfileString("Adjust", "TimeCheck", _M_Adjust_RCheck.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      _M_Adjust_RCheck = StringToBoolean(ReadBuffer.ToString)
      Length = GetPrivateProfileString("Adjust", "TimeLow", _M_Adjust_LCheck.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      _M_Adjust_LCheck = StringToBoolean(ReadBuffer.ToString)
      _Adjust_LCheck = _M_Adjust_LCheck

      ' Slots 1 onward each accept a value from 100 to 999. They are then sorted ascending, so
      ' slot 3 below is taken from the sorted order.
      For I As Integer = 1 To _Adjust_MpfValue.Length - 1
        Length = GetPrivateProfileInt("Adjust", "TimeMpfValue" & CStr(I), _Adjust_MpfValue(I), _ini_File)
        If Length >= 100 AndAlso Length < 1000 Then
          _Adjust_MpfValue(I) = Length
        End If
      Next
      Array.Sort(_Adjust_MpfValue, 1, _Adjust_MpfValue.Length - 1)

      ' Slot 0 holds the chosen multiplier and must equal one of slots 1 onward. The search starts
      ' at slot 1, and a value not found there is replaced by slot 3 of the sorted list.
      Length = GetPrivateProfileInt("Adjust", "TimeMpfValue0", _Adjust_MpfValue(0), _ini_File)
      If (Array.IndexOf(_Adjust_MpfValue, Length, 1) < 1) Then
        Length = _Adjust_MpfValue(3)
      End If
      _Adjust_MpfValue(0) = Length
      ' Slot values are hundredths, so a stored 150 gives a multiplier of 1.5.
      _M_Adjust_MValue = CSng(Length / 100)
      _Adjust_MValue = _M_Adjust_MValue

      '-----Attributes-----
      Length = GetPrivateProfileString("Attributes", "ReadOnly", False.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      ' A slot is set only when its key is true, and a false key leaves the slot as it was. The
      ' sum forms a mask: ReadOnly plus System gives 1 + 4 = 5.
      If StringToBoolean(ReadBuffer.ToString) Then
        _AttrType(0) = CType(FileAttributes.ReadOnly, Integer)
      End If
      Length = GetPrivateProfileString("Attributes", "Hidden", False.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If StringToBoolean(ReadBuffer.ToString) Then
        _AttrType(1) = CType(FileAttributes.Hidden, Integer)
      End If
      Length = GetPrivateProfileString("Attributes", "System", False.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If StringToBoolean(ReadBuffer.ToString) Then
        _AttrType(2) = CType(FileAttributes.System, Integer)
      End If
      _List_AttrType = _AttrType(0) + _AttrType(1) + _AttrType(2)

      '-----Log------
      Length = GetPrivateProfileInt("Log", "LogFileMaxSize", _LogFileMaxSize, _ini_File)
      If Length >= 4096 AndAlso Length <= 65536 Then
        _LogFileMaxSize = Length
      End If
      Length = GetPrivateProfileInt("Log", "LogFileLeaveCount", _LogFileLeaveCount, _ini_File)
      If Length >= 1 AndAlso Length <= 5 Then
        _LogFileLeaveCount = Length
      End If
      Length = GetPrivateProfileInt("Log", "DateTimeChangeLogMaxCount", _DateTimeChangeLogMaxCount, _ini_File)
      If Length >= 5 AndAlso Length <= 100 Then
        _DateTimeChangeLogMaxCount = Length
      End If

      '-----Path-----
      Length = GetPrivateProfileString("Path", "OpenDirectory", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      ' An empty or missing key leaves the open folder as an empty string.
      _OpenDirectory = ReadBuffer.ToString

      '-----Color-----
      Length = GetPrivateProfileString("Color", "AttributeR", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      ' Only known color names are accepted. The slots 1, 2 and 4 match the ReadOnly, Hidden and
      ' System flag values.
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _AttrColorName(1) = ReadBuffer.ToString
      End If
      Length = GetPrivateProfileString("Color", "AttributeH", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _AttrColorName(2) = ReadBuffer.ToString
      End If
      Length = GetPrivateProfileString("Color", "AttributeS", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _AttrColorName(4) = ReadBuffer.ToString
      End If
      Length = GetPrivateProfileString("Color", "itemsCount", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        Lbl_Items.ForeColor = Color.FromName(ReadBuffer.ToString)
      End If
      Length = GetPrivateProfileString("Color", "Success", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _ColorSuccess = Color.FromName(ReadBuffer.ToString)
      End If
      Length = GetPrivateProfileString("Color", "Failure", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _ColorFailure = Color.FromName(ReadBuffer.ToString)
      End If
      Length = GetPrivateProfileString("Color", "Break", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _ColorBreak = Color.FromName(ReadBuffer.ToString)
      End If
      Length = GetPrivateProfileString("Color", "Undo", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _ColorUndo = Color.FromName(ReadBuffer.ToString)
      End If
      Length = GetPrivateProfileString("Color", "HoverMain", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _ColorMain = Color.FromName(ReadBuffer.ToString)
      End If
      Length = GetPrivateProfileString("Color", "HoverSub", "", ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If Color.FromName(ReadBuffer.ToString).IsKnownColor Then
        _ColorSub = Color.FromName(ReadBuffer.ToString)
      End If

      ReadBuffer.Clear()
    End If
  End Sub

  ''' <summary>
  ''' Writes the current settings back under the same sections and keys that iniLoad reads.
  ''' </summary>
  Private Sub iniSave()
    Dim Length As Integer

    ' With saving turned off, only the IniWriting key is changed, and only if the file exists. It
    ' is set to False so that the off choice is kept for the next start.
    If Not _IniSave Then
      '設定を保存しない場合
      If Not File.Exists(_ini_File) Then
        Return
      End If
      Dim ReadBuffer As New StringBuilder
      ReadBuffer.Capacity = 512

      '次回起動時に設定ファイルを保存する(ドロップダウンメニューから）
      Length = GetPrivateProfileString("Form", "IniWriting", True.ToString(), ReadBuffer, ReadBuffer.Capacity, _ini_File)
      If StringToBoolean(ReadBuffer.ToString) Then
        Length = WritePrivateProfileString("Form", "IniWriting", False.ToString(), _ini_File)
      End If
      ReadBuffer.Clear()
      Return
    End If

    Length = WritePrivateProfileString("info", "Name", My.Application.Info.ProductName, _ini_File)
    Length = WritePrivateProfileString("info", "Ver", My.Application.Info.Version.ToString, _ini_File)
    ' When the form is minimized or maximized, its restore bounds are saved, so the next start
    ' reopens at the normal size.
    If Me.WindowState = FormWindowState.Normal Then
      '-----Form-----
      Length = WritePrivateProfileString("Form", "Top", Me.Top.ToString(), _ini_File)
      Length = WritePrivateProfileString("Form", "Left", Me.Left.ToString(), _ini_File)
      Length = WritePrivateProfileString("Form", "Width", Me.Width.ToString(), _ini_File)
      Length = WritePrivateProfileString("Form", "Height", Me.Height.ToString(), _ini_File)
    Else
      '-----Form-----
      Length = WritePrivateProfileString("Form", "Top", Me.RestoreBounds.Top.ToString(), _ini_File)
      Length = WritePrivateProfileString("Form", "Left", Me.RestoreBounds.Left.ToString(), _ini_File)
      Length = WritePrivateProfileString("Form", "Width", Me.RestoreBounds.Width.ToString(), _ini_File)
      Length = WritePrivateProfileString("Form", "Height", Me.RestoreBounds.Height.ToString(), _ini_File)
    End If
    Length = WritePrivateProfileString("Form", "OfdAutoUpgrade", _OfdAutoUpgrade.ToString(), _ini_File)
    Length = WritePrivateProfileString("Form", "ToolTipActive", ToolTip.Active.ToString(), _ini_File)
    Length = WritePrivateProfileString("Form", "ItemToolTips", ListView.ShowItemToolTips.ToString(), _ini_File)
    Length = WritePrivateProfileString("Form", "MessageSound", _MessageBoxSound.ToString(), _ini_File)
    Length = WritePrivateProfileString("Form", "LogWriting", _LogFileWriting.ToString(), _ini_File)
    Length = WritePrivateProfileString("Form", "IniWriting", _IniSave.ToString(), _ini_File)

    '-----ListView-----
    Length = WritePrivateProfileString("ListView", "FontName", _Lsv_FontName, _ini_File)
    Length = WritePrivateProfileString("ListView", "FontSize", _Lsv_FontSize_Id.ToString(), _ini_File)
    Length = WritePrivateProfileString("ListView", "GridLines", _UseGridLines.ToString(), _ini_File)
    Length = WritePrivateProfileString("ListView", "CtrlUpDown", _UseCtrlUpDown.ToString(), _ini_File)
    Length = WritePrivateProfileString("ListView", "EmphasisColor", _UseEmphasisColor.ToString(), _ini_File)

    '-----Mode-----
    Length = WritePrivateProfileString("Mode", "TreeMode", _List_TreeMode.ToString(), _ini_File)
    Length = WritePrivateProfileString("Mode", "FileMode", _List_FileMode.ToString(), _ini_File)
    Length = WritePrivateProfileString("Mode", "ChckMode", _List_ChckMode.ToString(), _ini_File)

    '-----Adjust-----
    Length = WritePrivateProfileString("Adjust", "UTCvalue", _M_Adjust_Time, _ini_File)
    Length = WritePrivateProfileString("Adjust", "DateMode", _M_Adjust_D_Mode.ToString(), _ini_File)
    Length = WritePrivateProfileString("Adjust", "DateValue", _M_Adjust_DValue.ToString(), _ini_File)
    Length = WritePrivateProfileString("Adjust", "TimeMode", _M_Adjust_T_Mode.ToString(), _ini_File)
    Length = WritePrivateProfileString("Adjust", "TimeValue", _M_Adjust_TValue.ToString(), _ini_File)
    Length = WritePrivateProfileString("Adjust", "TimeCheck", _M_Adjust_RCheck.ToString(), _ini_File)
    Length = WritePrivateProfileString("Adjust", "TimeLow", _M_Adjust_LCheck.ToString(), _ini_File)

    ' Slots 0 to 5 are written, so _Adjust_MpfValue must hold at least six entries. Slot 0 is the
    ' chosen multiplier.
    For I As Integer = 0 To 5
      Length = WritePrivateProfileString("Adjust", "TimeMpfValue" & CStr(I), _Adjust_MpfValue(I).ToString(), _ini_File)
    Next

    '-----Attributes-----
    Length = WritePrivateProfileString("Attributes", "ReadOnly", (_AttrType(0) = CType(FileAttributes.ReadOnly, Integer)).ToString(), _ini_File)
    Length = WritePrivateProfileString("Attributes", "Hidden", (_AttrType(1) = CType(FileAttributes.Hidden, Integer)).ToString(), _ini_File)
    Length = WritePrivateProfileString("Attributes", "System", (_AttrType(2) = CType(FileAttributes.System, Integer)).ToString(), _ini_File)

    '-----Log------
    Length = WritePrivateProfileString("Log", "LogFileMaxSize", _LogFileMaxSize.ToString(), _ini_File)
    Length = WritePrivateProfileString("Log", "LogFileLeaveCount", _LogFileLeaveCount.ToString(), _ini_File)
    Length = WritePrivateProfileString("Log", "DateTimeChangeLogMaxCount", _DateTimeChangeLogMaxCount.ToString(), _ini_File)

    '-----Path-----
    Length = WritePrivateProfileString("Path", "OpenDirectory", _OpenDirectory, _ini_File)

    '-----Color-----
    Length = WritePrivateProfileString("Color", "AttributeR", _AttrColorName(1), _ini_File)
    Length = WritePrivateProfileString("Color", "AttributeH", _AttrColorName(2), _ini_File)
    Length = WritePrivateProfileString("Color", "AttributeS", _AttrColorName(4), _ini_File)
    ' Colors are saved by name. On loading, a name that is not a known color is ignored, and the
    ' current color is kept.
    Length = WritePrivateProfileString("Color", "itemsCount", Lbl_Items.ForeColor.Name, _ini_File)
    Length = WritePrivateProfileString("Color", "Success", _ColorSuccess.Name, _ini_File)
    Length = WritePrivateProfileString("Color", "Failure", _ColorFailure.Name, _ini_File)
    Length = WritePrivateProfileString("Color", "Break", _ColorBreak.Name, _ini_File)
    Length = WritePrivateProfileString("Color", "Undo", _ColorUndo.Name, _ini_File)
    Length = WritePrivateProfileString("Color", "HoverMain", _ColorMain.Name, _ini_File)
    Length = WritePrivateProfileString("Color", "HoverSub", _ColorSub.Name, _ini_File)
  End Sub

#End Region

End Class
