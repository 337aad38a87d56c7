' Sets up the main window and keeps it in step with shared mode fields such as _List_TreeMode,
' _List_FileMode, _Lsv_DisplayMode and the Chk_Date/Chk_Time boxes. It applies command-line
' switches and start-up paths, and adjusts fonts, styles, hover colours and layout for the current
' DPI scale and visual style. Paths from the command line, the file dialog or the folder dialog
' reach ListView either one by one through Lsv_Add or in bulk by storing them in _DropFileList and
' calling Lsv_AddRange. After rows are added, Lsv_Display_Control selects the first new row and
' hands off to Lsv_DisplayMode_Control. That method sizes the columns from the row, frame and
' column metrics that Lsv_SetInfo measures and stores in shared fields.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Private Sub CmdSendToLoad()

        ' With no arguments nothing changes; otherwise switches are applied in a first pass over
        ' all arguments and paths are handled in a second pass.
        If My.Application.CommandLineArgs.Count = 0 Then Exit Sub

        ' コマンドラインスイッチをチェックして設定を変更
        For Each arg As String In My.Application.CommandLineArgs
            ' Arguments without a leading slash are skipped here and handled as paths below.
            If arg.StartsWith("/") Then
                ' All leading slashes are trimmed and the rest lower-cased, so "/X", "/x" and
                ' "//x" select the same case; unmatched text such as "/c2" falls to Case Else and
                ' only shows a warning.
                Select Case arg.TrimStart("/"c).ToLower
                    Case "x"
                        ' [/Xsw] ini設定保存禁止
                        If _IniSave Then StripMenu_IniSave.Checked = False
                    Case "l"
                        ' [/Lsw] ログファイル出力禁止
                        If _LogFileWriting Then StripMenu_LogWrite.Checked = False
                    ' The digit after c, t or f is stored as the mode number itself, so "/t2" sets
                    ' _List_TreeMode to 2.
                    Case "c0"
                        _List_ChckMode = 0
                    Case "c1"
                        _List_ChckMode = 1
                    Case "t0"
                        _List_TreeMode = 0
                    Case "t1"
                        _List_TreeMode = 1
                    Case "t2"
                        _List_TreeMode = 2
                    Case "f0"
                        _List_FileMode = 0
                    Case "f1"
                        _List_FileMode = 1
                    Case "f2"
                        _List_FileMode = 2
                    Case "b"
                        ' [/Bsw] ダブルバッファリング無効
                        _DoubleBuffering = False
                    Case "m"
                        ' [/Msw]
                        _ClipboardMonitor = True
                    Case "h"
                        ' [/Hsw]
                        _UseHideSelection = True
                        ' HideSelection is applied to the ListView at once as well as recorded in
                        ' _UseHideSelection.
                        ListView.HideSelection = True
                    Case "st"
                        ' [/ST]
                        StripMenu_ToolTip.CheckState = CheckState.Indeterminate
                        ToolTip.Active = False
                        ListView.ShowItemToolTips = True
                    Case "ht"
                        ' [/HT]
                        StripMenu_TaskBar.Checked = False
                        Me.ShowInTaskbar = False
                    Case Else
                        ' The warning quotes the argument as given, slashes included; processing
                        ' continues with the next argument.
                        Dim msg As String = String.Format("無効なスイッチ ""{0}"" が指定されています。", arg)
                        ShowWarningMessage(msg, "", _Msg_Cap)
                End Select
            End If
        Next

        ' 起動時指定のパス(既存のファイル、ディレクトリ)をリスト追加
        ' この時点でリストを書き戻すと空になってしまう
        ' _DropFileListに格納してからLsv_AddRange()を呼び出す
        Dim TmpList As New List(Of String)
        ' onGetRoot records whether a drive root's entries were expanded, which decides below
        ' whether the progress window is shown.
        Dim onGetRoot As Boolean

        Dim Path As String
        For Each arg As String In My.Application.CommandLineArgs
            If Not arg.StartsWith("/") Then
                ' First character upper-cased and trailing backslashes removed, e.g. "c:\work\"
                ' becomes "C:\work" and "d:\" becomes "D:".
                Path = arg.Substring(0, 1).ToUpper() & arg.Substring(1).TrimEnd("\"c)
                ' This Exit For and the one at the end of the block mean only the first non-switch
                ' argument is ever used; later paths are ignored.
                If Not DriveCheck(Path) Then Exit For
                If IO.File.Exists(Path) Then
                    TmpList.Add(Path)
                ElseIf IO.Directory.Exists(Path) Then
                    ' GetDirectoryName returns Nothing for a root such as "D:" or "D:\", which is
                    ' how a whole drive is detected here.
                    If IsNothing(IO.Path.GetDirectoryName(Path)) Then
                        ' A bare drive like "D:" gets its backslash back so that it names the
                        ' drive's root.
                        If System.Text.RegularExpressions.Regex.Match(Path.ToUpper, "^[A-Z]:").Success Then
                            Path &= "\"
                        End If
                        ' Root entries are added only when RootSelectDialog returns True;
                        ' otherwise nothing from this path is listed.
                        If RootSelectDialog(Path) Then
                            onGetRoot = True
                            TmpList.AddRange(GetRootEntries(Path))
                        End If
                    Else
                        TmpList.Add(Path)
                    End If
                Else
                    ' A path that is neither an existing file nor an existing directory only
                    ' produces a warning, leaving TmpList empty so the method returns below.
                    ShowWarningMessage("無効なパスが指定されています。", Path, _Msg_Cap)
                End If
                Exit For
            End If
        Next

        ' Nothing to add, e.g. no path argument, an invalid path or a declined root dialog.
        If TmpList.Count = 0 Then Exit Sub

        ' _DropFileListに格納してからLsv_AddRange()を呼び出す
        _DropFileList = TmpList.ToArray

        ' ディレクトリエントリを取得して追加する場合はアニメーションを表示する
        If onGetRoot Then

            ' A temporary window without a control box, holding one centred label, serves as a
            ' progress notice while root entries are loaded.
            Dim frm As New Form
            Dim lbl As New Label

            ' Layout is suspended while the window is built; it is centred over the main form's
            ' current bounds using frm's size before it is shown.
            frm.SuspendLayout()
            lbl.AutoSize = True
            lbl.Font = New Font(Me.Font.Name, 9.75!, FontStyle.Regular)
            lbl.Text = "ディレクトリエントリを取得しています。"

            frm.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            frm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            frm.ClientSize = New System.Drawing.Size(274, 34)
            frm.ControlBox = False
            frm.Controls.Add(lbl)
            frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.Manual
            frm.Top = Me.Top + (Me.Height - frm.Height) \ 2
            frm.Left = Me.Left + (Me.Width - frm.Width) \ 2

            ' The label is AutoSize, so its Width and Height already reflect the text, e.g. a
            ' 200-pixel label in the 274-pixel client area sits at x = 37.
            Dim x As Integer = (frm.ClientSize.Width - lbl.Width) \ 2
            Dim y As Integer = (frm.ClientSize.Height - lbl.Height) \ 2
            lbl.Location = New Point(x, y)

            frm.ResumeLayout()
            frm.PerformLayout()
            frm.Show()
            ' Update forces the window to paint now, before the one-second Sleep and Lsv_AddRange
            ' keep this thread busy.
            frm.Update()

            ' The notice stays up for at least one second however quickly the entries load.
            System.Threading.Thread.Sleep(1000)

            Lsv_AddRange()

            ' The notice window and label are closed and disposed once the list has been filled.
            frm.Close()
            lbl.Dispose()
            frm.Dispose()

        Else

            Lsv_AddRange()

        End If

    End Sub

    Private Sub FontSetting()

        ' インストール済みのフォントを取得
        ' 優先順位の高い順にチェックを行い、見つけた時点でFont設定する
        Dim fonts As FontFamily() = FontFamily.Families

        Dim name As String

        Dim idx As Integer = 0

        Dim fnt1 As Font
        Dim flt As Single
        Dim c As Integer

        ' Scans every installed family; finding _Lbl_FontName(2) stops the search at once, while
        ' _Lbl_FontName(1) only sets idx and keeps looking, so name 2 wins over name 1 and idx
        ' stays 0 when neither is installed.
        For Each fnt As FontFamily In fonts
            name = fnt.Name
            If name = _Lbl_FontName(1) Then
                idx = 1
            ElseIf name = _Lbl_FontName(2) Then
                idx = 2
                Exit For
            End If
        Next

        ' Starts from the form's current font size, which is scaled whenever _FontSizeMpf is not
        ' 1.
        Dim FontSize As Single = Me.Font.Size

        ' At a scale other than 1 each size is divided by _FontSizeMpf and passed through
        ' GetNearFontSize, e.g. 11.25 with a multiplier of 1.25 gives 9 before GetNearFontSize.
        If _FontSizeMpf <> 1.0! Then

            ' 100%以外のdpi設定時に標準サイズに戻す処理
            FontSize = GetNearFontSize(FontSize / _FontSizeMpf)

            ' LabelBoxのフォントサイズ設定
            flt = GetNearFontSize(Lbl_Attr_R.Font.Size / _FontSizeMpf)
            ' One Font instance is shared by the three attribute labels.
            fnt1 = New Font("Tahoma", flt)
            Lbl_Attr_R.Font = fnt1
            Lbl_Attr_H.Font = fnt1
            Lbl_Attr_S.Font = fnt1

            ' Lbl_Itemsのフォント設定
            flt = GetNearFontSize(Lbl_Items.Font.Size / _FontSizeMpf)
            fnt1 = New Font("Tahoma", flt)
            Lbl_Items.Font = fnt1

            ' DateTimePickerのフォントサイズ設定
            flt = GetNearFontSize(Pck_Date.Font.Size / _FontSizeMpf)
            ' The date and time pickers, the log combo and the adjust text boxes share one Verdana
            ' font sized from Pck_Date.
            fnt1 = New Font("Verdana", flt)
            Pck_Date.Font = fnt1
            Pck_Time.Font = fnt1
            Cmb_DateTimeLog.Font = fnt1
            Txt_Date_Ajst.Font = fnt1
            Txt_Time_Ajst.Font = fnt1

            flt = GetNearFontSize(Lbl_DPlus.Font.Size / _FontSizeMpf)
            fnt1 = New Font("MS UI Gothic", flt)
            Lbl_DPlus.Font = fnt1
            Lbl_TPlus.Font = fnt1

            ' その他
            ' ダミーBtnは操作受付けないので可変しても問題なし
            Btn_Dummy.Font = New Font("Verdana", FontSize)

            ' パディングを設定する場合size指定では無視されるためwidthを可変させるほうが良いかも
            c = Convert.ToInt32(StripMenu_Cmb_FontSize.Width * _FontSizeMpf)
            StripMenu_Cmb_FontSize.Size = New Size(c, StripMenu_Cmb_FontSize.Height)

        End If

        ' フォント変更
        Me.Font = New Font(_Lbl_FontName(idx), FontSize)

    End Sub

    Private Sub HoverColorSet()
        ' 全てのコントロールに対して一括でHoverColorを設定する
        For Each parent_ctrl As Control In Me.Controls
            ' Only one level of nesting is walked: direct children of containers and childless
            ' top-level controls; deeper controls are not reached.
            If parent_ctrl.HasChildren Then
                For Each ctrl As Control In parent_ctrl.Controls
                    ' Matching is by exact runtime type name, so a class derived from CheckBoxSL
                    ' or LabelSL under another name is not changed.
                    Select Case ctrl.GetType.Name
                        Case "CheckBoxSL"
                            DirectCast(ctrl, CheckBoxSL).HoverColor = _ColorMain
                        Case "LabelSL"
                            DirectCast(ctrl, LabelSL).HoverColor = _ColorMain
                    End Select
                Next
            Else
                ' A top-level control only qualifies when it has no children and is a LabelSL.
                If parent_ctrl.GetType.Name = "LabelSL" Then
                    DirectCast(parent_ctrl, LabelSL).HoverColor = _ColorMain
                End If
            End If
        Next

        ' GroupBoxやButtonで On Hover を適用する場合は下記を設定する
        ' それ以外のコントロールは上記foreachで一括設定しているため、個別に設定が必要な場合にのみ設定する
        GroupBox1.HoverColor = _ColorSub
        ' Set individually after the loop; Btn_Exec takes the main colour while the group boxes
        ' and Btn_LogApply take _ColorSub.
        GroupBox3.HoverColor = _ColorSub
        Btn_LogApply.HoverColor = _ColorSub
        Btn_Exec.HoverColor = _ColorMain

    End Sub

    Private Sub StyleSetting()

        Dim StyleEnabled As Boolean = Application.RenderWithVisualStyles

        ' DateTimePickerは前後のスペース数でPaddingを調節する
        Dim DateCustomFormat As String = Pck_Date.CustomFormat.TrimStart
        ' Leading spaces are trimmed first, so repeated calls re-pad instead of accumulating
        ' spaces.
        Dim TimeCustomFormat As String = Pck_Time.CustomFormat.TrimStart
        ' Convert.ToInt32 gives 1 for True and 0 for False, so the date format gets 3 or 4 leading
        ' spaces and the time format 7 or 8.
        Dim v As Integer = Convert.ToInt32(StyleEnabled)
        Pck_Date.CustomFormat = New String(" "c, 4 - v) & DateCustomFormat
        Pck_Time.CustomFormat = New String(" "c, 8 - v) & TimeCustomFormat

        ' 見栄えを調節する処理
        ' グラデーションはXP,Vista,7で使用可能
        ' Win7ならスタイル設定によってはNormalが綺麗に見えることもあるが
        ' 全てに対応させると重くなるためAeroとClassic以外は見栄え重視で対応
        If StyleEnabled Then
            ' With visual styles, _OS_Type chooses between gradation and normal headers; without
            ' visual styles headers always use gradation.
            If _OS_Type Then
                ' 7のAero
                ListView.HeaderVisual = ListViewEx.Header.Gradation
            Else
                ' 7のAero以外、及びXP,Vista
                ListView.HeaderVisual = ListViewEx.Header.Normal
            End If
        Else
            ' 7のClassic
            ListView.HeaderVisual = ListViewEx.Header.Gradation
        End If

        ' Records whether visual styles were on at the time of this call.
        _onStyleChange = StyleEnabled

    End Sub

    ' スクロールバーの幅に合わせてGroupBox3の幅を調節する
    Private Sub GroupBox3Setting()

        ' W is how far the current system scroll bar width differs from _ScrollBarWidth, e.g. 20
        ' against 17 gives 3.
        Dim W As Integer = SystemInformation.VerticalScrollBarWidth - _ScrollBarWidth
        Dim GrW As Integer
        If Application.RenderWithVisualStyles Then
            ' With visual styles the group box grows by (W - 1) * 2, e.g. 4 for W = 3, and by W
            ' without them; W = 0 with visual styles gives -2.
            GrW = (W - 1) * 2
        Else
            GrW = W
        End If

        GroupBox3.Width = _GroupBox3Width + GrW
        Cmb_DateTimeLog.Width = _DateTimeLogWidth + W
        ' p is the combo width plus a 6-pixel gap; X centres combo, gap and button as one block,
        ' e.g. group 200, button 50, combo 100 gives p = 106 and X = 22, with the button at X +
        ' 106.
        Dim p As Integer = Cmb_DateTimeLog.Width + 6
        Dim X As Integer = (GroupBox3.Width - Btn_LogApply.Width - p) \ 2
        Cmb_DateTimeLog.Location = New Point(GroupBox3.Location.X + X, Cmb_DateTimeLog.Location.Y)
        Btn_LogApply.Location = New Point(GroupBox3.Location.X + X + p, Btn_LogApply.Location.Y)

    End Sub

    ' Lbl_Itemsの更新回数を抑える処理
    Private Sub Lbl_Items_Update()
        ' The count label changes only when the count is a multiple of 13, e.g. at 13 and 26 but
        ' not 27, and also at 0; Lsv_Display_Control writes the exact count afterwards.
        If (ListView.Items.Count Mod 13) = 0 Then
            Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
            Lbl_Items.Update()
        End If
    End Sub

    ' 日付関係の変更
    Private Sub Chk_Date_Control()
        ' The adjust fields are enabled only when the date is checked and both tree and file modes
        ' are 0; the other controls follow the check box alone.
        Dim AdjMode As Boolean = (Chk_Date.Checked AndAlso _List_TreeMode = 0 AndAlso _List_FileMode = 0)
        Pck_Date.Enabled = Chk_Date.Checked
        Btn_DtClr.Enabled = Chk_Date.Checked
        Btn_Next.Enabled = Chk_Date.Checked
        Btn_Prev.Enabled = Chk_Date.Checked
        Lbl_DPlus.Enabled = Chk_Date.Checked
        Lbl_DAdjustMode.Enabled = AdjMode
        Txt_Date_Ajst.Enabled = AdjMode
        Btn_Exec_Control()
    End Sub

    ' 時刻関係の変更
    Private Sub Chk_Time_Control()
        ' Same rule as the date side, with Chk_Rand also tied to the time adjust mode.
        Dim AdjMode As Boolean = (Chk_Time.Checked AndAlso _List_TreeMode = 0 AndAlso _List_FileMode = 0)
        Pck_Time.Enabled = Chk_Time.Checked
        Btn_TmClr.Enabled = Chk_Time.Checked
        Btn_UTC0.Enabled = Chk_Time.Checked
        Btn_UTC9.Enabled = Chk_Time.Checked
        Lbl_TPlus.Enabled = Chk_Time.Checked
        Lbl_TAdjustMode.Enabled = AdjMode
        Txt_Time_Ajst.Enabled = AdjMode
        Chk_Rand.Enabled = AdjMode
        Btn_Exec_Control()
    End Sub

    ' ListViewのDisplayModeに応じて制御
    Private Sub ModeLamp_Control()
        ' Mode 1 lights lamp 1, mode 2 lamp 2, and any other value turns both off.
        Lbl_Mode_Lamp_1.Enabled = _Lsv_DisplayMode = 1
        Lbl_Mode_Lamp_2.Enabled = _Lsv_DisplayMode = 2
    End Sub

    Private Sub Btn_Exec_Control()
        Dim state As Boolean
        ' A _JobMode other than None needs only a non-empty list.
        If _JobMode <> EnumJobMode.None Then
            state = ListView.Items.Count <> 0
        Else
            ' Otherwise the list must be non-empty, at least one of Chk_Make and Chk_Repl checked
            ' and at least one of Chk_Date and Chk_Time checked.
            state = ListView.Items.Count <> 0 AndAlso
                    (Chk_Make.Checked OrElse Chk_Repl.Checked) AndAlso
                    (Chk_Date.Checked OrElse Chk_Time.Checked)
        End If
        Btn_Exec_Control(state)
    End Sub

    ' Btn_Execの状態を設定する
    Private Sub Btn_Exec_Control(ByVal state As Boolean)
        ' Cursor and Enabled are written only on a real change; the hand cursor marks an enabled
        ' button.
        If state <> Btn_Exec.Enabled Then
            If state Then
                Btn_Exec.Cursor = Cursors.Hand
            Else
                Btn_Exec.Cursor = Cursors.Default
            End If
            Btn_Exec.Enabled = state
        End If
    End Sub

    Private Function DateTimePickerExclusionControl() As Boolean
        ' True when the active control's name is not found in the space-separated list; IndexOf is
        ' a substring search, so any name occurring inside the list string counts as found.
        Return "Btn_DtClr Btn_TmClr Btn_Next Btn_Prev Btn_UTC9 Btn_UTC0 Pck_Date Pck_Time".IndexOf(Me.ActiveControl.Name) = -1
    End Function

    Private Sub DateTimePickerButtonControl()
        ' ReSetShowUpDown is called with False for the date picker and True for the time picker.
        Pck_Date.ReSetShowUpDown(False)
        Pck_Time.ReSetShowUpDown(True)

        ' The combo font is cleared and then set again from Pck_Time's font after the pickers have
        ' been reset.
        Cmb_DateTimeLog.Font = Nothing
        Cmb_DateTimeLog.Font = Pck_Time.Font
    End Sub

    Private Sub Open_File()

        ' When Lsv_LimitCheck(False, True) returns True the method leaves before the dialog opens.
        If Lsv_LimitCheck(False, True) Then Exit Sub

        ' Falls back to the program's folder when the remembered folder no longer exists.
        If Not IO.Directory.Exists(_OpenDirectory) Then
            _OpenDirectory = My.Application.Info.DirectoryPath
        End If

        Dim ofd As New OpenFileDialog

        ofd.AutoUpgradeEnabled = _OfdAutoUpgrade
        ofd.InitialDirectory = _OpenDirectory
        ofd.RestoreDirectory = True
        ofd.Title = "リストに登録するファイルを選択してください"
        ofd.Filter = _FileDialogFilter
        ofd.Multiselect = True

        If ofd.ShowDialog = DialogResult.OK Then

            ' _OpenDirectoryにはファイル選択ダイアログで最後に選択されたパスが保存される
            _OpenDirectory = IO.Path.GetDirectoryName(ofd.FileName)

            ' Idx is the count before adding, so it is the index of the first new row and lets
            ' later code tell whether anything was added.
            Dim Idx As Integer = ListView.Items.Count

            ' This BeginUpdate is matched by EndUpdate after Lsv_Display_Control, which is why
            ' that call passes False down to the column sizing.
            ListView.BeginUpdate()

            ' 重複チェックを行う
            If _Lsv_DupCheckFlg Then
                For Each Path As String In ofd.FileNames
                    ' 同名のパスが登録されていない場合にリスト追加を行う
                    If IsNothing(ListView.FindItemWithText(Path, False, 0, False)) Then
                        Lsv_Add(Path, 0)
                        Lbl_Items_Update()
                        ' リミットまで達しているか確認する
                        If Lsv_LimitCheck(True, False) Then Exit For
                    End If
                Next
            Else

                For Each Path As String In ofd.FileNames
                    ' Without the duplicate check every selected path is added, stopping once
                    ' Lsv_LimitCheck(True, False) reports the limit.
                    Lsv_Add(Path, 0)
                    Lbl_Items_Update()
                    If Lsv_LimitCheck(True, False) Then Exit For
                Next
            End If

            ' The marker is cleared only when at least one row was added.
            If ListView.Items.Count <> Idx Then
                If ListView.MarkerIndex <> -1 Then ListView.MarkerClear(True)
            End If

            ' Selects the first new row or beeps if none was added; when rows were added it also
            ' sets _Lsv_DupCheckFlg to True.
            Lsv_Display_Control(Idx)
            ListView.EndUpdate()

        End If

        ' Disposed whether or not the dialog was confirmed.
        ofd.Dispose()

    End Sub

    Private Sub Open_Folder()

        If Lsv_LimitCheck(False, True) Then Exit Sub

        If Not IO.Directory.Exists(_OpenDirectory) Then
            _OpenDirectory = My.Application.Info.DirectoryPath
        End If

        Dim fbd As New FolderBrowserDialog

        fbd.RootFolder = System.Environment.SpecialFolder.Desktop
        ' The dialog opens at the remembered folder, or at the program folder if that is gone.
        fbd.SelectedPath = _OpenDirectory
        fbd.Description = "リストに登録するフォルダを選択してください。"
        fbd.ShowNewFolderButton = False

        If fbd.ShowDialog() = Windows.Forms.DialogResult.OK Then

            _OpenDirectory = fbd.SelectedPath

            Dim Idx As Integer = ListView.Items.Count

            Dim TmpList As New List(Of String)
            Dim Path As String = fbd.SelectedPath

            If DriveCheck(Path) Then
                If IsNothing(IO.Path.GetDirectoryName(Path)) Then
                    ' For a drive root, tree mode 0 lists the root entries straight away; other
                    ' tree modes ask RootSelectDialog first.
                    If _List_TreeMode = 0 OrElse RootSelectDialog(Path) Then
                        TmpList.AddRange(GetRootEntries(Path))
                    End If
                Else
                    ' A non-root folder is passed as a single path for Lsv_AddRange to handle.
                    TmpList.Add(Path)
                End If

                If TmpList.Count <> 0 Then
                    ' As with the command-line path, folder entries go through _DropFileList and
                    ' Lsv_AddRange rather than Lsv_Add.
                    _DropFileList = TmpList.ToArray
                    Lsv_AddRange()        ' リストに追加
                    If ListView.Items.Count <> Idx Then
                        If ListView.MarkerIndex <> -1 Then ListView.MarkerClear(True)
                    End If
                End If
            End If

        End If

        fbd.Dispose()

    End Sub

    Private Function OnOffText(ByVal value As Integer) As String
        ' Zero gives " OFF " and any other value " ON ", spaces included for the tooltip text.
        If value = 0 Then
            Return " OFF "
        Else
            Return " ON "
        End If
    End Function

    ' GroupBox3のToolTipを設定する
    Private Sub GroupBox3_ToolTip_Change()
        ' Nothing changes while the ToolTip component is inactive; a disabled GroupBox3 gets empty
        ' texts, which remove the tips.
        If ToolTip.Active Then
            If GroupBox3.Enabled Then
                ToolTip.SetToolTip(GroupBox3.Label, "右クリックで、変更日時ログが表示されます。")
                ToolTip.SetToolTip(Btn_DtClr, "日付を今の日付にします。")
                ToolTip.SetToolTip(Btn_TmClr, "時刻をクリアします。")
            Else
                ToolTip.SetToolTip(GroupBox3.Label, "")
                ToolTip.SetToolTip(Btn_DtClr, "")
                ToolTip.SetToolTip(Btn_TmClr, "")
            End If
        End If
    End Sub

    ' Btn_ExecのToolTipを設定する
    Private Sub Btn_Exec_ToolTip_Change()
        ' Same pattern as GroupBox3: tip text only for an enabled Btn_Exec, split onto two lines
        ' by vbCr.
        If ToolTip.Active Then
            If Btn_Exec.Enabled Then
                ToolTip.SetToolTip(Btn_Exec, "[Shift] + [Enter]" & vbCr & " リストを昇順ソート後に処理を実行します。")
            Else
                ToolTip.SetToolTip(Btn_Exec, "")
            End If
        End If
    End Sub

    ' Attributesに関するToolTipを設定する
    Private Sub Attr_ToolTip_Change()

        ' Index 0, 1 and 2 pairs each name with _AttrType(i) and with label suffix R, H or S taken
        ' from "RHS".
        Dim Attr As String() = {"Read Only", "Hide", "System"}
        Dim C As String
        Dim tmp As String
        For i As Integer = 0 To 2
            ' _onToolTipActive selects a short one-line form; otherwise a two-line form with a
            ' description is used.
            If _onToolTipActive Then
                tmp = String.Format("{0} ({1})", Attr(i), OnOffText(_AttrType(i)))
            Else
                tmp = String.Format("[ {0} ] -{1}-", Attr(i), OnOffText(_AttrType(i))) & vbCr &
                      "  読み込むファイルの属性を設定します。"
            End If
            C = "Lbl_Attr_" & "RHS".Substring(i, 1)
            ' Controls(C) looks the label up by name among the form's direct controls.
            ToolTip.SetToolTip(Controls(C), tmp)
        Next

    End Sub

    ' ListModeに関するToolTipを設定する
    Private Sub ListMode_ToolTip_Change()

        ' The first line describes the current file mode; the second uses index 1 when the mode is
        ' 0 and index 0 otherwise, e.g. mode 0 gives texts (0,0) then (0,1), mode 2 gives (0,2)
        ' then (0,0).
        Dim S_x As String = _ToolTip_Text(0, _List_FileMode) & "を開きます。" & vbCrLf &
                            _ToolTip_Text(0, Convert.ToInt32(_List_FileMode = 0)) & "を開きます。"

        ' AdjPnlに関するコントロールの操作
        Dim AdjMode As Boolean = (Chk_Date.Checked AndAlso _List_TreeMode = 0 AndAlso _List_FileMode = 0)
        ' Repeats the adjust-mode rule of Chk_Date_Control and Chk_Time_Control so these fields
        ' follow a mode change.
        Lbl_DAdjustMode.Enabled = AdjMode
        Txt_Date_Ajst.Enabled = AdjMode

        AdjMode = (Chk_Time.Checked AndAlso _List_TreeMode = 0 AndAlso _List_FileMode = 0)
        Lbl_TAdjustMode.Enabled = AdjMode
        Txt_Time_Ajst.Enabled = AdjMode
        Chk_Rand.Enabled = AdjMode

        ToolTip.SetToolTip(Btn_Open, S_x)
        ' Row 1 of _ToolTip_Text serves the tree mode, row 2 the file mode and row 3 the check
        ' mode, each indexed by that mode's current value.
        ToolTip.SetToolTip(Btn_TreeMode, _ToolTip_Text(1, _List_TreeMode))
        ToolTip.SetToolTip(Btn_FileMode, _ToolTip_Text(2, _List_FileMode))
        ToolTip.SetToolTip(Btn_ChckMode, _ToolTip_Text(3, _List_ChckMode))

    End Sub

    ' 実行形式ファイルの.exeや.com等の存在するファイルであればFalseを返す
    Private Function CheckExtension(ByVal TargetPath As String) As Boolean

        ' ファイルが存在しない場合はFalseを返す
        If Not IO.File.Exists(TargetPath) Then Return False

        '拡張子チェック
        Dim j As Integer = (".exe.com.obj.bat.cmd.vbs.vbe.js.jse.wsf.wsh.msc.jar.hta.scr.cpl." &
                           "lnk.url.acm.ocx.ax.cpa.cpi.cpx.dump.ebd.etl.iec.ime.lex.lrc.man.mod.mof." &
                           "mui.nls.nt.olb.pro.resources.resx.rom.rs.rsp.sdi.sep.tbl.tlb.tsk.tsp.uce.vp.dll.sys.drv.rat.inf.msi.").IndexOf((IO.Path.GetExtension(TargetPath) & ".").ToLower)

        ' The extension plus a trailing dot is searched in the dot-separated list after ToLower,
        ' e.g. "Setup.EXE" looks for ".exe." and returns False; a file without an extension
        ' searches for "." alone, which is always found, so it returns False too.
        Return j = -1

    End Function

    ' 開いているForm数をチェック
    ' Dialogを開いている状態ならば、そのDialogをActivateする
    Private Function CheckOpenForms() As Boolean

        Dim frmcol As FormCollection = Application.OpenForms

        ' onDialog is True when any form other than this one is open: more than one form, or a
        ' single open form whose Name differs from Me.Name; with only the main form open it is
        ' False.
        Dim onDialog As Boolean = (frmcol.Count <> 0 AndAlso (frmcol.Count <> 1 OrElse frmcol.Item(0).Name <> Me.Name))

        If onDialog Then
            ' The most recently opened form is brought to the front.
            frmcol.Item(frmcol.Count - 1).Activate()
        Else
            Me.Activate()
        End If

        ' Returns False only when no dialog is open and _onDialogForm is not set; otherwise it
        ' beeps and returns True.
        If Not _onDialogForm AndAlso Not onDialog Then
            Return False
        Else
            Beep()
            Return True
        End If

    End Function

    Private Sub StripMenu_E_Control()

        Const OffState As CheckState = CheckState.Unchecked
        Const OnState As CheckState = CheckState.Indeterminate

        For i As Integer = 0 To StripMenu_Emphasis.DropDownItems.Count - 1
            ' CheckState has Unchecked = 0 and Indeterminate = 2, and Convert.ToInt32 turns True
            ' into 1, so only the item whose index equals _UseEmphasisColor shows Indeterminate
            ' and the rest show Unchecked.
            DirectCast(StripMenu_Emphasis.DropDownItems(i), ToolStripMenuItem).CheckState = OffState + OnState * Convert.ToInt32(i = _UseEmphasisColor)
        Next

    End Sub

    Private Sub StripMenu_R_Control()

        Const OffState As CheckState = CheckState.Unchecked
        Const OnState As CheckState = CheckState.Indeterminate

        ' n turns the multiplier into a percentage, e.g. 0.25 becomes 25, for comparison with
        ' _Adjust_MpfValue.
        Dim n As Single = _Adjust_MValue * 100

        ' i runs from 1 to Count - 2 while the item read is i + 1, so items 2 through the last are
        ' compared with _Adjust_MpfValue(1) onward and items 0 and 1 are never touched.
        For i As Integer = 1 To ContextMenu_Random.Items.Count - 2
            DirectCast(ContextMenu_Random.Items(i + 1), ToolStripMenuItem).CheckState = OffState + OnState * Convert.ToInt32(n = _Adjust_MpfValue(i))
        Next

    End Sub

    Private Sub StripMenu_R0_Control()

        Const OffState As CheckState = CheckState.Unchecked
        Const OnState As CheckState = CheckState.Indeterminate

        ' Exactly one of the two items is Indeterminate: R0_1 when _Adjust_LCheck is True, R0_0
        ' otherwise.
        StripMenu_R0_0.CheckState = OffState + OnState * Convert.ToInt32(Not _Adjust_LCheck)
        StripMenu_R0_1.CheckState = OffState + OnState * Convert.ToInt32(_Adjust_LCheck)

    End Sub

    Private Sub Lsv_SetInfo()

        ' 一時的なListViewを作成してサイズを取得する
        Dim ftSz As Single = _Lsv_FontSize(_Lsv_FontSize_Id) / _FontSizeMpf
        ' A temporary Details-view ListView with one sample row is measured, so the metrics match
        ' the font chosen by _Lsv_FontSize_Id divided by _FontSizeMpf.
        Dim lsv As New System.Windows.Forms.ListView

        '' レイアウトをテンプレートに合わせる
        lsv.View = View.Details

        '' フォント設定(レイアウトは"Details"に設定する必要がある)
        lsv.Font = New Font(_Lsv_FontName, ftSz, FontStyle.Regular)

        '' スクロールバーを一時非表示にする
        lsv.Scrollable = False

        '' サムネイル用ImageListを設定
        lsv.SmallImageList = ImageList2

        lsv.Columns.Add("")
        lsv.Columns.Add("")

        ' The all-eights date string is the sample that sets the date column's auto-width.
        lsv.Items.Add(New ListViewItem(New String() {"", "8888/88/88 88:88:88"}))
        lsv.Items(0).ImageIndex = 0

        lsv.Columns(0).Width = -1   '内容に合わせる
        lsv.Columns(1).Width = -1   'フォントの変更を反映させるため

        ' In Details view the first item's Y equals the space the header takes above the rows.
        _Lsv_LabelHeight = lsv.Items(0).Bounds.Y                ' リストラベルの余白
        _Lsv_Row_Height = lsv.Items(0).Bounds.Height            ' 一行の高さ
        _Lsv_Col0_Width = lsv.SmallImageList.ImageSize.Width + 5
        _Lsv_Col2_Width = lsv.Columns(1).Width                   ' 日付の幅

        ' ColA is the icon column plus two date-width columns, the width that column 1 must leave
        ' free in display mode 1.
        _Lsv_ColA_Width = _Lsv_Col0_Width + (_Lsv_Col2_Width * 2)
        _Lsv_FrameSize_W = lsv.Width - lsv.ClientSize.Width      ' 枠の幅を取得
        _Lsv_FrameSize_H = lsv.Height - lsv.ClientSize.Height    ' 枠の高さを取得
        ' The minimum unused space is the frame, plus the header for height; the maximum adds the
        ' vertical scroll bar width or horizontal scroll bar height, for when not all rows fit.
        _Lsv_MinUnused_W = _Lsv_FrameSize_W
        _Lsv_MinUnused_H = _Lsv_FrameSize_H + _Lsv_LabelHeight
        _Lsv_MaxUnused_W = _Lsv_FrameSize_W + System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
        _Lsv_MaxUnused_H = _Lsv_FrameSize_H + System.Windows.Forms.SystemInformation.HorizontalScrollBarHeight +
                           _Lsv_LabelHeight
        lsv.Dispose()

        Dim ii As Integer
        ' The top row index is saved, the view scrolled to row 0 before the font change, and the
        ' saved top row restored afterwards; ii stays 0 when there is no top item.
        If Not ListView.TopItem Is Nothing Then
            ii = ListView.TopItem.Index
        End If
        If ListView.Items.Count <> 0 Then
            ListView.TopItem = ListView.Items(0)
        End If

        ListView.Font = New Font(_Lsv_FontName, ftSz, FontStyle.Regular)

        If ii <> 0 Then
            ListView.TopItem = ListView.Items(ii)
        End If

    End Sub

    ' [表示モード]Lsv_DisplayModeによるカラム幅調整とコントロール制御
    Private Sub Lsv_Display_Control(ByVal idx As Integer)

        ' A count equal to idx means nothing was added: beep and leave selection and columns
        ' unchanged.
        If ListView.Items.Count = idx Then
            Beep()
            Exit Sub
        End If

        _Lsv_DupCheckFlg = True

        With ListView

            ' Selectionを解除
            .SelectedItems.Clear()

            ' 可視領域を調整
            .EnsureVisible(idx)

            '' Focus設定
            .Items(idx).Focused = True

            '' Selection設定
            .Items(idx).Selected = True

            .Select()
            ' Written directly rather than through Lbl_Items_Update, so the label shows the exact
            ' count even when it is not a multiple of 13.
            Lbl_Items.Text = String.Format(_LblItemsFormat, .Items.Count)

        End With

        ' After rows are added the erase button is enabled and Btn_Exec re-evaluated.
        Btn_Erase.Enabled = True
        Btn_Exec_Control()

        ' Passes False because callers such as Open_File already hold BeginUpdate around this
        ' call.
        Lsv_DisplayMode_Control(False)

    End Sub

    ' [表示モード]Lsv_DisplayModeによるカラムの幅調整
    ' ListViewの表示最大限に列幅を調整する
    Private Sub Lsv_DisplayMode_Control(ByVal update As Boolean)

        ' Display mode 0 leaves columns and lamps as they are.
        If _Lsv_DisplayMode = 0 Then Exit Sub

        ModeLamp_Control()

        ' カラム幅の変更中はColumnWidthChangedイベントを一時無効化
        RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged

        ' BeginUpdate here only when the caller asks, paired with the EndUpdate below.
        If update Then ListView.BeginUpdate()

        With ListView

            ' 少しでも変化がある場合にのみ代入を行わせる

            ' データカラムを表示する
            If .Columns(2).Width <> _Lsv_Col2_Width Then
                ' Columns 2 and 3 both take the measured date width; they are written only when
                ' column 2 differs.
                .Columns(2).Width = _Lsv_Col2_Width
                .Columns(3).Width = _Lsv_Col2_Width
            End If

            ' Mode 1 lets column 1 fill the space beside the icon and date columns; any other
            ' non-zero mode gives column 0 the full width as the path column and hides column 1.
            If _Lsv_DisplayMode = 1 Then

                ' データカラムを表示後カラムサイズを設定する
                _Lsv_DisplayRows = (.Height - _Lsv_MinUnused_H) \ _Lsv_Row_Height

                ' E.g. height 300, MinUnused_H 30 and row height 17 give 270 \ 17 = 15 rows; with
                ' 15 items or fewer no scroll bar space is kept, so width 500, MinUnused_W 4 and
                ' ColA 260 give column 1 a width of 236, or 219 when a 17-pixel scroll bar is
                ' reserved.
                If _Lsv_DisplayRows >= .Items.Count Then

                    '' 全行が表示できる場合、スクロールバー幅分の余白を生じさせない
                    .Columns(1).Width = .Width - _Lsv_MinUnused_W - _Lsv_ColA_Width

                Else

                    '' スクロールバー幅分の余白を生じさせる
                    .Columns(1).Width = .Width - _Lsv_MaxUnused_W - _Lsv_ColA_Width

                End If

                ' Column 0 is reset to the icon width, with its header text cleared, only when its
                ' width differs.
                If .Columns(0).Width <> _Lsv_Col0_Width Then
                    .Columns(0).Text = ""
                    .Columns(0).Width = _Lsv_Col0_Width
                End If

            Else

                ' データカラムを表示後カラムサイズを設定する
                _Lsv_DisplayRows = (.Height - _Lsv_MaxUnused_H) \ _Lsv_Row_Height

                ' This mode counts rows against the larger unused height, which also subtracts the
                ' horizontal scroll bar height.
                If _Lsv_DisplayRows >= .Items.Count Then

                    .Columns(0).Width = .Width - _Lsv_MinUnused_W

                Else

                    .Columns(0).Width = .Width - _Lsv_MaxUnused_W

                End If

                .Columns(0).Text = "パス"

                ' Column 1 is hidden at width 0 in this mode.
                If .Columns(1).Width <> 0 Then
                    .Columns(1).Width = 0
                End If

            End If

        End With

        ' Ends the update only when this call began it.
        If update Then ListView.EndUpdate()

        ' ColumnWidthChangedイベントの再開
        AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged

    End Sub

End Class
