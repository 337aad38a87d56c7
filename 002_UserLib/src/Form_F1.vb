' A settings dialog that the caller fills through the public fields, opens with Show, and reads
' back afterwards. Show fills the combo boxes and track bars from those fields, takes baseline
' values (CheckedState, ExtPageValue, LogPageValue and a copy of ColorName), then runs the form
' modally; only an OK result writes the log and font choices back to the fields. Me_Load runs
' inside ShowDialog: it sizes fonts for the screen DPI and takes the hover color from the owner,
' and only after that attaches most change handlers. Each change handler calls Btn_OK_Control,
' which shows the OK button only while some value differs from its baseline, while color edits are
' committed through Btn_Change straight into ColorName.
Imports System.Drawing.Graphics

Public Class Form_F1
    ''' <summary>
    ''' Ten entries, one per item of the Cmb_Type list built in Show, always indexed by
    ''' Cmb_Type.SelectedIndex.
    ''' </summary>
    Public ColorName(9) As String
    ''' <summary>
    ''' Mapped by Show to one of the five Cmb_Size entries; on OK it is rewritten as 4096 times a
    ''' power of two.
    ''' </summary>
    Public Log_CheckSize As Integer
    ''' <summary>
    ''' Clamped to 1 to 5 for Cmb_Leave; on OK it becomes the chosen index plus one.
    ''' </summary>
    Public Log_LeaveCount As Integer
    Public Lsv_FontName As String
    ''' <summary>
    ''' Used both as an index into Lsv_FontSize and as Trk_FontSize.Value, so it must lie within
    ''' that array.
    ''' </summary>
    Public Lsv_FontSize_Id As Integer
    Public Lsv_FontSize() As Single
    ''' <summary>
    ''' Screen DPI divided by 96, set in Me_Load; at 1.0 the combo box point sizes are used
    ''' unchanged.
    ''' </summary>
    Private _FontSizeMpf As Single
    Private _Alt As Boolean
    Private _ColorName() As String
    ''' <summary>
    ''' These three baselines and _ColorName are captured by Show just before ShowDialog and
    ''' compared by Btn_OK_Control.
    ''' </summary>
    Private _CheckStatus As Integer
    Private _ExtPageValue As Integer
    Private _LogPageValue As Integer
    ''' <summary>
    ''' Indexed directly by Trk_Emphasis.Value, so the track bar must stay within 0 to 3.
    ''' </summary>
    Private _EmphasisText() As String = {"なし", "淡い", "標準", "濃い"}
    ''' <summary>
    ''' The scroll bar width the combo box widths currently allow for; Me_Load starts it at 16.
    ''' </summary>
    Private _BaseScrollBarWidth As Integer

    '>>> Subroutine Internal
    Private Sub ComboBoxFontSetting()
        Dim CmbFont As System.Drawing.Font
        Dim CmbFontSize1 As Single  'Size 10.5
        Dim CmbFontSize2 As Single  'Size 11.25
        '
        CmbFontSize1 = 10.5
        CmbFontSize2 = 11.25
        ' Base sizes are divided by the DPI factor, e.g. at 120 DPI the factor is 1.25 and 10.5
        ' becomes 8.4 before GetNearFontSize picks the size used.
        If _FontSizeMpf <> 1.0F Then
            CmbFontSize1 = Generic_Module.GetNearFontSize(CmbFontSize1 / _FontSizeMpf)
            CmbFontSize2 = Generic_Module.GetNearFontSize(CmbFontSize2 / _FontSizeMpf)
        End If
        Me.Lbl_Point.Font = New Font("Tahoma", CmbFontSize1)
        ' Only direct children of each tab page are visited; the log tab gets the fixed-width
        ' Lucida Console font, every other tab Verdana.
        For Each TabPage As Control In Me.TabControl.TabPages
            If TabPage.Name = "Tab_Log" Then
                CmbFont = New Font("Lucida Console", CmbFontSize2)
            Else
                CmbFont = New Font("Verdana", CmbFontSize1)
            End If
            For Each CTRL As Control In TabPage.Controls
                If CTRL.GetType.Name = "ComboBoxEx" Then
                    ' Clearing first makes the assignment a real change even when an equal font is
                    ' already set, as on a repeat call from Me_SystemColorsChanged.
                    CTRL.Font = Nothing
                    CTRL.Font = CmbFont
                End If
            Next
        Next
        'タブコントロールを表示する為、一旦全てのTabページを選択する。
        Me.TabControl.SelectTab(Me.Tab_Log)
        Me.TabControl.SelectTab(Me.Tab_Color)
        Me.TabControl.SelectTab(Me.Tab_Font)
        '
        Me.AdjustScrollBarWidth()
        '
    End Sub

    '>>> Subroutine Internal (環境に合わせてスクロールバーの幅を調整する)
    Private Sub AdjustScrollBarWidth()
        Dim AdjustValue As Integer
        '
        AdjustValue = Windows.Forms.SystemInformation.VerticalScrollBarWidth - Me._BaseScrollBarWidth
        '
        If AdjustValue <> 0 Then
            ' E.g. a system width of 17 gives 17 - 16 = 1, so both combo boxes widen by one pixel
            ' and the base becomes 17; a later call at the same width changes nothing.
            Me.Cmb_Size.Width += AdjustValue
            Me.Cmb_Leave.Width += AdjustValue
            Me._BaseScrollBarWidth += AdjustValue
        End If
        '
    End Sub

    '>>> Function Internal
    Private Function CheckedState() As Integer
        Dim CNT As Integer
        Dim RetVal As Integer   '戻り値
        '
        For Each Ctrl As Control In Tab_Base.Controls
            ' Every control on Tab_Base must be a CheckBoxSL or this cast fails.
            With CType(Ctrl, CheckBoxSL)
                ' Each check state (0 unchecked, 1 checked, 2 indeterminate) becomes one decimal
                ' digit, in control order; checked first and indeterminate second gives 1 + 2 * 10
                ' = 21.
                RetVal += Convert.ToInt32(.CheckState * 10 ^ CNT)
            End With
            CNT += 1
        Next
        '
        Return RetVal
        '
    End Function

    '>>> Function Internal
    Private Function ExtPageValue() As Integer
        Dim ValueA As String
        '
        ValueA = Convert.ToInt32(Chk_GridLines.Checked).ToString
        ValueA &= Convert.ToInt32(Chk_CtrlUpDown.Checked).ToString
        ValueA &= Trk_Emphasis.Value.ToString
        ValueA &= Cmb_Culture.SelectedIndex.ToString
        ValueA &= Cmb_DateTimeFormat.SelectedIndex.ToString
        '
        ExtPageValue = Convert.ToInt32(ValueA)
        '
    End Function

    '>>> Function Internal
    Private Function LogPageValue() As Integer
        Dim RetVal As Integer   '戻り値

        RetVal = Cmb_Leave.SelectedIndex
        ' Leave index in the ones digit, size index in the tens; size 2 with leave 1 gives 21.
        RetVal += 10 * Cmb_Size.SelectedIndex
        '
        Return RetVal
        '
    End Function

    '>>> Function Internal
    Private Function CheckColorName() As Boolean
        Dim CNT As Integer
        '
        For CNT = 0 To Me.ColorName.Length - 1
            ' _ColorName is only set by Show, so this must not run before Show has taken its copy.
            If Me.ColorName(CNT) <> Me._ColorName(CNT) Then
                Return True
            End If
        Next
        '
        Return False
        '
    End Function

    '>>> Subroutine Internal
    Private Sub Btn_OK_Control()
        ' OK is offered only while at least one page differs from the values captured when the
        ' dialog opened.
        Btn_OK.Visible = (Me.Lsv_FontSize_Id <> Me.Trk_FontSize.Value OrElse
                        Me.Lsv_FontName <> Me.Cmb_FontName.Text OrElse
                        Me._CheckStatus <> Me.CheckedState OrElse
                        Me._ExtPageValue <> Me.ExtPageValue OrElse
                        Me._LogPageValue <> Me.LogPageValue OrElse
                        Me.CheckColorName
                        )
    End Sub

    '<<< Subroutine Public （モードレスダイアログとして表示）
    Public Overloads Sub Show(ByVal Owner As System.Windows.Forms.IWin32Window, _
                              ByVal alt As Boolean)
        Dim SelectedIndex As Integer
        Dim Color As Color
        Dim ColorName As String
        Dim CustomList As List(Of Object)
        Dim FontFamily() As System.Drawing.FontFamily
        Dim FontFamilyCollection As System.Drawing.Text.InstalledFontCollection
        Dim Fontlist() As String

        ' Layout stays suspended until Me_Load calls ResumeLayout during ShowDialog.
        Me.SuspendLayout()
        Me._Alt = alt
        '
        Lbl_Emphasis.Text = _EmphasisText(Trk_Emphasis.Value)
        '
        '##############################
        '## 基本設定
        '##############################
        With Cmb_Size.Items
            .AddRange({"  4,096", "  8,192", " 16,384", " 32,768", " 65,536"})
        End With
        '
        With Cmb_Leave.Items
            .AddRange({" 1", " 2", " 3", " 4", " 5"})
        End With
        '
        If Me.Log_CheckSize <= 4096 Then
            SelectedIndex = 0
        ElseIf Me.Log_CheckSize >= 65536 Then
            SelectedIndex = 4
        Else
            ' Integer division then log base 2: 16384 \ 4096 = 4 gives index 2, and 20000 \ 4096 =
            ' 4 also gives index 2.
            SelectedIndex = Convert.ToInt32(Math.Log(Me.Log_CheckSize \ 4096) / Math.Log(2))
        End If
        Me.Cmb_Size.SelectedIndex = SelectedIndex
        If Me.Log_LeaveCount <= 1 Then
            ' Counts below 1 or above 5 are clamped, otherwise the index is the count minus one.
            SelectedIndex = 0
        ElseIf Me.Log_LeaveCount >= 5 Then
            SelectedIndex = 4
        Else
            SelectedIndex = Me.Log_LeaveCount - 1
        End If
        Me.Cmb_Leave.SelectedIndex = SelectedIndex
        '
        '##############################
        '## 色
        '##############################
        For Each Color In System.ComponentModel.TypeDescriptor.GetConverter(GetType(Color)).GetStandardValues
            ColorName = Color.Name
            Me.Cmb_Name.Items.Add(ColorName)
        Next
        '
        CustomList = New List(Of Object)
        ' Ten types in the same order as the ColorName entries they select.
        CustomList.AddRange(New Object() {"Attribute (Read Only)",
                                          "Attribute (Hide)",
                                          "Attribute (System)",
                                          "itemsCount",
                                          "Success",
                                          "Failure",
                                          "Break",
                                          "Undo",
                                          "Hover (Main)",
                                          "Hover (Sub)"})
        '
        Me.Cmb_Type.Items.AddRange(CustomList.ToArray)
        ' Selecting the first type fires Cmb_Type_SelectedValueChanged, which loads its stored
        ' color into Cmb_Name and draws the preview.
        Me.Cmb_Type.SelectedIndex = 0
        '
        '##############################
        '## フォント
        '##############################
        Fontlist = {"Calibri",
                    "Cambria",
                    "Meiryo UI",
                    "Segoe UI",
                    "Century",
                    "IPA Pゴシック",
                    "MeiryoKe_PGothic",
                    "MeiryoKe_UIGothic",
                    "Yu Gothic UI"}
        '
        With Me.Cmb_FontName.Items
            ' These names are always listed; names in Fontlist are added only when installed.
            .AddRange({"Arial", "Microsoft Sans Serif", "MS UI Gothic", "Palatino Linotype", "Tahoma", "Times New Roman", "Verdana", "ＭＳ Ｐゴシック"})
            FontFamilyCollection = New System.Drawing.Text.InstalledFontCollection
            FontFamily = FontFamilyCollection.Families
            For Each Font As System.Drawing.FontFamily In FontFamily
                If Array.IndexOf(Fontlist, Font.Name) <> -1 Then
                    Me.Cmb_FontName.Items.Add(Font.Name)
                End If
            Next
            FontFamilyCollection.Dispose()
            ' Sorting is switched on after filling so the list is ordered alphabetically
            ' regardless of insertion order.
            Me.Cmb_FontName.Sorted = True
            Me.Cmb_FontName.SelectedItem = Me.Lsv_FontName
            ' A stored font name missing from the list is added so it can still be selected and
            ' kept.
            If Me.Cmb_FontName.SelectedItem Is Nothing Then
                Me.Cmb_FontName.Items.Add(Me.Lsv_FontName)
                Me.Cmb_FontName.SelectedItem = Me.Lsv_FontName
            End If
        End With
        '
        Me.Trk_FontSize.Maximum = Me.Lsv_FontSize.Length - 1
        Me.Trk_FontSize.Value = Me.Lsv_FontSize_Id
        Me.Lbl_Point.Text = String.Format("{0:0.00}", Me.Lsv_FontSize(Me.Lsv_FontSize_Id))
        '
        Me._CheckStatus = Me.CheckedState
        Me._ExtPageValue = Me.ExtPageValue
        Me._LogPageValue = Me.LogPageValue
        Me._ColorName = CType(Me.ColorName.Clone, String())
        '
        Me.Btn_Change.Visible = False
        ' Both buttons start hidden because the earlier Cmb_Type selection may already have shown
        ' Btn_Change.
        Me.Btn_OK.Visible = False
        '
        Me.ShowDialog(Owner)
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Reverses the mapping from Show: index 3 gives 4096 * 2 ^ 3 = 32768.
            Me.Log_CheckSize = Convert.ToInt32(4096.0 * 2 ^ Me.Cmb_Size.SelectedIndex)
            Me.Log_LeaveCount = Me.Cmb_Leave.SelectedIndex + 1
            Me.Lsv_FontName = Me.Cmb_FontName.Text
            Me.Lsv_FontSize_Id = Me.Trk_FontSize.Value
        End If
        '
    End Sub

    '>>> Form Event
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim PropertyInfo As System.Reflection.PropertyInfo
        Dim ColorA As Color

        ' Relies on ShowDialog(Owner) having set Owner; a missing owner would fail here.
        Me.Font = Me.Owner.Font
        Me._BaseScrollBarWidth = 16
        Dim G As Graphics = CreateGraphics
        ' DPI is read from a temporary Graphics of this form, which is disposed right after.
        Me._FontSizeMpf = G.DpiX / 96.0F   '描画環境のdpi（既定値96）
        G.Dispose()
        '
        Me.ComboBoxFontSetting()
        Me.Label_L2.FixHeight = Cmb_Size.Height
        Me.Label_L3.FixHeight = Cmb_Leave.Height
        Me.Label_C1.Height = Cmb_Type.Height
        Me.Label_C2.Height = Cmb_Name.Height
        Me.Label_F1.Height = Cmb_FontName.Height
        '
        If Me.Font.Name = "Meiryo UI" Then
            ' With a Meiryo UI form font, the log combo boxes move right by 10 and the tabs grow
            ' by 2 pixels.
            Me.Cmb_Size.Left += 10
            Me.Cmb_Leave.Left += 10
            Me.TabControl.ItemSize = New Size(Me.TabControl.ItemSize.Width, Me.TabControl.ItemSize.Height + 2)
        End If
        '
        PropertyInfo = Me.Owner.GetType().GetProperty("HoverColor")
        If PropertyInfo IsNot Nothing Then
            ColorA = CType(PropertyInfo.GetValue(Me.Owner, Nothing), Color)
        End If
        '
        For Each Tab As Control In Me.TabControl.TabPages
            For Each Ctrl As Control In Tab.Controls
                If Ctrl.GetType().Name = "CheckBoxSL" Then
                    CType(Ctrl, CheckBoxSL).HoverColor = ColorA
                End If
            Next
        Next
        '
        Me.TabControl.SelectedTabColor = ColorA
        Me.Btn_OK.HoverColor = ColorA
        Me.Btn_Cancel.HoverColor = ColorA
        Me.Btn_Change.HoverColor = ColorA
        '
        If Me._Alt Then
            Me.TabControl.SelectedTab = Tab_Font
            Me.Trk_FontSize.Select()
        Else
            Me.TabControl.SelectedTab = Tab_Base
            Me.Chk_DialogBox.Select()
        End If
        Me.ResumeLayout()
        '
        'Event setting.
        '
        AddHandler Chk_DialogBox.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        ' Handlers are attached only after loading, so values set in Show and here do not run
        ' Btn_OK_Control; Chk_ToolTip uses CheckStateChanged so its indeterminate state also
        ' counts.
        AddHandler Chk_ToolTip.CheckStateChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_MsgSound.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_LogWrite.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_IniSave.CheckedChanged, AddressOf Chk_BasePage_CheckedChanged
        AddHandler Chk_GridLines.CheckedChanged, AddressOf Chk_ExtPage_CheckedChanged
        AddHandler Chk_CtrlUpDown.CheckedChanged, AddressOf Chk_ExtPage_CheckedChanged
        AddHandler Trk_FontSize.ValueChanged, AddressOf Trk_FontSize_ValueChanged
        AddHandler Cmb_Culture.SelectedIndexChanged, AddressOf Cmb_ExtPage_SelectedIndexChanged
        AddHandler Cmb_DateTimeFormat.SelectedIndexChanged, AddressOf Cmb_ExtPage_SelectedIndexChanged
        AddHandler Cmb_Size.SelectedIndexChanged, AddressOf Cmb_LogPage_SelectedIndexChanged
        AddHandler Cmb_Leave.SelectedIndexChanged, AddressOf Cmb_LogPage_SelectedIndexChanged
        AddHandler TabControl.Selecting, AddressOf TabControl_Selecting
        AddHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
        AddHandler Cmb_FontName.SelectedValueChanged, AddressOf Cmb_FontName_SelectedValueChanged
        AddHandler Trk_Emphasis.ValueChanged, AddressOf Trk_Emphasis_ValueChanged
        '
    End Sub

    '>>> Form Event
    Private Sub Me_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SystemColorsChanged
        ' Fonts and scroll bar widths are reapplied on a system color change, which again passes
        ' through every tab and leaves Tab_Font selected.
        Me.ComboBoxFontSetting()
        Btn_Change.BackColor = Me.BackColor
        '
    End Sub

    '>>> Button_OK Event
    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        '
        Me.DialogResult = DialogResult.OK
        '
    End Sub

    '>>> TabControl Event
    Private Sub TabControl_Selecting(sender As Object, e As TabControlCancelEventArgs)
        '
        If Me.TabControl.SelectedTab IsNot Me.Tab_Color _
        AndAlso Me.Btn_Change.Visible Then
            ' While a color choice is pending and the tab being left is not Tab_Color, Cmb_Name is
            ' reset to the stored color of the selected type.
            Me.Cmb_Name.Text = Me.ColorName(Me.Cmb_Type.SelectedIndex)
        End If
        '
    End Sub

    '>>> TabControl Event
    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As EventArgs)
        '
        Select Case Me.TabControl.SelectedIndex
            ' Tab indexes are fixed: base, extra settings, log, color, font; each gets its first
            ' control focused.
            Case Is = 0
                Chk_DialogBox.Select()
            Case Is = 1
                Chk_GridLines.Select()
            Case Is = 2
                Cmb_Size.Select()
            Case Is = 3
                Cmb_Type.Select()
            Case Is = 4
                Cmb_FontName.Select()
        End Select
        '
    End Sub

    '>>> CheckBox Event
    Private Sub Chk_BasePage_CheckedChanged(sender As Object, e As EventArgs)
        '
        Me.Btn_OK_Control()
        '
    End Sub

    '>>> CheckBox Event
    Private Sub Chk_ExtPage_CheckedChanged(sender As Object, e As EventArgs)
        '
        Me.Btn_OK_Control()
        '
    End Sub

    '>>> HorizontalTrackBar Event
    Private Sub Trk_Emphasis_ValueChanged(sender As Object, e As EventArgs) Handles Trk_Emphasis.ValueChanged
        '
        Me.Lbl_Emphasis.Text = Me._EmphasisText(Trk_Emphasis.Value)
        ' Emphasis counts toward ExtPageValue, so the OK state is rechecked.
        Me.Btn_OK_Control()
        '
    End Sub

    '>>> ComboBox Event
    Private Sub Cmb_ExtPage_SelectedIndexChanged(sender As Object, e As EventArgs)
        '
        Me.Btn_OK_Control()
        '
    End Sub

    '>>> ComboBox Event
    Private Sub Cmb_LogPage_SelectedIndexChanged(sender As Object, e As EventArgs)
        '
        Me.Btn_OK_Control()
        '
    End Sub

    '>>> ComboBox Event
    Private Sub Cmb_Type_SelectedValueChanged(sender As Object, e As EventArgs) Handles Cmb_Type.SelectedValueChanged
        '
        Me.Cmb_Name.Text = Me.ColorName(Cmb_Type.SelectedIndex)
        '
    End Sub

    '>>> ComboBox Event
    Private Sub Cmb_Name_SelectedValueChanged(sender As Object, e As EventArgs) Handles Cmb_Name.SelectedValueChanged
        Dim BMP As Bitmap
        Dim Brush As SolidBrush
        Dim G As Graphics
        Dim Color As Color
        '
        BMP = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        G = Graphics.FromImage(BMP)
        Brush = New SolidBrush(Color.FromName(Cmb_Name.Text))
        G.FillRectangle(Brush, PictureBox1.DisplayRectangle)
        Brush.Dispose()
        G.Dispose()
        Dim OldImage As Image = Me.PictureBox1.Image
        Me.PictureBox1.Image = BMP
        ' The old image is disposed only after the new one is assigned, so the box never shows a
        ' disposed image.
        If Not OldImage Is Nothing Then OldImage.Dispose()
        'Hoverの場合は色を変える
        If Me.Cmb_Type.Text.IndexOf("Hover") = 0 Then
            Color = Color.FromName(Me.Cmb_Name.Text)
            Me.Btn_OK.HoverColor = Color
            Me.Btn_Cancel.HoverColor = Color
            Me.Btn_Change.HoverColor = Color
        End If
        ' The change button appears only while the chosen name differs from the stored one for
        ' this type.
        Me.Btn_Change.Visible = (Me.Cmb_Name.Text <> Me.ColorName(Me.Cmb_Type.SelectedIndex))
        '
    End Sub

    '>>> Button_Change Event
    Private Sub Btn_Change_VisibleChanged(sender As Object, e As EventArgs) Handles Btn_Change.VisibleChanged
        '
        If Me.Btn_Change.Visible Then
            ' Enter commits a pending color while Btn_Change is shown, and presses OK otherwise.
            Me.AcceptButton = Me.Btn_Change
        Else
            Me.AcceptButton = Me.Btn_OK
        End If
        '
    End Sub

    '>>> Button_Change Event
    Private Sub Btn_Change_Click(sender As Object, e As EventArgs) Handles Btn_Change.Click
        Dim Color As Color
        '
        Me.ColorName(Me.Cmb_Type.SelectedIndex) = Me.Cmb_Name.Text
        ' Hiding the button also restores Btn_OK as AcceptButton through
        ' Btn_Change_VisibleChanged.
        Me.Btn_Change.Visible = False
        Me.Btn_OK_Control()
        'Hoverの場合
        If Me.Cmb_Type.Text.IndexOf("(Main)") <> -1 Then
            Color = Color.FromName(Me.Cmb_Name.Text)
            Me.TabControl.SelectedTabColor = Color
            For Each Tab As Control In Me.TabControl.TabPages
                For Each Ctrl As Control In Tab.Controls
                    If Ctrl.GetType().Name = "CheckBoxSL" Then
                        CType(Ctrl, CheckBoxSL).HoverColor = Color
                    End If
                Next
            Next
        End If
        Me.Cmb_Type.Select()
        '
    End Sub

    '>>> ComboBox Event
    Private Sub Cmb_FontName_SelectedValueChanged(sender As Object, e As EventArgs)
        '
        Me.Btn_OK_Control()
        '
    End Sub

    '>>> HorizontalTrackBar Event
    Private Sub Trk_FontSize_ValueChanged(sender As Object, e As EventArgs)
        '
        Me.Lbl_Point.Text = String.Format("{0:0.00}", Me.Lsv_FontSize(Me.Trk_FontSize.Value))
        Me.Btn_OK_Control()
        '
    End Sub

End Class
