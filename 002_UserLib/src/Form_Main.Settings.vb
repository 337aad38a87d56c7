' Loads and saves the main form's settings in an INI file through the Windows private-profile
' calls, applies command-line switches and paths at start-up, and holds the helpers that set
' fonts, hover colours, the list header style, the item-count label, the mode lamps and the Exec
' button's state. iniLoad fills fields and menu check marks from the file and keeps the current
' values whenever a key is missing or out of range; iniSave writes the same fields back.
' CmdSendToLoad applies its switches before it looks at a path. CmdSendToLoad and Open_Folder hand
' a folder to Lsv_AddRange through _DropFileList, while Open_File adds files one at a time through
' Lsv_Add.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Partial Public Class Form_Main
    Inherits Form

    ''' <summary>
    ''' Most reads pass the field's current value as the default, so a missing key leaves that value
    ''' as it was. When no file exists, it asks whether to use one, switches on the chosen menus and
    ''' returns without reading anything.
    ''' </summary>
    Private Sub iniLoad()
        If Not IO.File.Exists(_ini_File) Then
            ' Without a file, the open folder starts at the application folder.
            _OpenDirectory = My.Application.Info.DirectoryPath
            Dim oMsg As New MessageBoxEx
            Dim DR As Integer = oMsg.Dialog(Me, "設定ファイルが見つかりません。" & vbCr & vbCr _
                    & "設定ファイルを使用しますか？", _Msg_Cap, _
                MessageBoxEx.Buttons.CenterYesNo, MessageBoxIcon.Warning, _
                MessageBoxDefaultButton.Button1, MessageBoxEx.Align.Left, _MessageBoxSound)
            ' Answering Yes checks the tool-tip, log-writing and INI-saving menu items; answering
            ' No leaves them as they are.
            If DR = Windows.Forms.DialogResult.Yes Then
                StripMenu_ToolTip.Checked = True
                ' Its CheckedChanged handler is attached only at the end of Me_Load, so it is run here.
                StripMenu_ToolTip_CheckedChanged(StripMenu_ToolTip, EventArgs.Empty)
                StripMenu_LogWrite.Checked = True
                StripMenu_IniSave.Checked = True
            End If
            oMsg.Dispose()
            Call WinMessage.Clear(Me, 100)
            ' Grid lines are switched on for a first run whatever the answer, and the early return
            ' then skips every read below.
            StripMenu_GridLines.Checked = True
            Exit Sub
        End If
        Dim intSts As Integer
        Dim Sb As New StringBuilder
        ' One 512-character buffer is reused for every string read. Each read overwrites it, so
        ' Sb.ToString must be taken before the next call, and longer stored values are cut to fit.
        Sb.Capacity = 512
        ' Top and Left fall back to 0 when absent. Width and height fall back to the start-up size
        ' fields, and this method only updates those fields without resizing the form.
        Top = GetPrivateProfileInt("Form", "Top", 0, _ini_File)
        Left = GetPrivateProfileInt("Form", "Left", 0, _ini_File)
        _StartWindow_Width = GetPrivateProfileInt("Form", "Width", _StartWindow_Width, _ini_File)
        _StartWindowHeight = GetPrivateProfileInt("Form", "Height", _StartWindowHeight, _ini_File)
        intSts = GetPrivateProfileString("Form", "OfdAutoUpgrade", _OfdAutoUpgrade.ToString, Sb, Sb.Capacity, _ini_File)
        StripMenu_DialogBox.Checked = StringToBoolean(Sb.ToString)
        ' ToolTipActive defaults to True, and only a true value changes anything, so a False in
        ' the file leaves ToolTip.Active and the menu as they were.
        intSts = GetPrivateProfileString("Form", "ToolTipActive", Boolean.TrueString, Sb, Sb.Capacity, _ini_File)
        If StringToBoolean(Sb.ToString) Then
            StripMenu_ToolTip.Checked = True
            ToolTip.Active = True
        End If

        intSts = GetPrivateProfileString("Form", "ItemToolTips", Boolean.TrueString, Sb, Sb.Capacity, _ini_File)
        If StringToBoolean(Sb.ToString) Then
            ListView.ShowItemToolTips = True
            ' With item tool-tips on but the main tool-tip off, the menu shows Indeterminate as a
            ' third state, the same combination the /st switch sets in CmdSendToLoad.
            If Not ToolTip.Active Then
                StripMenu_ToolTip.CheckState = CheckState.Indeterminate
            End If
        End If
        intSts = GetPrivateProfileString("Form", "MessageSound", _MessageBoxSound.ToString, Sb, Sb.Capacity, _ini_File)
        StripMenu_MsgSound.Checked = StringToBoolean(Sb.ToString)
        intSts = GetPrivateProfileString("Form", "LogWriting", _LogFileWriting.ToString, Sb, Sb.Capacity, _ini_File)
        StripMenu_LogWrite.Checked = StringToBoolean(Sb.ToString)
        intSts = GetPrivateProfileString("Form", "IniWriting", _IniSave.ToString, Sb, Sb.Capacity, _ini_File)
        StripMenu_IniSave.Checked = StringToBoolean(Sb.ToString)

        '-----------------------
        If 0 <> GetPrivateProfileString("Format", "Culture", _UseCultureInfo, Sb, Sb.Capacity, _ini_File) Then
            ' The read returns the number of characters copied, so an empty stored value returns 0
            ' and keeps the current culture name instead of blanking it; the three format reads
            ' below follow the same rule.
            _UseCultureInfo = Sb.ToString
        End If
        '----------------
        If 0 <> GetPrivateProfileString("Format", "DateName", _DateNameFormat, Sb, Sb.Capacity, _ini_File) Then
            _DateNameFormat = Sb.ToString
        End If
        '----------------

        If 0 <> GetPrivateProfileString("Format", "NoExtensionFile", _FileExt0Format, Sb, Sb.Capacity, _ini_File) Then
            _FileExt0Format = Sb.ToString
        End If
        If 0 <> GetPrivateProfileString("Format", "AnExtensionFile", _FileExt1Format, Sb, Sb.Capacity, _ini_File) Then
            _FileExt1Format = Sb.ToString
        End If


        intSts = GetPrivateProfileInt("ListView", "RegistLimit", _List_RegistLimit, _ini_File)
        ' Out-of-range limits are ignored: 0, negatives and anything above 100000 keep the current
        ' limit, while 500 would be taken.
        If intSts > 0 AndAlso intSts <= 100000 Then _List_RegistLimit = intSts
        If 0 <> GetPrivateProfileString("ListView", "FontName", _Lsv_FontName, Sb, Sb.Capacity, _ini_File) Then
            _Lsv_FontName = Sb.ToString
        End If
        intSts = GetPrivateProfileInt("ListView", "FontSize", _Lsv_FontSize_Id, _ini_File)
        ' FontSize is stored as an index into _Lsv_FontSize, not as a point size, so an index
        ' equal to the array length or larger is rejected.
        If intSts >= 0 AndAlso intSts < _Lsv_FontSize.Length Then
            _Lsv_FontSize_Id = intSts
        End If

        intSts = GetPrivateProfileString("ListView", "GridLines", _UseGridLines.ToString, Sb, Sb.Capacity, _ini_File)
        StripMenu_GridLines.Checked = StringToBoolean(Sb.ToString)
        intSts = GetPrivateProfileString("ListView", "CtrlUpDown", _UseCtrlUpDown.ToString, Sb, Sb.Capacity, _ini_File)
        StripMenu_CtrlUpDown.Checked = StringToBoolean(Sb.ToString)
        intSts = GetPrivateProfileInt("ListView", "EmphasisColor", _UseEmphasisColor, _ini_File)
        ' Only 0 to 3 are accepted for the emphasis colour choice.
        If intSts >= 0 AndAlso intSts <= 3 Then
            _UseEmphasisColor = intSts
        End If

        intSts = GetPrivateProfileInt("ListView", "DropDelay", _DropDelay, _ini_File)
        ' The drop delay has a floor of 100 and no ceiling: a stored 30 becomes 100, while 5000 is
        ' kept.
        If intSts < 100 Then intSts = 100
        _DropDelay = intSts

        ' Tree and file modes accept 0 to 2 and the check mode only 0 or 1, the same values the
        ' c0, c1, t0 to t2 and f0 to f2 switches set.
        intSts = GetPrivateProfileInt("Mode", "TreeMode", _List_TreeMode, _ini_File)
        If intSts >= 0 AndAlso intSts <= 2 Then _List_TreeMode = intSts
        intSts = GetPrivateProfileInt("Mode", "FileMode", _List_FileMode, _ini_File)
        If intSts >= 0 AndAlso intSts <= 2 Then _List_FileMode = intSts
        intSts = GetPrivateProfileInt("Mode", "ChckMode", _List_ChckMode, _ini_File)
        If intSts = 0 OrElse intSts = 1 Then _List_ChckMode = intSts

        intSts = GetPrivateProfileString("Attributes", "ReadOnly", "False", Sb, Sb.Capacity, _ini_File)
        ' Each attribute entry sets one bit value in its slot, ReadOnly 1, Hidden 2 and System 4.
        ' A False entry leaves that slot as it was.
        If StringToBoolean(Sb.ToString) Then _AttrType(0) = 1
        intSts = GetPrivateProfileString("Attributes", "Hidden", "False", Sb, Sb.Capacity, _ini_File)
        If StringToBoolean(Sb.ToString) Then _AttrType(1) = 2
        intSts = GetPrivateProfileString("Attributes", "System", "False", Sb, Sb.Capacity, _ini_File)
        If StringToBoolean(Sb.ToString) Then _AttrType(2) = 4
        ' The mask is the sum of the three slots; with ReadOnly and System true it is 1 + 4 = 5.
        _List_AttrType = _AttrType(0) + _AttrType(1) + _AttrType(2)

        intSts = GetPrivateProfileInt("Log", "LogFileMaxSize", _LogFileMaxSize, _ini_File)
        ' The log size is accepted only from 4096 to 65536, and the number of kept log files only
        ' from 1 to 5.
        If intSts >= 4096 AndAlso intSts <= 65536 Then _LogFileMaxSize = intSts
        intSts = GetPrivateProfileInt("Log", "LogFileLeaveCount", _LogFileLeaveCount, _ini_File)
        If intSts >= 1 AndAlso intSts <= 5 Then _LogFileLeaveCount = intSts

        intSts = GetPrivateProfileString("Path", "OpenDirectory", "", Sb, Sb.Capacity, _ini_File)
        ' The folder is taken as read, even when empty; Open_File and Open_Folder replace a path
        ' that does not exist with the application folder.
        _OpenDirectory = Sb.ToString

        '-----------------------------
        Dim i As Integer
        Dim strName As String
        ' TextA_Count gives how many numbered TextA_n entries go into the first text combo. A
        ' count of 3 reads TextA_1 to TextA_3 and skips any that are empty, and a missing count
        ' reads nothing.
        intSts = GetPrivateProfileInt("Text", "TextA_Count", 0, _ini_File)
        For i = 1 To intSts
            strName = String.Format("TextA_{0}", i)
            If 0 <> GetPrivateProfileString("Text", strName, "", Sb, Sb.Capacity, _ini_File) Then
                Cmb_Text_1.Items.Add(Sb.ToString)
            End If
        Next
        intSts = GetPrivateProfileInt("Text", "TextB_Count", 0, _ini_File)
        For i = 1 To intSts
            strName = String.Format("TextB_{0}", i)
            If 0 <> GetPrivateProfileString("Text", strName, "", Sb, Sb.Capacity, _ini_File) Then
                Cmb_Text_2.Items.Add(Sb.ToString)
            End If
        Next
        '------------------------------

        intSts = GetPrivateProfileString("Color", "AttributeR", "", Sb, Sb.Capacity, _ini_File)
        ' A colour name is used only when Color.FromName recognises it as a known colour, so an
        ' empty or misspelt entry keeps the current colour. iniSave writes known colours back by
        ' name, so they survive the round trip.
        If Color.FromName(Sb.ToString).IsKnownColor Then _AttrColorName(1) = Sb.ToString
        intSts = GetPrivateProfileString("Color", "AttributeH", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _AttrColorName(2) = Sb.ToString
        intSts = GetPrivateProfileString("Color", "AttributeS", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _AttrColorName(4) = Sb.ToString

        intSts = GetPrivateProfileString("Color", "itemsCount", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then
            Lbl_Items.ForeColor = Color.FromName(Sb.ToString)
        End If
        intSts = GetPrivateProfileString("Color", "Success", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _ColorSuccess = Color.FromName(Sb.ToString)
        intSts = GetPrivateProfileString("Color", "Failure", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _ColorFailure = Color.FromName(Sb.ToString)
        intSts = GetPrivateProfileString("Color", "Break", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _ColorBreak = Color.FromName(Sb.ToString)

        intSts = GetPrivateProfileString("Color", "Undo", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _ColorUndo = Color.FromName(Sb.ToString)

        intSts = GetPrivateProfileString("Color", "HoverMain", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _ColorMain = Color.FromName(Sb.ToString)
        intSts = GetPrivateProfileString("Color", "HoverSub", "", Sb, Sb.Capacity, _ini_File)
        If Color.FromName(Sb.ToString).IsKnownColor Then _ColorSub = Color.FromName(Sb.ToString)

        Sb.Clear()
    End Sub

    ''' <summary>
    ''' Writes the current settings back to the INI file. When saving is off, it only makes sure an
    ''' existing file records IniWriting as False, so the next iniLoad also leaves saving off. It
    ''' never creates a file in that case.
    ''' </summary>
    Private Sub iniSave()
        Dim intSts As Integer
        If Not _IniSave Then
            If Not IO.File.Exists(_ini_File) Then Exit Sub
            Dim Sb As New StringBuilder
            Sb.Capacity = 512
            ' A missing key counts as true here, so it gets the False written as well; a key that
            ' already reads False is left untouched.
            intSts = GetPrivateProfileString("Form", "IniWriting", Boolean.TrueString, Sb, Sb.Capacity, _ini_File)
            If StringToBoolean(Sb.ToString) Then
                intSts = WritePrivateProfileString("Form", "IniWriting", Boolean.FalseString, _ini_File)
            End If
            Sb.Clear()
            Exit Sub
        End If
        ' The info section records product name and version; iniLoad does not read it back.
        intSts = WritePrivateProfileString("info", "Name", My.Application.Info.ProductName, _ini_File)
        intSts = WritePrivateProfileString("info", "Ver", My.Application.Info.Version.ToString, _ini_File)
        ' When the form is maximised or minimised, RestoreBounds gives the normal-state rectangle,
        ' so the next start opens at the normal size rather than the maximised one.
        If Me.WindowState = FormWindowState.Normal Then
            intSts = WritePrivateProfileString("Form", "Top", Me.Top.ToString, _ini_File)
            intSts = WritePrivateProfileString("Form", "Left", Me.Left.ToString, _ini_File)
            intSts = WritePrivateProfileString("Form", "Width", Me.Width.ToString, _ini_File)
            intSts = WritePrivateProfileString("Form", "Height", Me.Height.ToString, _ini_File)
        Else
            intSts = WritePrivateProfileString("Form", "Top", Me.RestoreBounds.Top.ToString, _ini_File)
            intSts = WritePrivateProfileString("Form", "Left", Me.RestoreBounds.Left.ToString, _ini_File)
            intSts = WritePrivateProfileString("Form", "Width", Me.RestoreBounds.Width.ToString, _ini_File)
            intSts = WritePrivateProfileString("Form", "Height", Me.RestoreBounds.Height.ToString, _ini_File)
        End If
        intSts = WritePrivateProfileString("Form", "OfdAutoUpgrade", _OfdAutoUpgrade.ToString, _ini_File)
        intSts = WritePrivateProfileString("Form", "ToolTipActive", ToolTip.Active.ToString, _ini_File)
        intSts = WritePrivateProfileString("Form", "ItemToolTips", ListView.ShowItemToolTips.ToString, _ini_File)

        intSts = WritePrivateProfileString("Form", "MessageSound", _MessageBoxSound.ToString, _ini_File)
        intSts = WritePrivateProfileString("Form", "LogWriting", _LogFileWriting.ToString, _ini_File)
        intSts = WritePrivateProfileString("Form", "IniWriting", _IniSave.ToString, _ini_File)

        intSts = WritePrivateProfileString("Format", "Culture", _UseCultureInfo, _ini_File)
        intSts = WritePrivateProfileString("Format", "DateName", _DateNameFormat, _ini_File)

        intSts = WritePrivateProfileString("ListView", "FontName", _Lsv_FontName, _ini_File)
        intSts = WritePrivateProfileString("ListView", "FontSize", _Lsv_FontSize_Id.ToString, _ini_File)
        intSts = WritePrivateProfileString("ListView", "GridLines", _UseGridLines.ToString, _ini_File)
        intSts = WritePrivateProfileString("ListView", "CtrlUpDown", _UseCtrlUpDown.ToString, _ini_File)
        intSts = WritePrivateProfileString("ListView", "EmphasisColor", _UseEmphasisColor.ToString, _ini_File)

        intSts = WritePrivateProfileString("Mode", "TreeMode", _List_TreeMode.ToString, _ini_File)
        intSts = WritePrivateProfileString("Mode", "FileMode", _List_FileMode.ToString, _ini_File)
        intSts = WritePrivateProfileString("Mode", "ChckMode", _List_ChckMode.ToString, _ini_File)

        ' Each attribute is written as the result of comparing its slot with its bit value, so 1
        ' in slot 0 writes True and 0 writes False, the same True or False text iniLoad reads.
        intSts = WritePrivateProfileString("Attributes", "ReadOnly", (_AttrType(0) = 1).ToString, _ini_File)
        intSts = WritePrivateProfileString("Attributes", "Hidden", (_AttrType(1) = 2).ToString, _ini_File)
        intSts = WritePrivateProfileString("Attributes", "System", (_AttrType(2) = 4).ToString, _ini_File)

        intSts = WritePrivateProfileString("Log", "LogFileMaxSize", _LogFileMaxSize.ToString, _ini_File)
        intSts = WritePrivateProfileString("Log", "LogFileLeaveCount", _LogFileLeaveCount.ToString, _ini_File)

        intSts = WritePrivateProfileString("Path", "OpenDirectory", _OpenDirectory, _ini_File)

        intSts = WritePrivateProfileString("Color", "AttributeR", _AttrColorName(1), _ini_File)
        intSts = WritePrivateProfileString("Color", "AttributeH", _AttrColorName(2), _ini_File)
        intSts = WritePrivateProfileString("Color", "AttributeS", _AttrColorName(4), _ini_File)
        ' Colours are saved by Color.Name, which for a known colour is the name iniLoad accepts on
        ' the next start.
        intSts = WritePrivateProfileString("Color", "itemsCount", Lbl_Items.ForeColor.Name, _ini_File)
        intSts = WritePrivateProfileString("Color", "Success", _ColorSuccess.Name, _ini_File)
        intSts = WritePrivateProfileString("Color", "Failure", _ColorFailure.Name, _ini_File)
        intSts = WritePrivateProfileString("Color", "Break", _ColorBreak.Name, _ini_File)
        intSts = WritePrivateProfileString("Color", "Undo", _ColorUndo.Name, _ini_File)
        intSts = WritePrivateProfileString("Color", "HoverMain", _ColorMain.Name, _ini_File)
        intSts = WritePrivateProfileString("Color", "HoverSub", _ColorSub.Name, _ini_File)

    End Sub
    ''' <summary>
    ''' コマンドラインでファイル名指定されている時、起動時にドラッグ＆ドロップと同様の処理を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CmdSendToLoad()
        ' Handles the command line in two passes. First, every argument starting with a slash is a
        ' switch, matched case-insensitively after all leading slashes are trimmed, so /T1 and
        ' //t1 both set tree mode 1. An unknown switch shows a warning and the loop goes on.
        ' Second, only the first argument without a slash is treated as a path.
        If My.Application.CommandLineArgs.Count = 0 Then Exit Sub
        Dim strText As String
        For Each strText In My.Application.CommandLineArgs
            If strText.StartsWith("/") Then
                Select Case strText.TrimStart("/"c).ToLower
                    Case "x" '通常モード
                        ' The /x and /l switches clear the menu check marks rather than the
                        ' fields, and only when the option is currently on.
                        If _IniSave Then StripMenu_IniSave.Checked = False
                    Case "l" 'ログファイル書き込み禁止
                        If _LogFileWriting Then StripMenu_LogWrite.Checked = False
                    Case "c0" 'リストのチェックモード変更
                        _List_ChckMode = 0
                    Case "c1" 'リストのチェックモード変更
                        _List_ChckMode = 1
                    Case "t0" 'リストのツリーモード変更
                        _List_TreeMode = 0
                    Case "t1" 'リストのツリーモード変更
                        _List_TreeMode = 1
                    Case "t2" 'リストのツリーモード変更
                        _List_TreeMode = 2
                    Case "f0" 'リストのファイルモード変更
                        _List_FileMode = 0
                    Case "f1" 'リストのファイルモード変更
                        _List_FileMode = 1
                    Case "f2" 'リストのファイルモード変更
                        _List_FileMode = 2
                    Case "b" 'リストのダブルバッファリング
                        _DoubleBuffering = False
                    Case "m" 'クリップボード監視
                        _ClipboardMonitor = True
                    Case "h" 'リストの無選択時選択状態維持
                        _UseHideSelection = True
                        ListView.HideSelection = True
                    Case "st" 'ツールチップ＆アイテムツールチップ表示
                        StripMenu_ToolTip.CheckState = CheckState.Indeterminate
                        ToolTip.Active = False
                        ListView.ShowItemToolTips = True
                    Case "ht"
                        StripMenu_TaskBar.Checked = False
                        ShowInTaskbar = False
                    Case Else
                        Dim strMsg As String = _
                            String.Format("無効なスイッチ ""{0}"" が指定されています。", strText)
                        ShowWarningMessage(strMsg, "", _Msg_Cap)
                End Select
            End If
        Next
        Dim strLst As New List(Of String)
        Dim strLeft As String
        Dim strRight As String
        For Each strText In My.Application.CommandLineArgs
            If Not strText.StartsWith("/") Then
                ' The first character is upper-cased and trailing backslashes are removed, so
                ' c:\work\ becomes C:\work. A drive root such as d:\ becomes D:, which has no
                ' parent directory and goes to RootSelectDialog instead of the list.
                strLeft = strText.Substring(0, 1).ToUpper
                strRight = strText.Substring(1).TrimEnd("\"c)
                strText = String.Concat(strLeft, strRight)
                If File.Exists(strText) Then
                    strLst.Add(strText)
                ElseIf Directory.Exists(strText) Then
                    If IsNothing(IO.Path.GetDirectoryName(strText)) Then
                        RootSelectDialog(strText)
                    Else
                        strLst.Add(strText)
                    End If
                Else
                    ShowWarningMessage("無効なパスが指定されています。", strText, _Msg_Cap)
                End If
                ' Exit For sits outside the path checks, so only the first non-switch argument is
                ' used, valid or not, and later paths are ignored.
                Exit For
            End If
        Next
        ' A file or non-root folder becomes the only entry of _DropFileList, which Lsv_AddRange
        ' then processes.
        If strLst.Count = 0 Then Exit Sub
        _DropFileList = strLst.ToArray
        Call Lsv_AddRange()
    End Sub
    ''' <summary>
    ''' メニュー＞設定からフォント設定を呼び出された際に行う弾く設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FontSetting()
        ' Picks the form font family from _Lbl_FontName by scanning installed families. Finding
        ' entry 2 wins and stops the scan. Finding entry 1 holds unless entry 2 turns up later,
        ' and with neither the index stays 0. The base size starts from the current form font.
        Dim baseSize As Single = Font.Size
        Dim fnt As Font
        Dim index As Integer = 0
        For Each ofont As FontFamily In FontFamily.Families
            Select Case ofont.Name
                Case _Lbl_FontName(1)
                    index = 1
                Case _Lbl_FontName(2)
                    index = 2
                    Exit For
            End Select
        Next

        ' With a factor other than 1, font sizes are divided by _FontSizeMpf and passed through
        ' GetNearFontSize, while the strip combo boxes are widened by it. With 1.25, a 100-pixel
        ' combo becomes 125 and a 10-point size goes in as 8.
        If _FontSizeMpf <> 1.0F Then
            baseSize = GetNearFontSize(baseSize / _FontSizeMpf)
            Dim itemSize As Single
            itemSize = GetNearFontSize(Lbl_Attr_R.Font.Size / _FontSizeMpf)
            ' The three attribute labels share one Font instance.
            fnt = New Font("Tahoma", itemSize)
            Lbl_Attr_R.Font = fnt
            Lbl_Attr_H.Font = fnt
            Lbl_Attr_S.Font = fnt
            itemSize = GetNearFontSize(Lbl_Items.Font.Size / _FontSizeMpf)
            fnt = New Font("Tahoma", itemSize)
            Lbl_Items.Font = fnt
            itemSize = GetNearFontSize(Cmb_Num.Font.Size / _FontSizeMpf)
            fnt = New Font("Lucida Console", itemSize)
            Cmb_Num.Font = fnt
            fnt = New Font("Verdana", baseSize)
            Btn_Dummy.Font = fnt
            Dim iWidth As Integer
            Dim iHeight As Integer
            iWidth = Convert.ToInt32(StripMenu_Cmb_FontSize.Width * _FontSizeMpf)
            iHeight = StripMenu_Cmb_FontSize.Height
            StripMenu_Cmb_FontSize.Size = New Size(iWidth, iHeight)
            iWidth = Convert.ToInt32(StripMenu_Cmb_Culture.Width * _FontSizeMpf)
            StripMenu_Cmb_Culture.Size = New Size(iWidth, iHeight)
            iWidth = Convert.ToInt32(StripMenu_Cmb_DateTimeFormat.Width * _FontSizeMpf)
            StripMenu_Cmb_DateTimeFormat.Size = New Size(iWidth, iHeight)
        End If

        ' The form font is set last, so it uses the chosen family and the base size after any
        ' scaling.
        Me.Font = New Font(_Lbl_FontName(index), baseSize)
    End Sub
    ''' <summary>
    ''' 対象のコントロールをLabelSl(Labelの継承クラス)に指定し、ホバーカラーを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HoverColorSet()
        ' Only direct children of the form are checked, and the type name must equal LabelSL
        ' exactly. Labels nested in containers or of a derived type are not set here, and the
        ' controls below are set one by one.
        For Each hitCtrl As Control In Controls
            If hitCtrl.GetType.Name = "LabelSL" Then
                DirectCast(hitCtrl, LabelSL).HoverColor = _ColorMain
            End If
        Next
        GroupBox1.HoverColor = _ColorSub
        Btn_Clear_1.FlatAppearance.MouseOverBackColor = _ColorMain
        Btn_Clear_2.FlatAppearance.MouseOverBackColor = _ColorMain
        Btn_Exec.HoverColor = _ColorMain

    End Sub

    ''' <summary>
    ''' Chooses the list header look. With visual styles on, gradation is used only when _OS_Type is
    ''' true; without visual styles, gradation is always used. The visual-style state is kept in
    ''' _onStyleChange.
    ''' </summary>
    Private Sub StyleSetting()
        Dim style As Boolean
        style = Application.RenderWithVisualStyles
        If style Then
            If _OS_Type Then
                ListView.HeaderVisual = ListViewEx.Header.Gradation
            Else
                ListView.HeaderVisual = ListViewEx.Header.Normal
            End If
        Else
            ListView.HeaderVisual = ListViewEx.Header.Gradation
        End If
        _onStyleChange = style
    End Sub
    ''' <summary>
    ''' リストビューのアイテム数ラベルを13アイテム毎にリフレッシュする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Lbl_Items_Update()
        ' The label is redrawn only when the count is a multiple of 13, including 0. Adding 30
        ' items refreshes it at 13 and 26, and other counts leave an older number showing until a
        ' later call.
        If ListView.Items.Count Mod 13 = 0 Then
            Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
            Lbl_Items.Update()
        End If
    End Sub

    <DebuggerStepThrough()>
    Private Sub ModeLamp_Control()
        ' Any display mode other than Smart or Path leaves both lamps off.
        Lbl_Mode_Lamp_1.Enabled = (_Lsv_DisplayMode = _DisplayMode.Smart)
        Lbl_Mode_Lamp_2.Enabled = (_Lsv_DisplayMode = _DisplayMode.Path)
    End Sub
    ''' <summary>
    ''' 実行ボタンのコントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Btn_Exec_Control()
        ' Decides whether Exec may be enabled from the list and the two texts, then passes the
        ' result to the overload below. Extension choice 3 forces file type 20; otherwise
        ' Cmb_File.SelectedValue must hold an Integer for the cast.
        Dim state As Boolean
        Dim FilTyp As Integer
        If Cmb_Ext.SelectedIndex = 3 Then
            FilTyp = 20
        Else
            FilTyp = DirectCast(Cmb_File.SelectedValue, Integer)
        End If
        ' An empty list always disables the button. Types 20 and 30 need both texts non-empty and
        ' different, so a and a disables it; 10, 11, 21 and 31 need only the first text; any other
        ' type enables it.
        If ListView.Items.Count <> 0 Then
            Select Case FilTyp
                Case 20, 30
                    state = (Cmb_Text_1.Text.Length > 0 AndAlso Cmb_Text_2.Text.Length > 0) _
                        And Cmb_Text_1.Text <> Cmb_Text_2.Text
                Case 10, 11, 21, 31
                    state = Cmb_Text_1.Text.Length > 0
                Case Else
                    state = True
            End Select
        Else
            state = False
        End If
        Btn_Exec_Control(state)

    End Sub
    ''' <summary>
    ''' 実行ボタンのコントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Btn_Exec_Control(ByVal state As Boolean)

        ' Cursor and Enabled change only when the new state differs from the button's current one,
        ' with the hand cursor going with enabled.
        If state <> Btn_Exec.Enabled Then
            If state Then
                Btn_Exec.Cursor = Cursors.Hand
            Else
                Btn_Exec.Cursor = Cursors.Default
            End If
            Btn_Exec.Enabled = state
        End If
    End Sub
    ''' <summary>
    ''' ファイル選択ダイアログでファイルを開く
    ''' </summary>
    ''' <remarks>Lsv_Add()で登録する</remarks>
    Private Sub Open_File()
        '上限数チェック
        If Lsv_LimitCheck(False, True) Then Exit Sub
        ' The limit check above returns before any dialog is shown, and a start folder that no
        ' longer exists falls back to the application folder.
        If Not Directory.Exists(_OpenDirectory) Then _OpenDirectory = My.Application.Info.DirectoryPath

        Dim OFD As New OpenFileDialog()
        OFD.AutoUpgradeEnabled = _OfdAutoUpgrade
        OFD.InitialDirectory = _OpenDirectory
        OFD.RestoreDirectory = True
        OFD.Title = "リストに登録するファイルを選択してください"
        OFD.Filter = _FileDialogFilter
        '複数ファイルの選択を許可する
        OFD.Multiselect = True
        'ファイルを開くダイアログを表示する
        If OFD.ShowDialog() = DialogResult.OK Then
            Dim i As Integer
            ' The remembered folder is that of the first selected file. The item count taken next
            ' tells later whether anything was added.
            _OpenDirectory = IO.Path.GetDirectoryName(OFD.FileName)
            i = ListView.Items.Count

            ' Redraw is suspended while items are added and resumed only after
            ' Lsv_Display_Control.
            ListView.BeginUpdate()
            Dim strFile As String
            Dim strFileName As String
            If _Lsv_DupCheckFlg Then
                '既存ファイルなら追加しない
                For Each strFile In OFD.FileNames
                    ' With duplicate checking on, a file is skipped when an item's text already
                    ' equals the selected path, with no prefix or sub-item match. Either loop
                    ' stops as soon as Lsv_LimitCheck reports the limit.
                    If IsNothing(ListView.FindItemWithText(strFile, False, 0, False)) Then
                        Call Lsv_Add(strFile, 0)
                        Call Lbl_Items_Update()
                        If Lsv_LimitCheck(True, False) Then Exit For
                    End If
                Next
            Else
                For Each strFileName In OFD.FileNames
                    Call Lsv_Add(strFileName, 0)
                    Call Lbl_Items_Update()
                    If Lsv_LimitCheck(True, False) Then Exit For
                Next
            End If

            ' The list marker is cleared only when at least one item was added and a marker is
            ' set, that is MarkerIndex is not -1.
            If ListView.Items.Count <> i AndAlso ListView.MarkerIndex <> -1 Then
                ListView.MarkerClear(True)
            End If
            Call Lsv_Display_Control(i)
            ListView.EndUpdate()
        End If
        OFD.Dispose()
    End Sub
    ''' <summary>
    ''' フォルダ選択ダイアログでフォルダを開く
    ''' </summary>
    ''' <remarks>Lsv_AddRange()で登録する</remarks>

    Private Sub Open_Folder()

        '上限数チェック
        If Lsv_LimitCheck(False, True) Then Exit Sub
        If Not Directory.Exists(_OpenDirectory) Then _OpenDirectory = My.Application.Info.DirectoryPath

        Dim FBD As New FolderBrowserDialog()
        'ダイアログボックスのルートフォルダを指定
        FBD.RootFolder = System.Environment.SpecialFolder.Desktop
        FBD.SelectedPath = _OpenDirectory
        FBD.Description = "リストに登録するフォルダを選択してください。"
        FBD.ShowNewFolderButton = False

        If FBD.ShowDialog() = DialogResult.OK Then
            ' The selected path is remembered even when it is a drive root.
            _OpenDirectory = FBD.SelectedPath
            Dim i As Integer = ListView.Items.Count
            Dim strFolder As String = FBD.SelectedPath
            ' A drive root has no parent, so GetDirectoryName returns Nothing and RootSelectDialog
            ' handles it. Any other folder goes through _DropFileList and Lsv_AddRange, the same
            ' route as a folder given on the command line.
            If IsNothing(Path.GetDirectoryName(strFolder)) Then
                RootSelectDialog(strFolder)
            Else
                _DropFileList = New String() {strFolder}
                Lsv_AddRange()
                If ListView.Items.Count <> i AndAlso ListView.MarkerIndex <> -1 Then
                    ListView.MarkerClear(True)
                End If
            End If
        End If
        FBD.Dispose()
    End Sub

    ''' <summary>
    ''' Returns " OFF " for 0 and " ON " for any other value, negatives included, with a space on
    ''' each side.
    ''' </summary>
    Private Function OnOffText(ByVal value As Integer) As String
        If value = 0 Then
            Return " OFF "
        Else
            Return " ON "
        End If
    End Function
End Class
