' Backs a modal settings dialog that edits the public fields and the ColorName array which its
' caller fills in. Show fills the combo boxes, maps the stored values to list indices, takes
' snapshots of every page and then opens the dialog; Me_Load sets fonts, sizes and hover colors
' and attaches the change handlers. Each of those handlers calls Btn_OK_Control, which compares
' the live controls with the snapshots and shows OK only while something differs. Color edits go
' into ColorName only through Btn_Change, and the other fields are written back only when the
' dialog closes with OK.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Reflection

Partial Public Class Form_F1
#Region "変数"
    Public ColorName(9) As String       '色（名前で管理）
    Public Log_CheckSize As Integer     'ログファイルのサイズをチェックする容量
    Public Log_LeaveCount As Integer    'ログファイルの整理時に残す件数
    Public Log_MaxCount As Integer      'ログファイルに書き込みするデータ件数
    Public Lsv_FontName As String       'リストビューのフォント名
    Public Lsv_FontSize_Id As Integer   'リストビューのフォントサイズインデックス
    Public Lsv_FontSize() As Single     'リストビューのフォントサイズ

    ''' <summary>
    ''' Screen DPI divided by 96, set in Me_Load; 1 at 96 DPI and 1.25 at 120 DPI.
    ''' </summary>
    Private _FontSizeMpf As Single      '画面設定用フォントサイズ倍率
    Private _Alt As Boolean             'Altキーとショートカットキーを同時押しされたか
    ''' <summary>
    ''' Copy of ColorName taken in Show before the dialog opens; CheckColorName compares against it.
    ''' </summary>
    Private _ColorName() As String      '色（チェック用）
    ''' <summary>
    ''' Snapshots from CheckedState, ExtPageValue and LogPageValue, taken in Show and compared by
    ''' Btn_OK_Control.
    ''' </summary>
    Private _CheckStatus As Integer     '基本設定のチェックボックス状態
    Private _ExtPageValue As Integer    '拡張設定の状態
    Private _LogPageValue As Integer    'ログタブの状態
    ''' <summary>
    ''' Indexed directly by Trk_Emphasis.Value, so that track bar must stay within 0 to 3.
    ''' </summary>
    Private _EmphasisText As String() = {"なし", "淡い", "標準", "濃い"}
    ''' <summary>
    ''' Scroll bar width that the log combo widths are currently adjusted to; Me_Load starts it at
    ''' 16.
    ''' </summary>
    Private _BaseScrollBarWidth As Integer
#End Region

#Region "内部関数"
    '************************************************************************************************
    '機能      : コンボボックスのフォント設定を行う
    '************************************************************************************************
    Private Sub ComboBoxFontSetting()
        Const BElFontSize As Single = 9.75
        Const ElFontSize As Single = 10.5
        Dim Fs1, Fs2 As Single
        Dim Fnt As Font
        Fs1 = BElFontSize
        Fs2 = ElFontSize
        ' The base sizes are divided by the DPI ratio: at 120 DPI, 9.75 / 1.25 = 7.8 and 10.5 /
        ' 1.25 = 8.4 go to GetNearFontSize.
        If _FontSizeMpf <> 1 Then
            Fs1 = GetNearFontSize(Fs1 / _FontSizeMpf)
            Fs2 = GetNearFontSize(Fs2 / _FontSizeMpf)
        End If
        Lbl_Point.Font = New Font("Tahoma", Fs1)
        ' Only controls whose runtime type is named ComboBoxEx are changed. Those on Tab_Log get
        ' Lucida Console at the larger size, and those on every other page share one Verdana font.
        For Each t_Cnt As Control In TabControl.TabPages
            If t_Cnt.Name = "Tab_Log" Then
                Fnt = New Font("Lucida Console", Fs2)
            Else
                Fnt = New Font("Verdana", Fs1)
            End If
            For Each cnt_t As Control In t_Cnt.Controls
                If cnt_t.GetType.Name = "ComboBoxEx" Then
                    cnt_t.Font = Nothing
                    cnt_t.Font = Fnt
                End If
            Next
        Next
        ' Selects the three pages one after another and leaves Tab_Font selected. When this runs
        ' from Me_SystemColorsChanged the tab handlers are already attached, so each switch can
        ' run them.
        TabControl.SelectTab(Tab_Log)
        TabControl.SelectTab(Tab_Color)
        TabControl.SelectTab(Tab_Font)
        AdjustScrollBarWidth()
    End Sub
    '************************************************************************************************
    '機能      : スクロールバー幅に関するフォームコントロールの幅ズレを調整する
    '
    '機能説明  : デバイスコンテキストのサイズを変更した時に、幅のズレを調整する
    '
    '備考      : スクロールバー幅が変わるようなデバイスコンテキストのサイズ変更時のみ・・・
    '************************************************************************************************
    Private Sub AdjustScrollBarWidth()
        ' Only the change since the last adjustment is applied, and it is added to the base value.
        ' A second call with an unchanged system width does nothing, while a move from 16 to 20
        ' widens each of the three log combos by 4 once.
        Dim Df As Integer = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - _BaseScrollBarWidth
        If Df <> 0 Then
            Cmb_Size.Width += Df
            Cmb_Leave.Width += Df
            Cmb_Count.Width += Df
            _BaseScrollBarWidth += Df
        End If
    End Sub
    '************************************************************************************************
    '機能      : 基本タブ内にあるチェックボックスのチェック状態を数値化して返す
    '
    '戻り値    : チェック状態を数値変換した値
    '
    '機能説明  : 基本タブ内にあるチェックボックスのチェック状態を数値化して返す
    '************************************************************************************************
    Private Function CheckedState() As Integer
        Dim Pow As Integer
        Dim Val As Integer
        ' Every control on Tab_Base must be a CheckBoxSL, or the cast throws. Each box adds its
        ' CheckState (0, 1 or 2) as one decimal digit in collection order, so Unchecked, Checked,
        ' Indeterminate gives 0 + 10 + 200 = 210.
        For Each chk As Control In Tab_Base.Controls
            Val += Convert.ToInt32(CType(chk, CheckBoxSL).CheckState * 10 ^ Pow)
            Pow += 1 '右移動の為で必要（1  10  100）
        Next
        Return Val
    End Function

    '************************************************************************************************
    '機能      : 拡張タブのコントロール値を処理値に変換して返す
    '************************************************************************************************
    Private Function ExtPageValue() As Integer
        ' Packs emphasis into ones, CtrlUpDown into tens and GridLines into hundreds, so emphasis
        ' 2 with only CtrlUpDown checked gives 12.
        Dim Val As Integer = Trk_Emphasis.Value
        Val += 10 * CInt(Chk_CtrlUpDown.CheckState)
        Val += 100 * CInt(Chk_GridLines.CheckState)
        Return Val
    End Function

    '************************************************************************************************
    '機能      : ログタブのコントロール値を処理値に変換して返す
    '************************************************************************************************
    Private Function LogPageValue() As Integer
        ' Each index is 0 to 4, so the three never overlap: size 2, leave 1, count 3 gives 213.
        Dim Val As Integer = Cmb_Count.SelectedIndex
        Val += 10 * (Cmb_Leave.SelectedIndex)
        Val += 100 * Cmb_Size.SelectedIndex
        Return Val
    End Function

    ''' <summary>
    ''' Returns True as soon as any slot differs from the snapshot in _ColorName, which Show must
    ''' have set before this is called.
    ''' </summary>
    Private Function CheckColorName() As Boolean
        For Col As Integer = 0 To ColorName.Length - 1
            If ColorName(Col) <> _ColorName(Col) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' OK appears when any page differs from its snapshot, and it disappears again once every
    ''' change is undone.
    ''' </summary>
    Private Sub Btn_OK_Control()
        Dim V As Integer
        If Lsv_FontSize_Id <> Trk_FontSize.Value OrElse
           Lsv_FontName <> Cmb_FontName.Text OrElse
           _CheckStatus <> CheckedState() OrElse
           _ExtPageValue <> ExtPageValue() OrElse
           _LogPageValue <> LogPageValue() OrElse
           CheckColorName() = True Then
            V = 1
        End If
        Btn_OK.Visible = (V <> 0)
    End Sub
#End Region

#Region "公開関数"
    Public Overloads Sub Show(Owner As System.Windows.Forms.IWin32Window, alt As Boolean)
        Dim ItemIndex As Integer
        ' Paired with ResumeLayout at the end of Me_Load, which runs inside ShowDialog.
        SuspendLayout()
        ' Needs to be set before ShowDialog because Me_Load reads it to choose the starting tab.
        _Alt = alt
        Lbl_Emphasis.Text = _EmphasisText(Trk_Emphasis.Value)
        With Cmb_Size.Items
            .AddRange(New Object() {"  4,096", "  8,192", " 16,384", " 32,768", " 65,536"})
        End With

        With Cmb_Leave.Items
            .AddRange(New Object() {" 1", " 2", " 3", " 4", " 5"})
        End With

        With Cmb_Count.Items
            .AddRange(New Object() {"   5", "  10", "  20", "  50", " 100"})
        End With

        ' Sizes are clamped to the 4,096 to 65,536 range of the list before the index is worked
        ' out.
        If Log_CheckSize <= 4096 Then
            ItemIndex = 0
        ElseIf Log_CheckSize >= 65536 Then
            ItemIndex = 4
        Else
            ' Integer division comes before the log, and the log is rounded down, so in-between
            ' sizes fall to a smaller step. 16384 \ 4096 = 4 gives index 2, and 12288 \ 4096 = 3
            ' gives index 1.
            ItemIndex = Convert.ToInt32(Math.Floor(Math.Log(Log_CheckSize \ 4096) / Math.Log(2)))
        End If
        Cmb_Size.SelectedIndex = ItemIndex

        ' The leave count is clamped to 1 to 5, and the index is the count minus one, so 3 gives
        ' index 2.
        If Log_LeaveCount <= 1 Then
            ItemIndex = 0
        ElseIf Log_LeaveCount >= 5 Then
            ItemIndex = 4
        Else
            ItemIndex = Log_LeaveCount - 1
        End If
        Cmb_Leave.SelectedIndex = ItemIndex

        If Log_MaxCount <= 5 Then
            ItemIndex = 0
        ElseIf Log_MaxCount >= 100 Then
            ItemIndex = 4
        Else
            ' Scans down from 100 to the first entry not greater than the stored count, rounding
            ' down. A count of 30 fails at 100 and 50 and stops at 20 (index 2). A count of 7
            ' fails at 10, the index drops to 0 and the loop ends on 5.
            ItemIndex = 4
            Do
                If Log_MaxCount >= Convert.ToInt32(Cmb_Count.Items(ItemIndex).ToString) Then
                    Exit Do
                End If
                ItemIndex -= 1
            Loop While ItemIndex >= 1
        End If
        Cmb_Count.SelectedIndex = ItemIndex


        Dim tcol As Color
        ' The standard values of the Color type converter are the known color names, which are
        ' what Color.FromName later resolves.
        For Each tcol In TypeDescriptor.GetConverter(GetType(Color)).GetStandardValues
            Cmb_Name.Items.Add(tcol.Name)
        Next

        With Cmb_Type.Items
            .AddRange(New String() {"Attribute (Read Only)", "Attribute (Hide)", "Attribute (System)", "itemsCount", "Success", "Failure", "Break", "Undo", "Hover (Main)", "Hover (Sub)"})
        End With

        Cmb_Type.SelectedIndex = 0
        Dim efName = New String() {"Calibri", "Cambria", "Meiryo UI", "Segoe UI", "Century", "IPA Pゴシック", "MeiryoKe_PGothic", "MeiryoKe_UIGothic", "Yu Gothic UI"}
        With Cmb_FontName.Items
            .AddRange(New String() {"Arial", "Microsoft Sans Serif", "MS UI Gothic", "Palatino Linotype", "Tahoma", "Times New Roman", "Verdana", "ＭＳ Ｐゴシック"})
        End With

        Dim ifc As InstalledFontCollection
        ifc = New InstalledFontCollection

        ' Fonts in efName are added only if installed, while the fixed list is always offered.
        For Each ff As FontFamily In ifc.Families
            If Array.IndexOf(efName, ff.Name) <> -1 Then
                Cmb_FontName.Items.Add(ff.Name)
            End If
        Next

        'オブジェクトの解放
        ifc.Dispose()
        Cmb_FontName.Sorted = True
        ' If the saved font is in neither list it is added and selected, so the current choice
        ' always appears.
        Cmb_FontName.SelectedItem = Lsv_FontName
        If Cmb_FontName.SelectedItem Is Nothing Then
            Cmb_FontName.Items.Add(Lsv_FontName)
            Cmb_FontName.SelectedItem = Lsv_FontName
        End If

        ' Lsv_FontSize_Id must lie within the Lsv_FontSize array, or setting Value throws.
        Trk_FontSize.Maximum = Lsv_FontSize.Length - 1
        Trk_FontSize.Value = Lsv_FontSize_Id
        Lbl_Point.Text = String.Format("{0:0.00}", Lsv_FontSize(Lsv_FontSize_Id))
        ' The snapshots are taken after all initial values are set, so the dialog opens with OK
        ' hidden.
        _CheckStatus = CheckedState()
        _ExtPageValue = ExtPageValue()
        _LogPageValue = LogPageValue()
        _ColorName = CType(ColorName.Clone, String())
        Btn_Change.Visible = False
        Btn_OK.Visible = False
        ShowDialog(Owner)

        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' Values are rebuilt from the list positions, so a stored size of 12288 that came in
            ' as index 1 is saved as 8192, and a count of 30 is saved as 20.
            Log_CheckSize = Convert.ToInt32(4096 * 2 ^ Cmb_Size.SelectedIndex)
            Log_LeaveCount = Cmb_Leave.SelectedIndex + 1
            Log_MaxCount = Convert.ToInt32(Cmb_Count.SelectedItem)
            Lsv_FontName = Cmb_FontName.Text
            Lsv_FontSize_Id = Trk_FontSize.Value
        End If
    End Sub
#End Region

#Region "内部イベント"
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Needs a non-null Owner, which Show passes to ShowDialog.
        Font = Owner.Font
        ' Must be set before ComboBoxFontSetting, which calls AdjustScrollBarWidth.
        _BaseScrollBarWidth = 16
        Using g As Graphics = CreateGraphics()
            _FontSizeMpf = g.DpiX / 96
        End Using
        ComboBoxFontSetting()
        ' Each label is sized to the height of the combo beside it after the combo fonts have been
        ' set.
        Label_L2.FixHeight = Cmb_Size.Height
        Label_L3.FixHeight = Cmb_Leave.Height
        Label_L5.FixHeight = Cmb_Count.Height
        Label_C1.Height = Cmb_Type.Height
        Label_C2.Height = Cmb_Name.Height
        Label_F1.Height = Cmb_FontName.Height
        If Font.Name = "Meiryo UI" Then
            Cmb_Size.Left += 6
            Cmb_Leave.Left += 6
            Cmb_Count.Left += 6
            TabControl.ItemSize = New Size(TabControl.ItemSize.Width, TabControl.ItemSize.Height + 1)
        End If

        Dim HvCol As Color
        Dim pi As PropertyInfo
        ' HoverColor is read by reflection. If the owner has no such property, HvCol stays the
        ' default empty Color and is applied as it is.
        pi = Owner.GetType.GetProperty("HoverColor")
        If pi IsNot Nothing Then
            HvCol = DirectCast(pi.GetValue(Owner, Nothing), Color)
        End If
        For Each t_obj As Control In TabControl.TabPages
            For Each t_obj2 As Control In t_obj.Controls
                If t_obj2.GetType.Name = "CheckBoxSL" Then DirectCast(t_obj2, CheckBoxSL).HoverColor = HvCol
            Next
        Next
        TabControl.SelectedTabColor = HvCol
        Btn_OK.HoverColor = HvCol
        Btn_Cancel.HoverColor = HvCol
        Btn_Change.HoverColor = HvCol
        If _Alt Then
            TabControl.SelectedTab = Tab_Font
            Trk_FontSize.Select()
        Else
            TabControl.SelectedTab = Tab_Base
            Chk_DialogBox.Select()
        End If
        ResumeLayout()

        ' The handlers are attached only after every control holds its starting value, so setting
        ' those values never ran Btn_OK_Control.
        AddHandler TabControl.Selecting, AddressOf TabControl_Selecting
        AddHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
        AddHandler Chk_DialogBox.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_ToolTip.CheckStateChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_MsgSound.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_LogWrite.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_IniSave.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_GridLines.CheckedChanged, AddressOf Chk_ExtPage_CheckedChanged
        AddHandler Chk_CtrlUpDown.CheckedChanged, AddressOf Chk_ExtPage_CheckedChanged
        AddHandler Trk_FontSize.ValueChanged, AddressOf Trk_FontSize_ValueChanged
        AddHandler Cmb_Size.SelectedIndexChanged, AddressOf Cmb_LogPage_SelectedIndexChanged
        AddHandler Cmb_Leave.SelectedIndexChanged, AddressOf Cmb_LogPage_SelectedIndexChanged
        AddHandler Cmb_Count.SelectedIndexChanged, AddressOf Cmb_LogPage_SelectedIndexChanged
        AddHandler Cmb_FontName.SelectedValueChanged, AddressOf Cmb_FontName_SelectedValueChanged
        AddHandler Trk_Emphasis.ValueChanged, AddressOf Trk_Emphasis_ValueChanged
    End Sub
    Private Sub Me_SystemColorsChanged(sender As Object, e As EventArgs) Handles Me.SystemColorsChanged
        ComboBoxFontSetting()
        Btn_Change.BackColor = BackColor
    End Sub
    Private Sub Btn_OK_Click(sender As System.Object, e As System.EventArgs) Handles Btn_OK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub TabControl_Selecting(sender As Object, e As System.Windows.Forms.TabControlCancelEventArgs)
        ' While a color choice is still unapplied and the current tab is not Tab_Color, the name
        ' box goes back to the stored color for the current type.
        If TabControl.SelectedTab IsNot Tab_Color Then
            If Btn_Change.Visible = True Then
                Cmb_Name.Text = ColorName(Cmb_Type.SelectedIndex)
            End If
        End If
    End Sub
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The case numbers follow the tab page order, so reordering the pages means updating this
        ' table.
        Select Case TabControl.SelectedIndex
            Case 0 : Chk_DialogBox.Select()
            Case 1 : Chk_GridLines.Select()
            Case 2 : Cmb_Size.Select()
            Case 3 : Cmb_Type.Select()
            Case 4 : Cmb_FontName.Select()
        End Select
    End Sub
    Private Sub Chk_BasePage_CheckedChanged(sender As Object, e As EventArgs)
        Btn_OK_Control()
    End Sub
    Private Sub Chk_ExtPage_CheckedChanged(sender As Object, e As EventArgs)
        Btn_OK_Control()
    End Sub
    Private Sub Trk_Emphasis_ValueChanged(sender As Object, e As EventArgs) Handles Trk_Emphasis.ValueChanged
        Lbl_Emphasis.Text = _EmphasisText(Trk_Emphasis.Value)
        Btn_OK_Control()
    End Sub
    Private Sub Cmb_ExtPage_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        Btn_OK_Control()
    End Sub
    Private Sub Cmb_LogPage_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        Btn_OK_Control()
    End Sub
    Private Sub Cmb_Type_SelectedValueChanged(sender As Object, e As EventArgs) Handles Cmb_Type.SelectedValueChanged
        ' Cmb_Type positions 0 to 9 are the indices into ColorName, so the item list and the array
        ' must keep the same order and length.
        Cmb_Name.Text = ColorName(Cmb_Type.SelectedIndex)
    End Sub
    Private Sub Cmb_Name_SelectedValueChanged(sender As Object, e As EventArgs) Handles Cmb_Name.SelectedValueChanged
        ' Each selection draws a new swatch bitmap, and the previous image is disposed before it
        ' is replaced.
        Dim bmp As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim actColor As New SolidBrush(Color.FromName(Cmb_Name.Text))
        g.FillRectangle(actColor, PictureBox1.DisplayRectangle)
        actColor.Dispose()
        g.Dispose()
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = bmp
        ' Hover types show the choice on the three buttons at once, before Btn_Change is clicked.
        If Cmb_Type.Text.IndexOf("Hover") = 0 Then
            Dim stmp As Color = Color.FromName(Cmb_Name.Text)
            Btn_OK.HoverColor = stmp
            Btn_Cancel.HoverColor = stmp
            Btn_Change.HoverColor = stmp
        End If
        ' Change is shown only when the name differs from the stored one, and its VisibleChanged
        ' handler moves the accept button to match.
        Btn_Change.Visible = (Cmb_Name.Text <> ColorName(Cmb_Type.SelectedIndex))
    End Sub
    Private Sub Btn_Change_VisibleChanged(sender As Object, e As EventArgs) Handles Btn_Change.VisibleChanged
        ' Enter applies a pending color change while Change is showing, and confirms the dialog
        ' otherwise.
        If Btn_Change.Visible = True Then
            AcceptButton = Btn_Change
        Else
            AcceptButton = Btn_OK
        End If
    End Sub
    Private Sub Btn_Change_Click(sender As Object, e As EventArgs) Handles Btn_Change.Click
        ' ColorName is updated before Btn_OK_Control runs, so CheckColorName sees the new value.
        ColorName(Cmb_Type.SelectedIndex) = Cmb_Name.Text
        Btn_Change.Visible = False
        Btn_OK_Control()
        ' Only the "(Main)" hover type also recolors the selected tab and every CheckBoxSL on each
        ' page.
        If Cmb_Type.Text.IndexOf("(Main)") <> -1 Then
            Dim stmp As Color = Color.FromName(Cmb_Name.Text)
            TabControl.SelectedTabColor = stmp
            For Each t_obj As Control In TabControl.TabPages
                For Each t_obj2 As Control In t_obj.Controls
                    If t_obj2.GetType.Name = "CheckBoxSL" Then DirectCast(t_obj2, CheckBoxSL).HoverColor = stmp
                Next
            Next
        End If
        Cmb_Type.Select()
    End Sub
    Private Sub Cmb_FontName_SelectedValueChanged(sender As Object, e As EventArgs)
        Btn_OK_Control()
    End Sub
    Private Sub Trk_FontSize_ValueChanged(sender As Object, e As EventArgs)
        ' Shows the size at the track bar index with two decimals, so 10 appears as "10.00".
        Lbl_Point.Text = String.Format("{0:0.00}", Lsv_FontSize(Trk_FontSize.Value))
        Btn_OK_Control()
    End Sub
#End Region
End Class
