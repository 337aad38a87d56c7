' A numeric entry control that keeps an integer Value within Minimum to Maximum and shows it in an
' inner TextBox, optionally with thousands grouping and with zero shown as blank. Typing is
' filtered one character at a time against a regex character class, and the text is parsed,
' clamped and written back on Enter, on leaving, on arrow keys, on wheel steps and on every read
' of Value. ValueChanged is raised only when the stored value really changes. Until
' OnCreateControl runs, resizing only pins the height; afterwards MeUpdate also resizes and
' redraws a Frame border and clips the control's Region to a rectangle with its corners cut off.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

<DebuggerStepThrough()> _
Public Class NumericTextBox

    ''' <summary>
    ''' HideCaret and ShowCaret let a wheel step hide the caret, and a later click, key or mouse
    ''' leave show it again; _CaretState records which of the two was done last, so the calls stay
    ''' paired.
    ''' </summary>
    <DllImport("USER32.DLL")> _
    Private Shared Function HideCaret(ByVal hwnd As IntPtr) As Integer
    End Function
    <DllImport("USER32.DLL")> _
    Private Shared Function ShowCaret(ByVal hwnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Raised from the Value setter and from TextValueCheck, each time after comparing _OldValue
    ''' with the final clamped _Value.
    ''' </summary>
    Public Event ValueChanged As ValueChangedEventHandler
    Private _onCreate As Boolean
    Private _onResize As Boolean
    ''' <summary>
    ''' False only after a wheel step or an Up/Down key has hidden the caret.
    ''' </summary>
    Private _CaretState As Boolean = True
    ''' <summary>
    ''' Set to State.Paste by Ctrl+V so that the next KeyPress skips the character filter once, then
    ''' is reset to None.
    ''' </summary>
    Private _KeyPressState As Integer
    ''' <summary>
    ''' A one-character class such as "[-,\d\b]", rebuilt whenever Minimum, Maximum or
    ''' ThousandsSeparator changes.
    ''' </summary>
    Private _KeyPressRegStr As String
    ''' <summary>
    ''' Value before the latest change, compared afterwards to decide whether ValueChanged fires.
    ''' </summary>
    Private _OldValue As Integer
    ''' <summary>
    ''' Added to the font height to give the fixed height of the control and TextBox.
    ''' </summary>
    Private _BothFrameBorderHeight As Integer = SystemInformation.FixedFrameBorderSize.Height * 2
    ''' <summary>
    ''' Twelve corner points of the dark outer border, set by SetDrawPoint and read by DrawFrame.
    ''' </summary>
    Private _FramePoint As Point()
    ''' <summary>
    ''' Backing fields for the hidden properties below; they only hold what is assigned and feed
    ''' nothing else in the control.
    ''' </summary>
    Private _AllowDrop As Boolean
    Private _AutoValidate As AutoValidate
    Private _ImeMode As ImeMode
    Private _AutoScroll As Boolean
    Private _AutoScrollMargin As Size
    Private _AutoScrollMinSize As Size
    Private _AutoSize As Boolean
    Private _AutoSizeMode As AutoSizeMode
    Private _Padding As Padding
    Private _BackgroundImage As Image
    Private _BackgroundImageLayout As ImageLayout
    Private _BorderStyle As BorderStyle = Windows.Forms.BorderStyle.Fixed3D
    ''' <summary>
    ''' Defaults give a range of 0 to 999 with a step of 1.
    ''' </summary>
    Private _Value As Integer
    Private _Minimum As Integer
    Private _Maximum As Integer = 999
    Private _Increment As Integer = 1
    Private _DisplayZero As Boolean
    Private _ThousandsSeparator As Boolean
    ''' <summary>
    ''' Used when an empty Color is assigned to BackColor or ForeColor.
    ''' </summary>
    Private _DefaultBackColor As Color = SystemColors.Window
    Private _DefaultForeColor As Color = SystemColors.WindowText

#Region "発生するイベント"
    Public Delegate Sub ValueChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
#End Region '発生するイベント

#Region "非表示プロパティ"
    ''' <summary>
    ''' Shadowed and hidden from the property grid; the setter stores into the field only, so the
    ''' base control's own property keeps its value.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property AllowDrop() As Boolean
        Get
            Return _AllowDrop
        End Get
        Set(ByVal Value As Boolean)
            _AllowDrop = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Shadows Property AutoValidate() As AutoValidate
        Get
            Return _AutoValidate
        End Get
        Set(ByVal Value As AutoValidate)
            _AutoValidate = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Shadows Property ImeMode() As ImeMode
        Get
            Return _ImeMode
        End Get
        Set(ByVal Value As ImeMode)
            _ImeMode = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Overloads Property AutoScroll() As Boolean
        Get
            Return _AutoScroll
        End Get
        Set(ByVal Value As Boolean)
            _AutoScroll = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(GetType(Size), "0, 0")> _
    Public Overloads Property AutoScrollMargin() As Size
        Get
            Return _AutoScrollMargin
        End Get
        Set(ByVal Value As Size)
            _AutoScrollMargin = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(GetType(Size), "0, 0")> _
    Public Overloads Property AutoScrollMinSize() As Size
        Get
            Return _AutoScrollMinSize
        End Get
        Set(ByVal Value As Size)
            _AutoScrollMinSize = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Overloads Property AutoSize() As Boolean
        Get
            Return _AutoSize
        End Get
        Set(ByVal Value As Boolean)
            _AutoSize = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(0)> _
    Public Overloads Property AutoSizeMode() As AutoSizeMode
        Get
            Return _AutoSizeMode
        End Get
        Set(ByVal Value As AutoSizeMode)
            _AutoSizeMode = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Overloads Property Padding() As Padding
        Get
            Return _Padding
        End Get
        Set(ByVal Value As Padding)
            _Padding = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Overloads Property BackgroundImage() As Image
        Get
            Return _BackgroundImage
        End Get
        Set(ByVal Value As Image)
            _BackgroundImage = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(0)> _
    Public Overloads Property BackgroundImageLayout() As ImageLayout
        Get
            Return _BackgroundImageLayout
        End Get
        Set(ByVal Value As ImageLayout)
            _BackgroundImageLayout = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(BorderStyle.Fixed3D)> _
    Public Overloads Property BorderStyle() As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            _BorderStyle = Value
        End Set
    End Property
#End Region '非表示プロパティ

#Region "動作設定プロパティ"
    <Category("データ"), DefaultValue(0), _
    Description("この NumericTextBox が処理している範囲の下限です。"), _
    RefreshProperties(RefreshProperties.Repaint)> _
    Public Property Minimum() As Integer
        Get
            Return _Minimum
        End Get
        Set(ByVal Value As Integer)
            ' A minimum above the current maximum pulls Maximum up to it, so the range never
            ' inverts; e.g. Minimum 2000 with Maximum 999 gives 2000 to 2000 and Value 2000.
            If Value > Maximum Then
                _Maximum = Value
            End If
            _Minimum = Value
            ' Reassigning through the Value setter clamps, rewrites the text and may raise
            ' ValueChanged; e.g. Value 5 with new Minimum 10 becomes 10.
            If Value > Maximum OrElse Value > _Value Then
                Me.Value = Value
            End If
            ' The minus sign becomes typable only while Minimum is negative.
            SetKeyPressRegStr()
        End Set
    End Property

    <Description("この NumericTextBox が処理している範囲の上限です。"), _
    Category("データ"), DefaultValue(999), _
    RefreshProperties(RefreshProperties.Repaint)> _
    Public Property Maximum() As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal Value As Integer)
            ' A maximum below the current minimum drags Minimum down with it; e.g. Maximum -5 with
            ' Minimum 0 leaves both at -5 and Value -5.
            If Value < _Minimum Then
                _Minimum = Value
            End If
            _Maximum = Value
            If Value < _Minimum OrElse Value < _Value Then
                Me.Value = Value
            End If
            SetKeyPressRegStr()
        End Set
    End Property

    <Category("データ"), Description("マウスホイールで増減する値を示します。"), DefaultValue(1)> _
    Public Property Increment() As Integer
        Get
            Return _Increment
        End Get
        Set(ByVal value As Integer)
            ' Values below 1 are raised to 1, so 0 or -3 become 1; the wheel and arrow keys supply
            ' the direction.
            _Increment = value
            If value < 1 Then
                _Increment = 1
            End If
        End Set
    End Property

    <DefaultValue(False), Description("３桁ごとに区切り記号を挿入するかどうかを示します。"), Category("データ")> _
    Public Property ThousandsSeparator() As Boolean
        Get
            Return _ThousandsSeparator
        End Get
        Set(ByVal value As Boolean)
            _ThousandsSeparator = value
            ' Reformats the shown text at once; a zero with DisplayZero off stays blank.
            If _Value = 0 AndAlso _DisplayZero = False Then
                TextBox.Clear()
            Else
                ValueTextUpdate()
            End If
            SetKeyPressRegStr()
        End Set
    End Property
#End Region '動作設定プロパティ

#Region "表示プロパティ"
    <Category("表示"), _
    DefaultValue(GetType(Color), "Window"), _
    Description("コンポーネントの背景色です。")> _
    Public Shadows Property BackColor() As Color
        Get
            Return TextBox.BackColor
        End Get
        Set(ByVal value As Color)
            ' An empty Color, as produced by a reset, falls back to SystemColors.Window; the
            ' colour lives on the inner TextBox.
            If value.IsEmpty Then
                value = _DefaultBackColor
            End If
            TextBox.BackColor = value
        End Set
    End Property

    <Description("テキストを表示するのに使用される、このコンポーネントの前景色です。"), _
    Category("表示"), DefaultValue(GetType(Color), "WindowText")> _
    Public Overloads Property ForeColor() As Color
        Get
            Return TextBox.ForeColor
        End Get
        Set(ByVal value As Color)
            If value.IsEmpty Then
                value = _DefaultForeColor
            End If
            TextBox.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the TextBox directly without parsing; _Value follows only on the next TextValueCheck,
    ''' for example when Value is read or focus leaves.
    ''' </summary>
    Public Property Text() As String
        Get
            Return TextBox.Text
        End Get
        Set(ByVal Value As String)
            TextBox.Text = Value
        End Set
    End Property

    <Description("Value が 0 の時に 0 を表示するかを指定します。"), _
    Category("表示"), DefaultValue(False)> _
    Public Property DisplayZero() As Boolean
        Get
            Return _DisplayZero
        End Get
        Set(ByVal value As Boolean)
            _DisplayZero = value
            ' Only a value of zero is shown differently, so other values keep their text.
            If _Value = 0 Then
                If _DisplayZero Then
                    TextBox.Text = "0"
                Else
                    TextBox.Clear()
                End If
            End If
        End Set
    End Property

    <Description("最小および最大プロパティで指定された範囲内の NumericTextBox の現在の値です。"), _
    Category("表示"), DefaultValue(0), _
    RefreshProperties(RefreshProperties.Repaint)> _
    Public Property Value() As Integer
        Get
            ' Every read first commits the current text, so reading Value can clamp it, rewrite
            ' the text, beep and raise ValueChanged.
            TextValueCheck(0)
            Return _Value
        End Get
        Set(ByVal Value As Integer)
            _OldValue = _Value
            ' Out-of-range values are clamped, not rejected; e.g. with 0 to 999, setting 1200
            ' stores 999.
            If Value < _Minimum Then
                _Value = _Minimum
            ElseIf Value > _Maximum Then
                _Value = _Maximum
            Else
                _Value = Value
            End If
            If _Value = 0 AndAlso _DisplayZero = False Then
                TextBox.Clear()
            Else
                ValueTextUpdate()
            End If
            If _OldValue <> _Value Then
                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property TextLength() As Integer
        Get
            Return TextBox.TextLength
        End Get
    End Property

#End Region ' 表示プロパティ

#Region "パブリックメソッド"
    ''' <summary>
    ''' Only the text is cleared; _Value stays until the next commit, which parses the empty text as
    ''' 0 and then clamps it.
    ''' </summary>
    Public Sub Clear()
        TextBox.Clear()
    End Sub

    Public Sub SelectAll()
        TextBox.SelectAll()
    End Sub
#End Region ' パブリックメソッド

#Region "プライベートメソッド"
    <DebuggerStepThrough()> _
    Private Function StringToInt32Parse(ByVal value As String, ByRef state As Boolean) As Integer
        Dim intValue As Integer

        state = True
        If String.IsNullOrEmpty(value) Then Return 0
        value = value.Replace(",", "")
        If Integer.TryParse(value, intValue) Then Return intValue
        state = False
        Return 0
    End Function

    <DebuggerStepThrough()> _
    Private Sub SetMeHeight()
        RemoveHandler Resize, AddressOf BeforeOnCreateReSize
        Height = TextBox.Font.Height + _BothFrameBorderHeight
        AddHandler Resize, AddressOf BeforeOnCreateReSize
    End Sub

    <DebuggerStepThrough()> _
    Private Sub MeUpdate(ByVal state As Boolean)
        If state Then
            RemoveHandler Resize, AddressOf Me_Resize
            RemoveHandler TextBox.Resize, AddressOf Me_Resize
        End If

        Height = TextBox.Font.Height + _BothFrameBorderHeight
        ' The frame is drawn only after creation; SetDrawPoint must run before DrawFrame, which
        ' reads _FramePoint.
        If _onCreate Then
            Frame.Size = Size
            SetDrawPoint()
            DrawFrame()
        End If
        TextBox.Size = Size

        If state Then
            AddHandler Resize, AddressOf Me_Resize
            AddHandler TextBox.Resize, AddressOf Me_Resize
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub SetDrawPoint()
        ' For a 100 by 20 control the points run (1,0), (98,0), (98,1), (99,1), (99,18), (98,18),
        ' (98,19), (1,19), (1,18), (0,18), (0,1), (1,1), an outline that steps inward one pixel at
        ' each corner.
        Dim iWidth As Integer = Width
        Dim iHeight As Integer = Height

        _FramePoint = {New Point(1, 0), New Point(iWidth - 2, 0), New Point(iWidth - 2, 1), New Point(iWidth - 1, 1), _
                       New Point(iWidth - 1, iHeight - 2), New Point(iWidth - 2, iHeight - 2), New Point(iWidth - 2, iHeight - 1), _
                       New Point(1, iHeight - 1), New Point(1, iHeight - 2), New Point(0, iHeight - 2), New Point(0, 1), New Point(1, 1)}
    End Sub

    <DebuggerStepThrough()> _
    Private Sub DrawFrame()
        Dim bitmap As Bitmap
        Dim g As Graphics
        Dim path As GraphicsPath
        Dim iWidth As Integer = Width
        Dim iHeight As Integer = Height

        ' A zero-sized Bitmap cannot be created, so a collapsed control is left as it is.
        If iWidth < 1 OrElse iHeight < 1 Then Exit Sub
        ' The three rectangles cover rows 0, 1 to h-2 and h-1 without overlap; their union is the
        ' full area less the four corner pixels, which becomes the control's Region.
        path = New GraphicsPath
        path.AddRectangle(New Rectangle(1, 0, iWidth - 2, 1))
        path.AddRectangle(New Rectangle(0, 1, iWidth, iHeight - 2))
        path.AddRectangle(New Rectangle(1, iHeight - 1, iWidth - 2, 1))
        If Region IsNot Nothing Then Region.Dispose()
        Region = New Region(path)
        bitmap = New Bitmap(iWidth, iHeight)
        g = Graphics.FromImage(bitmap)
        ' A light inner line at (1,1) to (w-2,h-2) sits inside the dark outline drawn by
        ' DrawLines.
        g.DrawRectangle(SystemPens.ControlLightLight, 1, 1, iWidth - 3, iHeight - 3)
        g.DrawLines(SystemPens.ControlDark, _FramePoint)
        ' A clone is shown because the drawing bitmap is disposed below. The previous frame's
        ' image, regions and first path are disposed as they are replaced.
        If Frame.Image IsNot Nothing Then Frame.Image.Dispose()
        Frame.Image = DirectCast(bitmap.Clone, Image)
        path.Dispose()
        ' With the path's default alternate fill, the inner rectangle becomes a hole, so Frame
        ' covers only a two-pixel ring and the TextBox shows through the middle.
        path = New GraphicsPath
        path.AddRectangle(New Rectangle(0, 0, iWidth, iHeight))
        path.AddRectangle(New Rectangle(2, 2, iWidth - 4, iHeight - 4))
        If Frame.Region IsNot Nothing Then Frame.Region.Dispose()
        Frame.Region = New Region(path)
        path.Dispose()
        g.Dispose()
        bitmap.Dispose()
        path = Nothing
        g = Nothing
        bitmap = Nothing
    End Sub

    <DebuggerStepThrough()> _
    Private Sub SetKeyPressRegStr()
        ' With Minimum -10 and grouping on this builds "[-,\d\b]"; inside a class \b is the
        ' backspace character, so digits and backspace are always allowed.
        _KeyPressRegStr = "["
        If _Minimum < 0 Then
            _KeyPressRegStr &= "-"
        End If
        If _ThousandsSeparator Then
            _KeyPressRegStr &= ","
        End If
        _KeyPressRegStr &= "\d\b]"
    End Sub

    <DebuggerStepThrough()> _
    Private Sub ValueTextUpdate()
        If _ThousandsSeparator Then
            ' Grouping comes from the current culture; with a comma separator 1234567 shows as
            ' "1,234,567".
            TextBox.Text = String.Format("{0:#,##0}", _Value)
        Else
            TextBox.Text = _Value.ToString
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub TextValueCheck(ByVal delta As Integer)
        Dim state As Boolean

        _OldValue = _Value
        _Value = StringToInt32Parse(TextBox.Text, state) + delta
        If state Then
            ' state is reused: it ends True only when the sum was already in range, so clamping
            ' also beeps.
            state = False
            If _Value < _Minimum Then
                _Value = _Minimum
            ElseIf _Value > Maximum Then
                _Value = Maximum
            Else
                state = True
            End If
        Else
            _Value = _OldValue
        End If

        ' Rewriting normalises the text, so "0012" becomes "12" and "0" becomes blank unless
        ' DisplayZero is on.
        If _Value = 0 AndAlso _DisplayZero = False Then
            TextBox.Clear()
        Else
            ValueTextUpdate()
        End If
        If state = False Then Beep()
        If _OldValue <> _Value Then RaiseEvent ValueChanged(Me, New EventArgs)
    End Sub
#End Region ' プライベートメソッド

#Region "コンストラクタ"
    ''' <summary>
    ''' Frame is brought in front of the TextBox so its ring is drawn over the TextBox edge.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Frame.BringToFront()
        ' Mono ignores the hole in Frame.Region, so there the frame would cover the TextBox.
        Frame.Visible = Type.GetType("Mono.Runtime") Is Nothing
    End Sub
#End Region ' コンストラクタ

#Region "オーバーライドメソッド"
    Protected Overrides Sub OnCreateControl()
        ' Later calls only pass through, so the handler switch below happens once.
        If _onCreate Then
            MyBase.OnCreateControl()
        Else
            _onCreate = True
            ' From here Me_Resize replaces the height-only handlers, and setting _onCreate first
            ' lets MeUpdate draw the frame; SystemColorsChanged also redraws it, because the
            ' border uses SystemPens colours.
            RemoveHandler Resize, AddressOf BeforeOnCreateReSize
            RemoveHandler TextBox.Resize, AddressOf BeforeOnCreateTextBoxResize
            MeUpdate(False)
            SetKeyPressRegStr()
            AddHandler Resize, AddressOf Me_Resize
            AddHandler TextBox.Resize, AddressOf Me_Resize
            AddHandler SystemColorsChanged, AddressOf Me_Resize
            MyBase.OnCreateControl()
        End If
    End Sub
#End Region ' オーバーライドメソッド

#Region "Meイベント"
    ''' <summary>
    ''' Before creation a resize only forces the height, leaving the width free; _onResize lets
    ''' later TextBox resizes, such as from a font change, do the same.
    ''' </summary>
    Private Sub BeforeOnCreateReSize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        _onResize = True
        SetMeHeight()
    End Sub

    Private Sub BeforeOnCreateTextBoxResize(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox.Resize
        If Not _onResize Then Exit Sub
        SetMeHeight()
    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs)
        MeUpdate(True)
    End Sub

    ''' <summary>
    ''' Focus given to the control is passed on to the inner TextBox.
    ''' </summary>
    Private Sub Me_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        ' Mono raises Enter again while the TextBox is being selected.
        If ActiveControl IsNot TextBox Then TextBox.Select()
    End Sub
#End Region ' Meイベント

#Region "TextBoxイベント"
    Private Sub TextBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox.Enter
        ' A newly focused TextBox shows its caret, so the flag is reset to match.
        _CaretState = True
    End Sub

    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox.Leave
        TextValueCheck(0)
    End Sub

    ''' <summary>
    ''' After a wheel step has hidden the caret, moving the pointer away shows it again and, with
    ''' nothing selected, puts it at the end of the text.
    ''' </summary>
    Private Sub TextBox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox.MouseLeave
        If _CaretState = False AndAlso TextBox.Focused Then
            If TextBox.SelectionLength = 0 Then TextBox.SelectionStart = TextBox.Text.Length
            _CaretState = True
            ShowCaret(TextBox.Handle)
        End If
    End Sub

    Private Sub TextBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TextBox.MouseDown
        ' A middle click sets Value to 0 through the setter, so with Minimum 5 the result is 5.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            If _CaretState = False Then
                _CaretState = True
                ShowCaret(TextBox.Handle)
            End If
            Value = 0
        End If
    End Sub

    Private Sub TextBox_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TextBox.MouseWheel
        If _CaretState AndAlso TextBox.Focused Then
            _CaretState = False
            HideCaret(TextBox.Handle)
        End If
        ' Math.Sign reduces the delta to -1, 0 or 1, so one wheel notch of 120 moves by one
        ' Increment, then the result is clamped.
        TextValueCheck(_Increment * Math.Sign(e.Delta))
    End Sub

    Private Sub TextBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox.Click
        If _CaretState = False Then
            _CaretState = True
            ShowCaret(TextBox.Handle)
        End If
    End Sub

    Private Sub TextBox_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles TextBox.PreviewKeyDown
        ' Enter commits the text here; KeyDown then suppresses its character so no newline or beep
        ' follows.
        If e.KeyData = Keys.Enter Then TextValueCheck(0)
    End Sub

    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox.KeyDown
        Dim delta As Integer

        ' Up and Down reuse the wheel path with a delta of plus or minus Increment, which is never
        ' 0 because Increment is at least 1.
        Select Case e.KeyData
            Case Keys.Up
                delta = _Increment
            Case Keys.Down
                delta = -_Increment
            Case Keys.Enter
                e.SuppressKeyPress = True
            Case Keys.Left, Keys.Right
                If _CaretState = False Then
                    _CaretState = True
                    ShowCaret(TextBox.Handle)
                End If
            ' Ctrl+A and Ctrl+C are done here and their control characters suppressed, so the
            ' filter in KeyPress never sees them and does not beep.
            Case Keys.Control Or Keys.A
                TextBox.SelectAll()
                e.SuppressKeyPress = True
            Case Keys.Control Or Keys.C
                If TextBox.SelectedText.Length <> 0 Then Clipboard.SetText(TextBox.SelectedText)
                e.SuppressKeyPress = True
            Case Keys.Control Or Keys.V
                ' The Ctrl+V character (code 22) is outside the class, so without this flag
                ' KeyPress would mark it handled and beep; pasted text is checked only when it is
                ' next committed.
                _KeyPressState = State.Paste
        End Select

        If delta <> 0 Then TextBox_MouseWheel(Me, New MouseEventArgs(Windows.Forms.MouseButtons.None, 0, 0, 0, delta))
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox.KeyPress
        Dim keyChar As String

        ' Each character is matched alone, so "1-2" can be typed; TextValueCheck rejects it later
        ' and restores the last value.
        If _KeyPressState = State.None Then
            keyChar = CStr(e.KeyChar)
            If keyChar = vbCr Then
                e.Handled = True
            ElseIf Not Regex.IsMatch(e.KeyChar.ToString, _KeyPressRegStr) Then
                e.Handled = True
                Beep()
            End If
        Else
            _KeyPressState = State.None
        End If
    End Sub
#End Region ' TextBoxイベント

#Region "列挙型"
    ''' <summary>
    ''' Marks whether the next KeyPress belongs to a paste and should bypass the filter.
    ''' </summary>
    Private Enum State
        None
        Paste
    End Enum
#End Region ' 列挙型
End Class
