' Runs a rename dialog for one file name: Show trims the incoming name, opens the form modally,
' and on OK writes the edited name and the extension checkbox back through its ByRef arguments.
' Each edit in Txt_AfterName strips invalid file-name characters and leading whitespace, hides OK
' while the name is empty or unchanged, and measures the text to decide whether to widen the form,
' which keeps a fixed height and a width from the design width up to 1280. When clipboard
' monitoring is on, two timers take turns keeping Btn_Clip enabled only while the clipboard holds
' non-blank text. ClipboardCheckTimer polls while the form is active; AreaCheckTimer watches the
' cursor while it is inactive.
Imports System.Text.RegularExpressions

Partial Public Class Form_F2

    'private value
    Private _onMouse As Boolean
    ''' <summary>
    ''' Client rectangle refreshed on every resize, used to test whether the cursor is over the form
    ''' while it is inactive.
    ''' </summary>
    Private _Me_Rect As Rectangle
    Private _MinClientWidth As Integer
    Private _MaxClientWidth As Integer
    Private _FixClientHeight As Integer
    Private _MinClientSize As Size
    Private _MaxClientSize As Size
    ''' <summary>
    ''' Upper bound on the whole form width, frame included, in pixels.
    ''' </summary>
    Private Const _MaxWidth As Integer = 1280
    Private _fName As String
    Private _wName As String
    Private _ClipboardMonitor As Boolean
    ''' <summary>
    ''' Text length and measured width after the previous edit, compared with the new values to spot
    ''' a paste or a large jump.
    ''' </summary>
    Private _PreviousTextLength As Integer
    Private _PreviousTextWidth As Integer
    Private _TextWidth As Integer
    ''' <summary>
    ''' A regex character class holding every invalid file-name character, escaped, so one Replace
    ''' call deletes all of them.
    ''' </summary>
    Private _Remove_FileNamePattern As String = String.Format("[{0}]", _
                                                              Regex.Escape(New String(IO.Path.GetInvalidFileNameChars())))

    Public Sub New()

        InitializeComponent()
        AddHandler Me.Load, AddressOf Me_Load

    End Sub
    ''' <summary>
    ''' Measures Text in the name box's font on a throwaway bitmap and adds a margin of a quarter of
    ''' the font size. For example, a 9pt font adds Convert.ToInt32(2.25) = 2 pixels.
    ''' </summary>
    Private Function GetTextWidth( _
                                  ByVal Text As String, _
                                  ByVal MaxWidth As Integer, _
                                  ByVal ExtensionChecked As Boolean _
                                 ) As Integer

        Dim bmp As New Bitmap(MaxWidth, Txt_AfterName.Height) 'create bitmap
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim f As New Font(Txt_AfterName.Font, FontStyle.Regular)
        Dim Margin As Integer = Convert.ToInt32(f.Size / 4)

        ' When the extension is part of the name, a dummy suffix is measured too, leaving room for
        ' a typical extension.
        If ExtensionChecked = True Then
            Text = Text & ".XXX."
        End If

        GetTextWidth = TextRenderer.MeasureText(g, Text, f).Width + Margin
        f.Dispose()
        g.Dispose()
        bmp.Dispose()

        f = Nothing
        g = Nothing
        bmp = Nothing

        Return GetTextWidth

    End Function
    ''' <summary>
    ''' Sets _TextWidth to the wider of the old and new names, so the box can show whichever is
    ''' longer.
    ''' </summary>
    Private Sub SetTextWidth()

        _TextWidth = GetTextWidth( _
                                  Txt_BeforeName.Text, _
                                  _MaxWidth, _
                                  False _
                                 )

        Dim CalculationWidthAfterName As Integer = GetTextWidth( _
                                                                 Txt_AfterName.Text, _
                                                                 _MaxWidth, _
                                                                 Chk_Ext.Checked _
                                                                )

        If CalculationWidthAfterName > _TextWidth Then
            _TextWidth = CalculationWidthAfterName
        End If

    End Sub
    ''' <summary>
    ''' Blank clipboard text counts as no text. The Enabled property is written only when the value
    ''' actually changes.
    ''' </summary>
    Private Sub Btn_Clip_Control()

        Dim ClipboardHasText As Boolean = False

        If Clipboard.ContainsText = True Then
            ClipboardHasText = Not (String.IsNullOrEmpty(Clipboard.GetText().TrimStart(Nothing)))
        End If

        If Btn_Clip.Enabled <> ClipboardHasText Then
            Btn_Clip.Enabled = ClipboardHasText
        End If

    End Sub
    ''' <summary>
    ''' FileName and ExtensionChecked are changed only when the dialog ends with OK; on cancel they
    ''' keep the values passed in.
    ''' </summary>
    Public Overloads Sub Show(ByVal Owner As System.Windows.Forms.IWin32Window, _
                         ByRef FileName As String, _
                         ByRef ExtensionChecked As Boolean, _
                         ByVal ClipboardMonitor As Boolean _
                        )

        'フォームの表示
        _fName = FileName.TrimStart(Nothing)
        ' The old name shown without its extension; _fName keeps the full name for when Chk_Ext is
        ' checked.
        _wName = IO.Path.GetFileNameWithoutExtension(FileName).TrimStart(Nothing)
        _ClipboardMonitor = ClipboardMonitor
        ShowDialog(Owner)
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            FileName = Txt_AfterName.Text
            ExtensionChecked = Chk_Ext.Checked
        End If

    End Sub
    ''' <summary>
    ''' Runs only while the form is inactive. _onMouse stays True while the cursor remains inside,
    ''' so the clipboard is checked once per entry, not on every tick.
    ''' </summary>
    Private Sub AreaCheckTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)


        If _Me_Rect.Contains(Me.PointToClient(Cursor.Position)) = True Then
            If _onMouse = False Then '最小化などではEntered発生しないため
                _onMouse = True
                Btn_Clip_Control()
            End If
        Else
            _onMouse = False
        End If

    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        Txt_BeforeName.Text = _wName
        ' The height is fixed; the width runs from the design width up to a form width of _MaxWidth.
        _MinClientWidth = Me.ClientSize.Width
        ' The maximum client width is the 1280 form limit minus the frame width. With an 8-pixel
        ' frame, for example, the client can reach 1272.
        _MaxClientWidth = _MaxWidth - (Me.Width - Me.ClientSize.Width)
        _FixClientHeight = Me.ClientSize.Height
        _MinClientSize = New Size(_MinClientWidth, _FixClientHeight)
        _MaxClientSize = New Size(_MaxClientWidth, _FixClientHeight)
        ' Runs once before the handler is attached, so the size limits exist before the name is
        ' set and the box widens.
        Me_Resize(Me, e)
        AddHandler Me.Resize, AddressOf Me_Resize

        ' Setting the name through TextChanged widens the box to fit it.
        AddHandler Txt_AfterName.TextChanged, AddressOf Txt_AfterName_TextChanged
        Txt_AfterName.Text = _wName
        Txt_AfterName.SelectAll()

        ' Without monitoring, the timers get no handlers and Btn_Clip is set only once, by the
        ' call below.
        If _ClipboardMonitor = True Then
            AddHandler Me.Activated, AddressOf Me_Activated
            AddHandler Me.Deactivate, AddressOf Me_Deactivate
            AddHandler Me.ResizeBegin, AddressOf Me_ResizeBegin
            AddHandler Me.FormClosed, AddressOf Me_FormClosed
            AddHandler ClipboardCheckTimer.Tick, AddressOf ClipboardCheckTimer_Tick
            AddHandler AreaCheckTimer.Tick, AddressOf AreaCheckTimer_Tick
        End If
        Btn_Clip_Control()

    End Sub
    ''' <summary>
    ''' Converts the fixed client limits into form limits by adding the current frame size, so the
    ''' client height stays fixed whatever border the system draws.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim FrameWidth As Integer = Me.Width - Me.ClientSize.Width
        Dim FrameHeight As Integer = Me.Height - Me.ClientSize.Height
        Me.MinimumSize = New Size(_MinClientSize.Width + FrameWidth, _MinClientSize.Height + FrameHeight)
        Me.MaximumSize = New Size(_MaxClientSize.Width + FrameWidth, _MaxClientSize.Height + FrameHeight)
        _Me_Rect = Me.ClientRectangle

    End Sub
    Private Sub ClipboardCheckTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        Btn_Clip_Control()

    End Sub
    ''' <summary>
    ''' On activation, polling switches from the cursor check to the clipboard timer. The immediate
    ''' check is skipped when the area timer already ran one for this cursor entry.
    ''' </summary>
    Private Sub Me_Activated(ByVal sender As Object, ByVal e As System.EventArgs)

        If AreaCheckTimer.Enabled = True Then
            AreaCheckTimer.Stop()
        End If
        If ClipboardCheckTimer.Enabled = False Then
            ClipboardCheckTimer.Start()
        End If
        If _onMouse = False Then
            Btn_Clip_Control()
        End If

    End Sub
    ''' <summary>
    ''' While inactive, the clipboard is not polled; the next check waits for the cursor to enter
    ''' the form or for activation.
    ''' </summary>
    Private Sub Me_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)

        _onMouse = False
        ClipboardCheckTimer.Stop()
        AreaCheckTimer.Start()

    End Sub
    Private Sub Me_FormClosed(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ClipboardCheckTimer.Stop()
    End Sub
    ''' <summary>
    ''' Clipboard polling pauses during a drag-resize and restarts in Me_ResizeEnd.
    ''' </summary>
    Private Sub Me_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs)
        ClipboardCheckTimer.Stop()
    End Sub
    Private Sub Me_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        SetTextWidth()
        ' The resize button is offered only while the form can still grow and the box is narrower
        ' than the measured text.
        Btn_ReSize.Visible = IIf(Me.Width >= _MaxWidth OrElse _
                                 Txt_AfterName.Width >= _TextWidth, False, True)
        If _ClipboardMonitor = True Then
            ClipboardCheckTimer.Start()
        End If
    End Sub
    Private Sub Lbl_Before_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lbl_Before.MouseDown
        If e.Button = MouseButtons.Middle Then
            Txt_AfterName.Text = Txt_BeforeName.Text
            Txt_AfterName.SelectAll()
            Txt_AfterName.Select()
        End If

    End Sub
    Private Sub Lbl_After_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lbl_After.MouseDown
        If e.Button = MouseButtons.Middle Then
            Txt_AfterName.SelectAll()
            Txt_AfterName.Select()
        End If
    End Sub
    ''' <summary>
    ''' Resets the selection to the start and then restores it, reapplying the caret and selection
    ''' after the box has changed width.
    ''' </summary>
    Private Sub Txt_AfterName_Control()
        Dim pStart As Integer = Txt_AfterName.SelectionStart
        Dim pLength As Integer = Txt_AfterName.SelectionLength
        Txt_AfterName.SelectionStart = 0
        Txt_AfterName.SelectionLength = 0
        Txt_AfterName.SelectionStart = pStart
        Txt_AfterName.SelectionLength = pLength
    End Sub
    ''' <summary>
    ''' A middle click collapses the selection and puts the caret at the start.
    ''' </summary>
    Private Sub Txt_AfterName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_AfterName.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Txt_AfterName.SelectionLength = 0
            Txt_AfterName.SelectionStart = 0
        End If
    End Sub
    ''' <summary>
    ''' Selects everything on Ctrl+A and suppresses the key press, so no character reaches the box.
    ''' </summary>
    Private Sub Txt_AfterName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_AfterName.KeyDown
        If e.KeyData = (Keys.Control Or Keys.A) Then
            e.SuppressKeyPress = True
            Txt_AfterName.SelectAll()
        End If
    End Sub
    Private Sub Txt_AfterName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_AfterName.KeyPress
        If (Txt_AfterName.SelectionStart = 0 AndAlso Char.IsWhiteSpace(e.KeyChar) = True) Then '行頭の場合のみ空白を禁止（置き換えは行わない）
            Beep()
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Clipboard polling stops for the duration of the edit and resumes at the end.
    ''' </summary>
    Private Sub Txt_AfterName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ClipboardCheckTimer.Stop()
        Dim BeforeText As String = Txt_AfterName.Text
        ' Removes every invalid character and then leading whitespace, matching the KeyPress rule
        ' that blocks a space at the start.
        Dim AfterText As String = Regex.Replace(BeforeText, _Remove_FileNamePattern, "").TrimStart(Nothing)
        If BeforeText <> AfterText Then '使用できない文字で置き換えられていればタイミングをずらし書き換え
            Dim pStart As Integer = Txt_AfterName.SelectionStart '選択開始位置を取得
            ' The caret moves back by the number of removed characters. For example, "ab:c" with
            ' the caret at 3 becomes "abc": the difference is -1, so the caret goes to 2.
            Dim LengthDiff As Integer = AfterText.Length - BeforeText.Length '禁則処理前文字長での差分
            Dim StartAdd As Integer = pStart + LengthDiff '禁則処理前選択開始位置にてあるべき実開始位置
            If StartAdd < 0 Then StartAdd = 0 '（貼り付け事故）
            ' The handler is detached while the cleaned text is written back, so the assignment
            ' does not run this method again.
            RemoveHandler Txt_AfterName.TextChanged, AddressOf Txt_AfterName_TextChanged
            Txt_AfterName.Text = AfterText
            Txt_AfterName.SelectionStart = StartAdd
            AddHandler Txt_AfterName.TextChanged, AddressOf Txt_AfterName_TextChanged
        End If

        ' OK is hidden while the name is empty or equal to the old name, and disabled with it, as Mono's
        ' Enter would move the focus onto the hidden AcceptButton (where Space clicks it).
        Btn_Ok.Visible = IIf(Txt_AfterName.TextLength = 0 OrElse Txt_AfterName.Text = Txt_BeforeName.Text, False, True)
        Btn_Ok.Enabled = Btn_Ok.Visible

        'ここから幅調節
        SetTextWidth()

        ' Rule as in Me_ResizeEnd: the form is below the width cap and the box is narrower than
        ' the text.
        Dim ShowReSizeButton As Boolean = IIf(Me.Width >= _MaxWidth OrElse _
                                              Txt_AfterName.Width >= _TextWidth, False, True)

        ' Width-jump threshold of 0.8 of the font height. For example, FontHeight 15 gives 12
        ' pixels.
        Dim Wsp As Integer = Convert.ToInt32((Me.FontHeight * 0.8))

        ' Widens at once when the text grew by more than one character, as after a paste, or grew
        ' wider than the threshold. Otherwise only the button is shown. On load the previous
        ' length is 0, so any name longer than one character widens the form immediately.
        If ShowReSizeButton AndAlso _
            ((Txt_AfterName.TextLength - _PreviousTextLength > 1) OrElse _
            (_TextWidth - _PreviousTextWidth) > Wsp) Then
            Btn_ReSize_Click(Me, New EventArgs)
        Else
            Btn_ReSize.Visible = ShowReSizeButton
        End If

        '直前の幅情報、文字長を保持
        _PreviousTextLength = Txt_AfterName.TextLength
        ' Saves the state this edit ends with for the next edit's comparison.
        _PreviousTextWidth = _TextWidth

        ClipboardCheckTimer.Start()

    End Sub
    ''' <summary>
    ''' Toggling the extension switches the old name between full and extension-less. This changes
    ''' both the OK rule and the width needed.
    ''' </summary>
    Private Sub Chk_Ext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_Ext.Click
        If Chk_Ext.Checked Then
            Txt_BeforeName.Text = _fName
        Else
            Txt_BeforeName.Text = _wName
        End If
        Btn_Ok.Visible = IIf(Txt_AfterName.TextLength = 0 OrElse Txt_AfterName.Text = Txt_BeforeName.Text, False, True)
        Btn_Ok.Enabled = Btn_Ok.Visible
        ' Unlike the resize button, this step can also shrink the form, down to its minimum width.
        SetTextWidth()
        'Meのサイズが変わる関数（Me.SizeとかMe.Widthとか）はリサイズイベントを発生
        RemoveHandler Me.Resize, AddressOf Me_Resize
        ' The box is anchored left and right, so widening the form by the gap makes the box reach
        ' _TextWidth. Mono does not hold a size set in code to MinimumSize, so the floor is applied here.
        Me.Width = Math.Max(Me.Width + _TextWidth - Txt_AfterName.Width, Me.MinimumSize.Width) 'Me.Widthで走らせる必要あり
        AddHandler Me.Resize, AddressOf Me_Resize
        ' Moves the caret to the end with no selection before the box gets focus.
        Txt_AfterName.SelectionStart = Txt_AfterName.TextLength
        Txt_AfterName.SelectionLength = 0
        Txt_AfterName_Control()
        Txt_AfterName.Select()
        Btn_ReSize.Visible = False
    End Sub
    ''' <summary>
    ''' Grows the form by the gap between the box and the text, then pulls it left if its right edge
    ''' now lies past the screen's right edge.
    ''' </summary>
    Private Sub Btn_ReSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_ReSize.Click

        RemoveHandler Me.Resize, AddressOf Me_Resize 'ボタン処理動作中は幅を変化させない
        Me.Width += (_TextWidth - Txt_AfterName.Width) 'Me.Widthで走らせる必要あり
        AddHandler Me.Resize, AddressOf Me_Resize 'ボタン処理動作中は幅を変化させない

        Dim ScreenRight As Integer = Screen.GetBounds(Me).Right
        Dim FormLeft As Integer = Me.Location.X
        Dim FormRight As Integer = Me.Width + FormLeft

        ' For example, with screen right 1920, left 1000 and width 1100, the right edge is 2100,
        ' so the form moves to x = 820.
        If FormRight > ScreenRight Then
            Me.Location = New Point(FormLeft - (FormRight - ScreenRight), Me.Location.Y)
        End If
        Txt_AfterName_Control()
        Txt_AfterName.Select()
        Btn_ReSize.Visible = False

    End Sub

    ''' <summary>
    ''' A middle click takes the first clipboard line, cleans it, and closes with OK straight away.
    ''' The blank check runs on the clipboard text before cleaning, so a line that becomes empty
    ''' after cleaning is caught below.
    ''' </summary>
    Private Sub Btn_Clip_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Btn_Clip.MouseDown
        If e.Button = MouseButtons.Middle Then
            Dim S As String = Clipboard.GetText().TrimStart(Nothing)
            If String.IsNullOrEmpty(S) Then
                Beep()
                Exit Sub
            End If

            '複数行ある場合は行数に関わらず一行目のみ
            Dim reader As System.IO.StringReader = New System.IO.StringReader(S)
            ' Only the first line is used, however many lines the clipboard holds.
            Dim line As String = reader.ReadLine()

            '禁則処理
            Dim Pass As String = Regex.Replace(line, _Remove_FileNamePattern, "").TrimStart(Nothing)
            reader.Close()

            ' An empty result, or one equal to the old name, only beeps; this is the same rule
            ' that hides OK.
            If Pass.Length = 0 OrElse Pass = Txt_BeforeName.Text Then
                Beep()
            Else
                ' The text is written with TextChanged detached, so no cleanup, width or OK logic
                ' runs before the form closes.
                RemoveHandler Txt_AfterName.TextChanged, AddressOf Txt_AfterName_TextChanged
                Txt_AfterName.Text = Pass
                AddHandler Txt_AfterName.TextChanged, AddressOf Txt_AfterName_TextChanged
                ' Setting OK makes Show write this text back to its caller.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        End If
    End Sub

    ''' <summary>
    ''' A normal click pastes the first clipboard line and leaves the dialog open. The TextChanged
    ''' handler then cleans the text and updates OK and the width.
    ''' </summary>
    Private Sub Btn_Clip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Clip.Click

        Dim S As String = Clipboard.GetText().TrimStart(Nothing)

        If String.IsNullOrEmpty(S) Then
            Beep()
            Exit Sub
        End If

        '複数行ある場合は行数に関わらず一行目のみ
        Dim reader As System.IO.StringReader = New System.IO.StringReader(S)
        Txt_AfterName.Text = reader.ReadLine()
        Txt_AfterName.SelectAll()
        Txt_AfterName.Select()
        reader.Close()

    End Sub

End Class
