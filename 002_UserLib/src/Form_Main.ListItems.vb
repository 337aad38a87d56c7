' Manages the main form's file list: it adds dropped files and folders, refreshes and removes
' rows, colors them, and sets up the tooltips and combo boxes around the list. Lsv_SetInfo
' measures a throwaway ListView and stores row height, header height and frame sizes in the _Lsv_
' fields, which Lsv_DisplayMode_Control later uses to size the columns. Any method that adds or
' removes rows calls Lsv_DisplayMode_Control and resets the item-count label. _Lsv_DupCheckFlg is
' set once the list has rows and cleared when it empties, and Lsv_AddRange checks for duplicates
' only while it is set. Bulk changes sit inside BeginUpdate/EndUpdate pairs, which Lsv_LimitCheck
' briefly closes and reopens around its warning.
Option Explicit On
Option Infer On
Imports System
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Diagnostics    'Processクラス
Imports System.Threading      '軽快動作用
Imports Microsoft.Win32

Partial Public Class Form_Main
  Inherits Form

    ''' <summary>
    ''' Refreshes the tooltips of the three attribute labels, Lbl_Attr_R, Lbl_Attr_H and Lbl_Attr_S,
    ''' whose last letter comes from "RHS".Substring(i, 1). The text is short when _onToolTipActive
    ''' is set and longer otherwise, and shows each attribute's current state from _AttrType(i).
    ''' </summary>
    Private Sub Attr_ToolTip_Change()                           'チェックボックス ツールチップの更新
      Dim str As String
      Dim Tipstr() As String = {"Read Only", "Hide", "System"}
      Dim i As Integer
      For i = 0 To 2
        If _onToolTipActive Then
          str = String.Format("{0} ({1})", Tipstr(i), OnOffText(_AttrType(i)))
        Else
          str = String.Format("[ {0} ] -{1}-", Tipstr(i), OnOffText(_AttrType(i))) & _
                vbCr & Space(2) & "読み込むファイルの属性を設定します。"
        End If
        ToolTip.SetToolTip(Me.Controls("Lbl_Attr_" & "RHS".Substring(i, 1)), str)
      Next
    End Sub

    ''' <summary>
    ''' The open button's tooltip has two lines: the first from the current _List_FileMode, the
    ''' second from column index 1 when the mode is 0 and index 0 otherwise, because Convert.ToInt32
    ''' turns True into 1.
    ''' </summary>
    Private Sub ListMode_ToolTip_Change()                       'ModeSW部 ツールチップの更新
      Dim str As String                                  '読込開始ボタンの内容
      str = _ToolTip_Text(0, _List_FileMode) & "を開きます。" & vbCrLf & _
            _ToolTip_Text(0, Convert.ToInt32(_List_FileMode = 0)) & "を開きます。"
      ToolTip.SetToolTip(Btn_Open, str)
      ToolTip.SetToolTip(Btn_TreeMode, _ToolTip_Text(1, _List_TreeMode))
      ToolTip.SetToolTip(Btn_FileMode, _ToolTip_Text(2, _List_FileMode))
      ToolTip.SetToolTip(Btn_ChckMode, _ToolTip_Text(3, _List_ChckMode))
    End Sub

    ''' <summary>
    ''' Returns True only for an existing file whose lower-cased extension plus a trailing dot is
    ''' not in the dotted list. For example, "a.DLL" becomes ".dll.", which is found, so the result
    ''' is False. A folder or a missing path gives False. A file with no extension yields ".", which
    ''' matches at index 0, so it also gives False.
    ''' </summary>
    Private Function CheckExtension(TargetPath As String) As Boolean    '拡張子チェック（実行型以外のパス=True）
      Return File.Exists(TargetPath) AndAlso (".exe.com.obj.bat.cmd.vbs.vbe.js.jse.wsf.wsh.msc.jar.hta.scr.cpl.lnk.url.acm.ocx.ax.cpa.cpi.cpx.dump.ebd.etl.iec.ime.lex.lrc.man.mod.mof.mui.nls.nt.olb.pro.resources.resx.rom.rs.rsp.sdi.sep.tbl.tlb.tsk.tsp.uce.vp.dll.sys.drv.rat.inf.msi.".IndexOf((Path.GetExtension(TargetPath) & ".").ToLower()) = -1)
    End Function

    ''' <summary>
    ''' CheckFlg starts True when no form other than this one is open, and the newest open form is
    ''' activated otherwise. The function returns False only when no other form is open and no
    ''' dialog is active (_onDialogForm off). Every True result beeps, so callers can treat True as
    ''' "busy, ignore the action".
    ''' </summary>
    Private Function CheckOpenForms() As Boolean                'Main_Form以外の開きフォームの有無
      Dim Frms = Application.OpenForms
      Dim CheckFlg As Boolean = If(Frms.Count = 0 OrElse ((Frms.Count = 1) AndAlso (Frms(0).Name = Me.Name)), True, False)
      If CheckFlg Then Activate() Else Frms(Frms.Count - 1).Activate()
      CheckFlg = If(Not _onDialogForm AndAlso CheckFlg, False, True)
      If CheckFlg Then Beep()
      Return CheckFlg
    End Function

    '=====================================================================
    '　強調色変更ON/OFF表示処理
    '=====================================================================
    Private Sub StripMenu_E_Control()
      ' The entry whose index equals _UseEmphasisColor is marked with the Indeterminate state, and
      ' every other entry is unchecked, so exactly one choice shows as active.
      For i As Integer = 0 To StripMenu_Emphasis.DropDownItems.Count - 1
        CType(StripMenu_Emphasis.DropDownItems(i), ToolStripMenuItem).CheckState = If(i = _UseEmphasisColor, CheckState.Indeterminate, CheckState.Unchecked)
      Next
    End Sub


    ''' <summary>
    ''' Builds a hidden, detailed ListView with the real font and image list and one sample row,
    ''' then reads its metrics. Columns set to width -1 size themselves to their content, the row's
    ''' Bounds.Y gives the header height, and Width minus ClientSize gives the frame.
    ''' </summary>
    Private Sub Lsv_SetInfo()                                   '各種サイズのセット
      Dim fz As Single = _Lsv_FontSize(_Lsv_FontSize_Id) / _FontSizeMpf             'ラベルや検索用フォントサイズ
      Dim lsv2 As New ListView                                'ListView解析用インスタンス
      With lsv2
        .View = View.Details
        .Font = New Font(_Lsv_FontName, fz, FontStyle.Regular)
        .Scrollable = False
        .SmallImageList = ImageList2                          'イメージリストの指定
        .Columns.Add("")
        .Columns.Add("")
        .Items.Add(New ListViewItem(New String() {"", "XXXXXXXX"}))   'サンプル項目追加
        .Items(0).ImageIndex = 0
        .Columns(0).Width = -1                                'サンプル項目列幅の自動設定
        .Columns(1).Width = -1                                'サブアイテム間スペース幅の取得
        _Lsv_LabelHeight = .Items(0).Bounds.Y                 'ヘッダーラベルの高さ

        _Lsv_Row_Height = .Items(0).Bounds.Height             '項目の高さ（ウィンドウ行数の設定）
        ' The icon column is the image width plus 5 pixels. The extension column width comes from
        ' the autosized "XXXXXXXX" sample.
        _Lsv_Col0_Width = .SmallImageList.ImageSize.Width + 5
        _Lsv_Col2_Width = .Columns(1).Width                    '拡張子のカラム幅
        _Lsv_ColA_Width = _Lsv_Col0_Width + _Lsv_Col2_Width

        _Lsv_FrameSize_W = .Width - .ClientSize.Width         'パネル枠の幅を算出
        _Lsv_FrameSize_H = .Height - .ClientSize.Height       'パネル枠の高さを算出
      End With
      ' The Min values assume no scrollbar and the Max values add the scrollbar size.
      ' Lsv_DisplayMode_Control picks between them depending on whether every row fits.
      _Lsv_MinUnused_W = _Lsv_FrameSize_W                     'Width変更用値の算出（カラム幅の自動計算用）
      _Lsv_MinUnused_H = _Lsv_FrameSize_H + _Lsv_LabelHeight
      _Lsv_MaxUnused_W = _Lsv_FrameSize_W + SystemInformation.VerticalScrollBarWidth
      _Lsv_MaxUnused_H = _Lsv_FrameSize_H + _
                         SystemInformation.HorizontalScrollBarHeight + _Lsv_LabelHeight   '主にドラッグ時のライン自動スクロール用
      lsv2.Dispose()                                          'ListView解析用インスタンス破棄

      Dim idx As Integer                                      '現在のウィンドウ上先頭番号
      ' The real list is scrolled to row 0 before its font changes, and the saved top row is
      ' restored afterwards, so the view stays at the same place under the new row height.
      If ListView.TopItem IsNot Nothing Then idx = ListView.TopItem.Index
      If ListView.Items.Count <> 0 Then ListView.TopItem = ListView.Items(0)
      ListView.Font = New Font(_Lsv_FontName, fz, FontStyle.Regular)
      If idx <> 0 Then ListView.TopItem = ListView.Items(idx)
    End Sub

    ''' <summary>
    ''' cnt is the row count from before an add. If it is unchanged, nothing was added and the
    ''' method only beeps. Otherwise the first new row, at index cnt, is scrolled into view, focused
    ''' and selected, and duplicate checking is switched on for later drops.
    ''' </summary>
    Private Sub Lsv_Display_Control(cnt As Integer)
      If ListView.Items.Count = cnt Then Beep() : Return
      _Lsv_DupCheckFlg = True
      With ListView
        .SelectedItems.Clear()
        .EnsureVisible(cnt)
        .Items(cnt).Focused = True
        .Items(cnt).Selected = True
        .Select()
        Lbl_Items.Text = String.Format(_LblItemsFormat, .Items.Count)
      End With
      Btn_Erase.Enabled = True
      Btn_Exec_Control()
      Lsv_DisplayMode_Control(False)
    End Sub

    '-----------------------------------------------------------------------
    '　表示モード変更処理
    '　　ListView.Width は変動しないものとする
    '-----------------------------------------------------------------------
    '　 パス列の幅設定方法は以下
    '　　 _Lsv_DisplayMode = 0 .. モード変更を行わない
    '       _Lsv_DisplayMode = 1 .. Windowsモードで計算。何列表示可能かを算出。(項目数が不足の場合は項目数全てを表示可能とする
    '       _Lsv_DisplayMode = 2 .. Pathモードでの計算。（常に_Lsv_DisplayRows行は表示される）
    '-----------------------------------------------------------------------
    Private Sub Lsv_DisplayMode_Control(update As Boolean)
      ' In Origin mode the column widths are left as they are.
      If _Lsv_DisplayMode = _DisplayMode.Origin Then Return
      ModeLamp_Control()
      ' The width-change handler is detached so that the widths set here do not run
      ' ListView_ColumnWidthChanged. It is reattached at the end.
      RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
      If update Then ListView.BeginUpdate()
      With ListView
        If .Columns(2).Width <> _Lsv_Col2_Width Then .Columns(2).Width = _Lsv_Col2_Width
        If _Lsv_DisplayMode = _DisplayMode.Smart Then
          ' Smart mode counts the rows that fit without a horizontal scrollbar. For example, a
          ' height of 200 with _Lsv_MinUnused_H 25 and a row height of 17 gives 175 \ 17 = 10
          ' rows. With 8 items they all fit, so the name column takes the width minus the frame
          ' only. With more items, the vertical scrollbar width is also taken off.
          _Lsv_DisplayRows = (.Height - _Lsv_MinUnused_H) \ _Lsv_Row_Height      'セット可能行数（スクロールバー表示なし）
          If _Lsv_DisplayRows >= .Items.Count Then
            .Columns(1).Width = .Width - _Lsv_MinUnused_W - _Lsv_ColA_Width     'Min でセット
          Else
            .Columns(1).Width = .Width - _Lsv_MaxUnused_W - _Lsv_ColA_Width     'Max でセット
          End If
          If .Columns(0).Width <> _Lsv_Col0_Width Then .Columns(0).Text = "" : .Columns(0).Width = _Lsv_Col0_Width
        Else
          ' Path mode counts rows as if a horizontal scrollbar were present. Column 0, which holds
          ' the full path, gets the whole width, and the name column is collapsed to 0.
          _Lsv_DisplayRows = (.Height - _Lsv_MaxUnused_H) \ _Lsv_Row_Height     'セット可能行数（スクロールバー表示あり）
          If _Lsv_DisplayRows >= .Items.Count Then     '項目数がセット可能行数より小さい
            .Columns(0).Width = .Width - _Lsv_MinUnused_W           'Min でセット
          Else                                         '項目数がセット可能行数より大きい
            .Columns(0).Width = .Width - _Lsv_MaxUnused_W           'Max でセット
          End If
          .Columns(0).Text = "パス"
          If .Columns(1).Width <> 0 Then .Columns(1).Width = 0               '拡張子のカラム幅を0に
        End If
      End With
      If update Then ListView.EndUpdate()
      AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
    End Sub

    ''' <summary>
    ''' Returns False while the list is under _List_RegistLimit. With update True, the caller is
    ''' inside BeginUpdate, so the layout is fixed up and drawing resumes before the warning
    ''' appears, then BeginUpdate is called again. state True means the limit was already reached
    ''' before adding, and False means it was hit during an add that is now stopping.
    ''' </summary>
    Private Function Lsv_LimitCheck(update As Boolean, state As Boolean) As Boolean
      If ListView.Items.Count < _List_RegistLimit Then Return False
      If update Then Lsv_DisplayMode_Control(False) : ListView.EndUpdate()
      Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
      Dim msg1 As String
      Dim msg2 As String
      If state Then
        msg1 = "リスト登録数が最大値に達しています。"
        msg2 = "これ以上リストに登録できません。"
      Else
        msg1 = "リスト登録数が最大値に達しました。"
        msg2 = "リスト登録を中止します。"
      End If
      ShowWarningMessage(msg1, msg2, _Msg_Cap)
      If update Then ListView.BeginUpdate()                   'メッセージボックスから戻ってきたら、再び開始
      Return True
    End Function

    Private Sub Lsv_Add(ByVal Fpath As String, id As Integer)
      If Lsv_LimitCheck(False, True) Then Return
      Dim fattr As Integer                                    'パス指定のファイル属性
      Dim attrOrg As Integer                                  '同 職館時の属性
      Try
        attrOrg = File.GetAttributes(Fpath)                   '１ファイル属性取得
        ' Mask 7 keeps the ReadOnly (1), Hidden (2) and System (4) bits. A row is skipped if it
        ' has any of these bits that _List_AttrType does not allow. For example, with
        ' _List_AttrType = 1, a hidden file gives 2 And Not 1 = 2, so it is skipped. A plain file
        ' gives 0 and always passes.
        fattr = attrOrg And 7
        If (fattr And (Not _List_AttrType)) <> 0 Then Return  '制御対象属性の解析、同型でない場合は除外
        ' The full attributes are kept, so the color step can also see bits such as ReparsePoint.
        fattr = attrOrg
      Catch ex As Exception
        ' If the attributes cannot be read, a tab-separated line with the time, method name and
        ' message is appended to _Err_File, a message box is shown, and no row is added.
        Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
          wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
        End Using
        MsgBox(MethodBase.GetCurrentMethod.Name & vbCrLf & vbCrLf & ex.Message)
        Return
      End Try

      Dim LsvItem As New ListViewItem                           '生成された ListView1 アイテム用の変数 (Dim で宣言) 
      With LsvItem
        .Text = Fpath                                                   'ListView の項目の表示テキスト設定
        ' Callers pass image 0 for files and 1 for folders. The columns are the full path, the
        ' file name and the extension.
        .ImageIndex = id
        .SubItems.Add(Path.GetFileName(Fpath))                'サブ項目テキストの設定
        .SubItems.Add(Path.GetExtension(Fpath))               'サブ項目テキストの設定
        '属性文字色の設定
        .SubItems(1).ForeColor = GetAttributeColor(fattr)     ' 更新の為の属性再取得を行わないよう値を引き回し
        ' For reparse points, the path column also gets the attribute color, not just the name
        ' column.
        If (fattr And (FileAttributes.ReparsePoint)) <> 0 Then
          .SubItems(0).ForeColor = GetAttributeColor(fattr)
        End If
      End With
      ListView.Items.Add(LsvItem)                                           'ListView にアイテムを追加
    End Sub
    '------------------------------------------------------------------------
    '　複数ファイルの追加（ドロップ時等のアクション）
    '------------------------------------------------------------------------
    Private Sub Lsv_AddRange()
      If Lsv_LimitCheck(False, True) Then Return
      Dim ChcKerr As Boolean                                  'リスト登録中止フラグ
      ' FcheckFlg is True when more than one path was dropped, and ShowFnfMessage receives it for
      ' a missing path.
      Dim FcheckFlg As Boolean = _DropFileList.Length <> 1
      Dim Lsv_Count As Integer = ListView.Items.Count         '現在アイテム数（表示位置制御用に一応取得）
      ' Tree mode 2 maps to SearchOption.AllDirectories (1) and any other mode to TopDirectoryOnly
      ' (0). Mode 0 never enumerates folder contents.
      Dim stp As SearchOption = CType(Convert.ToInt32(_List_TreeMode = 2), SearchOption)         'サブフォルダを含まない=0 / 含む=1
      Me.Cursor = Cursors.WaitCursor                          'マウスカーソルをビジー状態にする
      ListView.BeginUpdate()                                  '再描画しない
      ' Both branches run the same walk. This one also skips any path whose exact text already
      ' matches a row, because FindItemWithText is called with no subitems, start index 0 and no
      ' prefix search. The duplicate lookup is skipped while the list started empty.
      If _Lsv_DupCheckFlg Then
        Dim i As String
        Dim Dfld As String
        For Each Dfld In _DropFileList
          If File.Exists(Dfld) Then
            ' File mode 1 registers folders only and mode 0 files only. Any other value registers
            ' both.
            If (_List_FileMode <> 1) AndAlso IsNothing(ListView.FindItemWithText(Dfld, False, 0, False)) Then  'ファイルを登録しない場合、または登録済みならば、パス
              Lsv_Add(Dfld, 0)
              Lbl_Items_Update()
              If Lsv_LimitCheck(True, False) Then Exit For
            End If
          Else
            If Directory.Exists(Dfld) Then
              If (_List_FileMode <> 0) AndAlso IsNothing(ListView.FindItemWithText(Dfld, False, 0, False)) Then  'フォルダを登録しない場合、または登録済みならば、パス
                Lsv_Add(Dfld, 1)
                Lbl_Items_Update()
                If Lsv_LimitCheck(True, False) Then Exit For
              End If
              If _List_TreeMode <> 0 Then
                Try
                  ' Each entry is checked against the limit and for Escape, even when it was not
                  ' added. Either condition sets ChcKerr and jumps to NX, which ends the outer
                  ' loop too.
                  Dim FileList() As String = Directory.GetFileSystemEntries(Dfld, "*", stp)
                  For Each i In FileList
                    If File.Exists(i) Then
                      If (_List_FileMode <> 1) AndAlso IsNothing(ListView.FindItemWithText(i, False, 0, False)) Then  'ファイルを登録しない場合、または登録済みならば、パス
                        Lsv_Add(i, 0)
                        Lbl_Items_Update()
                      End If
                    Else
                      If (_List_FileMode <> 0) AndAlso IsNothing(ListView.FindItemWithText(i, False, 0, False)) Then  'フォルダを登録しない場合、または登録済みならば、パス
                        Lsv_Add(i, 1)
                        Lbl_Items_Update()
                      End If
                    End If
                    If Lsv_LimitCheck(True, False) OrElse WinMessage.KeyCheck(Me, Keys.Escape) Then ChcKerr = True : GoTo NX
                  Next
                Catch DNEx As DirectoryNotFoundException
                Catch ex As Exception
                  Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
                    wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
                  End Using
                  MsgBox(MethodBase.GetCurrentMethod.Name & vbCrLf & vbCrLf & ex.Message)
                End Try
              End If
            Else
              ' For a dropped path that is neither a file nor a folder, a Yes answer skips it and
              ' continues, and any other answer stops the whole drop.
              If ShowFnfMessage(Dfld, FcheckFlg) = vbYes Then GoTo NX
              Exit For
            End If
          End If
NX:       If ChcKerr Then Exit For
          If WinMessage.KeyCheck(Me, Keys.Escape) Then Exit For
        Next
      Else
        ' Same walk as above without the duplicate lookup, used while the list started empty.
        Dim i As String
        Dim Dfld As String
        For Each Dfld In _DropFileList
          If File.Exists(Dfld) Then
            If (_List_FileMode <> 1) Then
              Lsv_Add(Dfld, 0)
              Lbl_Items_Update()
              If Lsv_LimitCheck(True, False) Then Exit For
            End If
          Else
            If Directory.Exists(Dfld) Then
              If (_List_FileMode <> 0) Then
                Lsv_Add(Dfld, 1)
                Lbl_Items_Update()
                If Lsv_LimitCheck(True, False) Then Exit For
              End If
              If _List_TreeMode <> 0 Then
                Try
                  Dim FileList() As String = Directory.GetFileSystemEntries(Dfld, "*", stp)
                  For Each i In FileList
                    If File.Exists(i) Then
                      If (_List_FileMode <> 1) Then
                        Lsv_Add(i, 0)
                        Lbl_Items_Update()
                      End If
                    Else
                      If (_List_FileMode <> 0) Then
                        Lsv_Add(i, 1)
                        Lbl_Items_Update()
                      End If
                    End If
                    If Lsv_LimitCheck(True, False) OrElse WinMessage.KeyCheck(Me, Keys.Escape) Then ChcKerr = True : GoTo NX2
                  Next
                Catch DNEx As DirectoryNotFoundException
                Catch ex As Exception
                  Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
                    wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
                  End Using
                  MsgBox(MethodBase.GetCurrentMethod.Name & vbCrLf & vbCrLf & ex.Message)
                End Try
              End If
            Else
              If ShowFnfMessage(Dfld, FcheckFlg) = vbYes Then GoTo NX2
              Exit For
            End If
          End If
NX2:      If ChcKerr Then Exit For
          If WinMessage.KeyCheck(Me, Keys.Escape) Then Exit For
        Next
      End If
      ' Selects the first newly added row, or beeps if none was added, before drawing resumes.
      Lsv_Display_Control(Lsv_Count)
      ListView.EndUpdate()                                    '再描画
      Me.Cursor = Cursors.Default                             'マウスカーソルを元に戻す
    End Sub

    ''' <summary>
    ''' itm(0) holds the image index, and the path is itm(1) when state is 0 and itm(2) otherwise.
    ''' If Lsv is Nothing, a new row is appended and returned to the caller through ByRef. Otherwise
    ''' the existing row's three columns are rewritten, with SubItems(0) being the row text.
    ''' </summary>
    Private Sub Lsv_Set(state As Integer, ByRef Lsv As ListViewItem, itm() As String)
      Dim n As Integer = 1 + Convert.ToInt32(state <> 0)
      If IsNothing(Lsv) Then                     '新規
        Lsv = New ListViewItem
        With Lsv
          .Text = itm(n)
          .ImageIndex = Convert.ToInt32(itm(0))
          .SubItems.Add(Path.GetFileName(itm(n)))
          .SubItems.Add(Path.GetExtension(itm(n)))
        End With
        ListView.Items.Add(Lsv)
      Else                                       '更新
        With Lsv
          .SubItems(0).Text = itm(n)
          .SubItems(1).Text = Path.GetFileName(itm(n))
          .SubItems(2).Text = Path.GetExtension(itm(n))
        End With
      End If
    End Sub

    '------------------------------------------------------------------------
    '　登録アイテムの存在チェックおよび属性変更の更新反映
    '------------------------------------------------------------------------
    Private Sub Lsv_Refresh()
      ListView.BeginUpdate()
      ListView.SelectedItems.Clear()
      Dim fp As String
      ' Iterates over a copied array, so removing rows does not disturb the loop. Rows whose path
      ' no longer exists as a file or folder are dropped, and the rest lose their background
      ' highlight and get a name color based on their current attributes.
      For Each LsvItm As ListViewItem In ListView.Items.Cast(Of ListViewItem).ToArray
        fp = LsvItm.SubItems(0).Text                          'ファイルパス
        If Not (File.Exists(fp) OrElse Directory.Exists(fp)) Then                'ファイル存在チェック
          LsvItm.Remove()                                     '存在をしなくなった場合は削除
        Else                                                  'アイテム存在
          Try
            Dim OrgAttr As Integer = File.GetAttributes(fp)   '１ファイル属性取得
            '不要な装飾解除 ====================================================
            For i As Integer = 0 To ListView.Columns.Count - 1
              LsvItm.SubItems(i).BackColor = SystemColors.Window
            Next
            LsvItm.SubItems(1).ForeColor = GetAttributeColor(OrgAttr)                '属性によるアイテム色属性の変更
          Catch ex As Exception
            Using wr As New StreamWriter(_Err_File, True, Encoding.UTF8)
              wr.WriteLine(Now & vbTab & MethodBase.GetCurrentMethod.Name & vbTab & ex.Message)
            End Using
            MsgBox(MethodBase.GetCurrentMethod.Name & vbCrLf & vbCrLf & ex.Message)
          End Try
        End If
      Next
      Lsv_DisplayMode_Control(False)
      Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
      'ファイルの存在しないパスを削除した場合の処理
      If ListView.Items.Count <> 0 Then
        ListView.Items(0).Focused = True
        ListView.Items(0).Selected = True
      Else
        _Lsv_DupCheckFlg = False
        Btn_Erase.Enabled = False
      End If
      Btn_Exec_Control()
      ListView.EndUpdate()
    End Sub

    Private Sub Lsv_Delete(state As Boolean)
      Dim Bcolor As Color
      Dim PrevCnt As Integer = ListView.Items.Count
      Dim Selidx As Integer
      Dim SelItem As ListViewItem = ListView.FocusedItem
      With ListView
        Try
          ' FocusedItem is Nothing when no row has focus, and the resulting exception sets Selidx
          ' to -1, meaning "reselect nothing".
          Selidx = .FocusedItem.Index
        Catch ex As Exception
          Selidx = -1
        End Try
        .BeginUpdate()
        ' state True removes only processed rows, those whose name column has the success or undo
        ' background. If none match, the method beeps and leaves. state False removes the selected
        ' rows.
        If state Then                                       '結果のみの場合
          For Each item As ListViewItem In .Items.Cast(Of ListViewItem).ToArray                'Removeを使用する場合の事故対策として、こちらを採用
            Bcolor = item.SubItems(1).BackColor
            If (Bcolor = _BackColorSuccess OrElse Bcolor = _BackColorUndo) Then item.Remove()
          Next
          If PrevCnt = .Items.Count Then                    '削除対象が無かった場合
            .EndUpdate()
            Beep()
            Return
          End If
        Else                                                'アクティブ要素の選択項目の場合
          For Each item As ListViewItem In .SelectedItems
            item.Remove()
          Next
        End If
        If .Items.Count <> 0 Then                           '残要素がある場合
          ' The focused row while it is left (Mono moves FocusedItem to its old index), else FocusedItem by IndexOf (Mono keeps Index stale).
          If (Selidx <> -1) Then .Items(.Items.IndexOf(If(.Items.Contains(SelItem), SelItem, .FocusedItem))).Selected = True
        Else                                                '残り要素なし
          _Lsv_DupCheckFlg = False
        End If
        Lsv_DisplayMode_Control(False)
        Lbl_Items.Text = String.Format(_LblItemsFormat, .Items.Count)
        Btn_Exec_Control()
        .EndUpdate()
      End With
    End Sub

    ''' <summary>
    ''' Passes update True, so the column resize after clearing is wrapped in its own
    ''' BeginUpdate/EndUpdate.
    ''' </summary>
    Private Sub Lsv_Clear()
      ListView.Items.Clear()
      Lsv_DisplayMode_Control(True)
      Lbl_Items.Text = String.Format(_LblItemsFormat, 0)
      Btn_Erase.Enabled = False
      Btn_Exec_Control()
      _Lsv_DupCheckFlg = False
    End Sub

    Private Sub Lsv_BackColor_Clear()
      Dim j As Integer
      For Each Lsv As ListViewItem In ListView.Items
        For j = 0 To Lsv.SubItems.Count - 1
          ' Color.Empty lets each cell fall back to the ListView's own background.
          Lsv.SubItems(j).BackColor = Color.Empty
        Next
      Next
    End Sub

    Private Sub Lsv_BackColor_Set(ByRef Lsv As ListViewItem, Bcolor As Color)
      ' With emphasis color 0 (off), rows keep their background.
      If _UseEmphasisColor = 0 Then Return
      For j As Integer = 0 To Lsv.SubItems.Count - 1
        Lsv.SubItems(j).BackColor = Bcolor
      Next
    End Sub

    ''' <summary>
    ''' Ends a drag in progress and returns the last highlighted row, _Lsv_PrevIndex, to the default
    ''' background.
    ''' </summary>
    Private Sub Lsv_DragColor_Control()
      If _Lsv_DragState Then
        _Lsv_DragState = False
        Lsv_Dragcolor_Change(_Lsv_PrevIndex)
      End If
    End Sub

    '------------------------------------------------------------------------
    '　ドラッグ範囲中のアイテム色変更
    '------------------------------------------------------------------------
    Private Sub Lsv_Dragcolor_Change(index As Integer, Optional Bcolor As Color = Nothing)
      If _UseEmphasisColor = 0 Then Return
      If Bcolor.IsEmpty Then Bcolor = SystemColors.Window
      Dim LsvItem As ListViewItem = ListView.Items(index)
      If LsvItem.SubItems(0).BackColor = Bcolor Then Return
      For i As Integer = 0 To LsvItem.SubItems.Count - 1
        LsvItem.SubItems(i).BackColor = Bcolor
      Next
    End Sub

    Private Sub ShowOnlyResults()
      ListView.BeginUpdate()
      Dim RmCnt As Integer
      For Each Lsv As ListViewItem In ListView.Items.Cast(Of ListViewItem).ToArray          'Removeを使用する場合も削除行の上 / 下消失対策として、こちらを採用
        ' Rows whose name column still has the window background count as unprocessed and are
        ' removed from a copied snapshot. If nothing was removed, the method beeps and skips the
        ' layout update.
        If Lsv.SubItems(1).BackColor = SystemColors.Window Then Lsv.Remove() : RmCnt += 1  '白色（未処理）のアイテムをListから削除
      Next
      If RmCnt = 0 Then Beep() Else Lsv_DisplayMode_Control(False)
      ListView.EndUpdate()
      Lbl_Items.Text = String.Format(_LblItemsFormat, ListView.Items.Count)
      Dim fg As Boolean = ListView.Items.Count <> 0
      Btn_Erase.Enabled = fg
      Btn_Exec_Control()
      ' Duplicate checking and the erase button stay on only while rows remain.
      _Lsv_DupCheckFlg = fg
    End Sub
    '========================================================================
    '　コンボボックス表示コントロール（main_FormLoad()で呼ばれる）
    '========================================================================
    Private Sub Cmb_ButtonControl()
      ' Each combo's font is set to Nothing first and then reassigned, so the font is applied
      ' again even when the value is unchanged.
      Cmb_File.Font = Nothing                                          'セットNG時再設定による処理の確実化
      Cmb_File.Font = Me.Font
      Cmb_Ext.Font = Nothing
      Cmb_Ext.Font = Me.Font
      Cmb_Text_1.Font = Nothing
      Cmb_Text_1.Font = Me.Font
      Cmb_Text_2.Font = Nothing
      Cmb_Text_2.Font = Me.Font
      Cmb_Num.Font = Nothing
      Cmb_Num.Font = _Cmb_Num_Font                            '右付き。但し、レイアウトを考慮し左詰表示
      ' The number combo is widened by a scrollbar width on top of _Cmb_Num_BaseWidth.
      Cmb_Num.Width = _Cmb_Num_BaseWidth + SystemInformation.VerticalScrollBarWidth  '_Cmb_Num_Font 仮対処（幅拡張）
    End Sub
    '========================================================================
    '　Cmb_File 初期設定
    '========================================================================
    Private Sub Cmb_File_Initialize()
      ' Seventeen entries (indices 0 to 16) bind text as the display and id as the value. The ids
      ' are not in list order: for example, id 4 is fourth and id 3 is fifth.
      Dim mf(16) As Form_Main.MenuField                               ' 構造体配列を宣言する
      mf(0) = New Form_Main.MenuField(0, "変換なし")
      mf(1) = New Form_Main.MenuField(1, "全て大文字")
      mf(2) = New Form_Main.MenuField(2, "全て小文字")
      mf(3) = New Form_Main.MenuField(4, "先頭のみ大文字")
      mf(4) = New Form_Main.MenuField(3, "各単語の先頭を大文字")
      mf(5) = New Form_Main.MenuField(10, "先頭に文字を挿入")
      mf(6) = New Form_Main.MenuField(11, "末尾に文字を追加")
      mf(7) = New Form_Main.MenuField(20, "指定文字の置換")
      mf(8) = New Form_Main.MenuField(21, "指定文字の削除")
      mf(9) = New Form_Main.MenuField(30, "指定文字(*)の置換")
      mf(10) = New Form_Main.MenuField(31, "指定文字(*)の削除")
      mf(11) = New Form_Main.MenuField(40, "先頭の指定文字数を残す")
      mf(12) = New Form_Main.MenuField(41, "先頭の指定文字数を削除")
      mf(13) = New Form_Main.MenuField(50, "末尾の指定文字数を残す")
      mf(14) = New Form_Main.MenuField(51, "末尾の指定文字数を削除")
      mf(15) = New Form_Main.MenuField(5, "作成日時に変更")
      mf(16) = New Form_Main.MenuField(6, "更新日時に変更")
      Cmb_File.DisplayMember = "text"                     '表示するプロパティ名
      Cmb_File.ValueMember = "id"                         '実際の値となるプロパティ名
      Cmb_File.DataSource = mf                            '配列をリストに指定する
      ' Selects by id, not by position, so id 2 picks the third entry.
      Cmb_File.SelectedValue = 2                          '選択(設定)値
    End Sub
    Private Sub Cmb_File_ForeColorSet()      'Cmb_Fileの文字色セット
      ' DirectCast needs SelectedValue to be a boxed Integer, which the MenuField binding above
      ' supplies. Ids below 5 keep the normal text color, and 5 and 6 get their own colors. Higher
      ' ids ending in 0, such as 40, are blue, and the others, such as 21 (21 Mod 10 = 1), are
      ' red.
      Dim ChckValue As Integer = DirectCast(Cmb_File.SelectedValue, Integer)
      Select Case ChckValue
        Case Is < 5 : Cmb_File.ForeColor = SystemColors.WindowText
        Case 5 : Cmb_File.ForeColor = Color.ForestGreen               'ID 5
        Case 6 : Cmb_File.ForeColor = Color.MediumVioletRed           'ID 6
        Case Else
          If (ChckValue Mod 10) <> 0 Then
            Cmb_File.ForeColor = Color.Red
          Else
            Cmb_File.ForeColor = Color.Blue
          End If
      End Select
    End Sub

End Class
