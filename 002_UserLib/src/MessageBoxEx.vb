' Builds and shows a modal message dialog on one reusable form instance. Show or Dialog copies its
' arguments into fields. Form_Build then validates them and sets up the icon, the sound, up to
' three ButtonEx controls named Button_1 to Button_3, the message label and the window size, after
' which ShowDialog runs the form. Captions from SetButtonText and the hover colour stay in fields
' across calls. FormClosed hides every control, shrinks the window and clears the close-blocking
' flag, so the next build starts from a known state. For the YesNo and AbortRetryIgnore sets,
' closing with a Cancel result is refused; Ctrl+C copies the caption and message to the clipboard.
Imports System.Reflection
Imports System.ComponentModel
Imports System.Drawing.Text

''' <summary>
''' カスタマイズしたメッセージボックスを表示するためのクラスです。
''' </summary>
''' <remarks></remarks>
Public Class MessageBoxEx
    Inherits Form

#Region "定数配列"
    Private Const _iconSize As Integer = 32

    ''' <summary>
    ''' Gap in pixels between neighbouring buttons. In GrowAndFix mode it is also the base of the
    ''' DPI-scaled fixed button width.
    ''' </summary>
    Private Const _ControlMargin As Integer = 8

    Private Const _UpperBothWidth As Integer = 16
    Private Const _UpperBothHeight As Integer = 16

    ''' <summary>
    ''' Margin beside the button row. Right-aligned buttons end this far from the right edge, and it
    ''' pads both sides when the client width is derived from the buttons.
    ''' </summary>
    Private Const _LowerBothWidth As Integer = 7
    ''' <summary>
    ''' Space above the button row: buttons are placed at the final message area height plus this.
    ''' </summary>
    Private Const _LowerHeight1 As Integer = 8
    ''' <summary>
    ''' Space below the button row; with a 24-pixel button, 8 + 24 + 7 gives the 39 of
    ''' _MinLowerHeight.
    ''' </summary>
    Private Const _LowerHeight2 As Integer = 7

    ''' <summary>
    ''' Added to a caption's measured width and height to get the button size, so a 16-pixel-high
    ''' caption gives a 24-pixel button.
    ''' </summary>
    Private Const _TextPadding As Integer = 8

    ''' <summary>
    ''' Smallest button width outside GrowAndFix mode, and the per-button width used for
    ''' _BaseWindowWidth.
    ''' </summary>
    Private Const _MinButton_Width As Integer = 24
    ''' <summary>
    ''' Starting button height; the tallest caption plus padding can only raise it.
    ''' </summary>
    Private Const _MinButtonHeight As Integer = 24
    ''' <summary>
    ''' Minimum height of the message area, also the starting height of the icon label.
    ''' </summary>
    Private Const _MinUpperHeight As Integer = 64
    ''' <summary>
    ''' Minimum height of the button area; used only in the window's minimum height.
    ''' </summary>
    Private Const _MinLowerHeight As Integer = 39
#End Region

    ''' <summary>
    ''' ボタンの幅を変更するモードを指定する列挙体。
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SizeMode As Integer
        ''' <summary>
        ''' ボタン幅を拡大し同じ幅で固定する。
        ''' </summary>
        ''' <remarks></remarks>
        GrowAndFix

        ''' <summary>
        ''' ボタン幅を可変とし拡大縮小する。
        ''' </summary>
        ''' <remarks></remarks>
        GrowAndShrink

        ''' <summary>
        ''' ボタン幅を均等にする。
        ''' </summary>
        ''' <remarks></remarks>
        Equalize
    End Enum

#Region "メソッド"
    ''' <summary>
    ''' ボタンの配置を指定する列挙体。
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum Buttons As Integer
        ''' <summary>
        ''' [OK]ボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        OK

        ''' <summary>
        ''' [OK][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        OKCancel

        ''' <summary>
        ''' [中止][再試行][無視]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        AbortRetryIgnore

        ''' <summary>
        ''' [はい][いいえ][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        YesNoCancel

        ''' <summary>
        ''' [はい][いいえ]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        YesNo

        ''' <summary>
        ''' [再試行][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        RetryCancel

        ''' <summary>
        ''' [再試行][無視][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        RetryIgnoreCancel

        ''' <summary>
        ''' [無視][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        IgnoreCancel

        ''' <summary>
        ''' 中央寄せにし[OK]ボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterOK = 8

        ''' <summary>
        ''' 中央寄せにし[OK][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterOKCancel

        ''' <summary>
        ''' 中央寄せにし[中止][再試行][無視]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterAbortRetryIgnore

        ''' <summary>
        ''' 中央寄せにし[はい][いいえ][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterYesNoCancel

        ''' <summary>
        ''' 中央寄せにし[はい][いいえ]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterYesNo

        ''' <summary>
        ''' 中央寄せにし[再試行][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterRetryCancel

        ''' <summary>
        ''' 中央寄せにし[再試行][無視][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterRetryIgnoreCancel

        ''' <summary>
        ''' 中央寄せにし[無視][キャンセル]の順でボタンを表示する。
        ''' </summary>
        ''' <remarks></remarks>
        CenterIgnoreCancel
    End Enum

    ''' <summary>
    ''' メッセージのテキスト配置を指定する列挙体。
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum Align As Integer
        ''' <summary>
        ''' 左寄せ。
        ''' </summary>
        ''' <remarks></remarks>
        Left

        ''' <summary>
        ''' 中寄せ。
        ''' </summary>
        ''' <remarks></remarks>
        Center

        ''' <summary>
        ''' 右寄せ。
        ''' </summary>
        ''' <remarks></remarks>
        Right

        ''' <summary>
        ''' 左寄せにし強調色を赤にする。
        ''' </summary>
        ''' <remarks></remarks>
        LeftRed = 4

        ''' <summary>
        ''' 中寄せにし強調色を赤にする。
        ''' </summary>
        ''' <remarks></remarks>
        CenterRed = 5

        ''' <summary>
        ''' 右寄せにし強調色を赤にする。
        ''' </summary>
        ''' <remarks></remarks>
        RightRed = 6

        ''' <summary>
        ''' 左寄せにし強調色を緑にする。
        ''' </summary>
        ''' <remarks></remarks>
        LeftGreen = 8

        ''' <summary>
        ''' 中寄せにし強調色を緑にする。
        ''' </summary>
        ''' <remarks></remarks>
        CenterGreen = 9

        ''' <summary>
        ''' 右寄せにし強調色を緑にする。
        ''' </summary>
        ''' <remarks></remarks>
        RightGreen = 10

        ''' <summary>
        ''' 左寄せにし強調色を青にする。
        ''' </summary>
        ''' <remarks></remarks>
        LeftBlue = 12

        ''' <summary>
        ''' 中寄せにし強調色を青にする。
        ''' </summary>
        ''' <remarks></remarks>
        CenterBlue = 13

        ''' <summary>
        ''' 右寄せにし強調色を青にする。
        ''' </summary>
        ''' <remarks></remarks>
        RightBlue = 14
    End Enum
#End Region

#Region "フィールド"
    ''' <summary>
    ''' Default maximum window size in pixels. It is applied as MaximumSize on each build and so
    ''' also limits how wide and tall the message label can grow.
    ''' </summary>
    Private _MaximumWidth As Integer = 800

    Private _MaximumHeight As Integer = 600

    ''' <summary>
    ''' Custom captions indexed 1 to 3 for Button_1 to Button_3; index 0 is never written. Values
    ''' persist across calls and override the built-in captions whenever they are non-empty.
    ''' </summary>
    Private _ButtonText(3) As String

    ''' <summary>
    ''' Empty until first needed; Form_Build then fills it from the owner or the system highlight
    ''' colour and keeps it for later calls on this instance.
    ''' </summary>
    Private _HoverColor As Color

    ''' <summary>
    ''' Starts at zero, which is GrowAndFix.
    ''' </summary>
    Private _ButtonSizeMode As SizeMode
#End Region

#Region "プロパティ"
    '最大幅
    Public Property MaximumWidth() As Integer
        Get
            Return _MaximumWidth
        End Get
        Set(ByVal value As Integer)
            ' Clamps the value between _BaseWindowWidth and the width of the screen holding this
            ' form. For example, if FixedFrameBorderSize.Width is 3, the floor is 72 + 16 + 14 + 6
            ' = 108. The new value takes effect at the next Form_Build.
            If value < _BaseWindowWidth Then
                value = _BaseWindowWidth
            ElseIf Screen.GetBounds(Me).Width < value Then
                value = Screen.GetBounds(Me).Width
            End If
            _MaximumWidth = value
        End Set
    End Property

    '最大高さ
    Public Property MaximumHeight() As Integer
        Get
            Return _MaximumHeight
        End Get
        Set(ByVal value As Integer)
            ' The floor is the current MinimumSize height, which Form_Build sets from
            ' _MinimumWindowHeight. A value set before the first build is therefore checked
            ' against whatever MinimumSize the form has at that moment; the ceiling is the screen
            ' height.
            If value < MinimumSize.Height Then
                value = MinimumSize.Height
            ElseIf Screen.GetBounds(Me).Height < value Then
                value = Screen.GetBounds(Me).Height
            End If
            _MaximumHeight = value
        End Set
    End Property

    'マウスオーバー時の背景色
    Public Property HoverColor() As Color
        Get
            Return _HoverColor
        End Get
        Set(ByVal value As Color)
            ' A colour set here before showing wins over the owner's HoverColor, because
            ' Form_Build only fills _HoverColor while it is empty.
            _HoverColor = value
        End Set
    End Property

    '任意のボタン名を設定する
    Public Sub SetButtonText(ByVal ButtonNumber As Integer, _
                             ByVal value As String, _
                             Optional ByVal HkPrefix As HotkeyPrefix = HotkeyPrefix.None)
        ' Only numbers 1 to 3 are stored; anything else returns without effect.
        If ButtonNumber < 1 Then
            Return
        End If
        If _ButtonText.Length <= ButtonNumber Then
            Return
        End If

        ' The caption is only stored here and is applied in Form_Build, and only to buttons within
        ' the chosen set; the hotkey prefix goes straight to the control.
        _ButtonText(ButtonNumber) = value
        CType(Me.Controls("Button_" & ButtonNumber), ButtonEx).HotkeyPrefix = HkPrefix
    End Sub

    <Description("ボタンの幅を変更するモードを指定します。"), DefaultValue(SizeMode.GrowAndFix)> _
    Public Property ButtonSizeMode() As SizeMode
        Get
            Return _ButtonSizeMode
        End Get
        Set(ByVal value As SizeMode)
            _ButtonSizeMode = value
        End Set
    End Property
#End Region

#Region "変数"
    '一時退避変数
    Dim _msg As String
    Dim _cap As String
    ''' <summary>
    ''' Button set, icon, default button and alignment are held as Integers. This lets Form_Build
    ''' range-check them with Enum.IsDefined and split them with Mod and integer division.
    ''' </summary>
    Dim _btn As Integer
    Dim _icn As Integer
    Dim _def As Integer
    Dim _alg As Integer
    Dim _snd As Boolean
    ''' <summary>
    ''' True while the chosen button set has no Cancel button (AbortRetryIgnore or YesNo); closing
    ''' with a Cancel result is then refused. It is reset in FormClosed.
    ''' </summary>
    Dim _Closing_Flag As Boolean
    ''' <summary>
    ''' Number of buttons (1 to 3) in the current build; every loop over Button_n stops here.
    ''' </summary>
    Dim _ButtonCount As Integer
    ''' <summary>
    ''' Horizontal frame thickness for both sides together.
    ''' </summary>
    Private _WindowFrameSize As Integer = _
        SystemInformation.FixedFrameBorderSize.Width * 2
    ''' <summary>
    ''' Narrowest allowed MaximumWidth: three minimum-width buttons, two gaps, both side margins and
    ''' the frame.
    ''' </summary>
    Private _BaseWindowWidth As Integer = _
        _MinButton_Width * 3 + _ControlMargin * 2 + _LowerBothWidth * 2 + _WindowFrameSize
    ''' <summary>
    ''' System minimum window width, used as the MinimumSize width.
    ''' </summary>
    Private _MinimumWindow_Width As Integer = _
        SystemInformation.MinimumWindowSize.Width
    ''' <summary>
    ''' Frame, caption bar, minimum message area (64) and minimum button area (39).
    ''' </summary>
    Private _MinimumWindowHeight As Integer = _
        _WindowFrameSize + SystemInformation.CaptionHeight + _
        _MinUpperHeight + _MinLowerHeight
#End Region

    ''' <summary>
    ''' The designer controls are created once here; each Show or Dialog call reconfigures the same
    ''' controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' メッセージボックスを表示します。
    ''' </summary>
    ''' <remarks></remarks>
    <Obsolete("Show(ByVal Owner As IWin32Window, …) を使用してください。", True)> _
    Public Overloads Sub Show()
    End Sub

    ''' <summary>
    ''' メッセージボックスを表示します。
    ''' </summary>
    ''' <param name="Owner">このダイアログボックスを開いているフォームを表す任意の値</param>
    ''' <remarks></remarks>
    <Obsolete("Show(ByVal Owner As IWin32Window, …) を使用してください。", True)> _
    Public Overloads Sub Show(ByVal Owner As IWin32Window)
    End Sub

    ''' <summary>
    ''' メッセージボックスを表示します。
    ''' </summary>
    ''' <param name="Owner">このダイアログボックスを開いているフォームを表す任意の値。</param>
    ''' <param name="msg">表示するテキスト。</param>
    ''' <param name="cap">メッセージ ボックスのタイトル。</param>
    ''' <param name="btn">表示するボタン。</param>
    ''' <param name="icn">表示するアイコン。</param>
    ''' <param name="def">既定で選択されているボタン。</param>
    ''' <param name="alg">表示するテキストの配置。</param>
    ''' <param name="snd">効果音を再生するかどうか。</param>
    ''' <remarks></remarks>
    Public Overloads Sub Show(ByVal Owner As IWin32Window, _
                    ByVal msg As String, _
                    Optional ByVal cap As String = "", _
                    Optional ByVal btn As Buttons = Buttons.OK, _
                    Optional ByVal icn As MessageBoxIcon = MessageBoxIcon.None, _
                    Optional ByVal def As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                    Optional ByVal alg As Align = Align.Left, _
                    Optional ByVal snd As Boolean = True)
        '引数を変数に代入
        _msg = msg
        ' Arguments go into fields because Form_Build reads them from there; enum arguments become
        ' Integers and are checked in Form_Build.
        _cap = cap
        _btn = btn
        _icn = icn
        _def = def
        _alg = alg
        _snd = snd
        'フォームを構築
        Me.Form_Build(Owner)
        'フォームを表示
        Me.ShowDialog(Owner)
    End Sub

    ''' <summary>
    ''' メッセージボックスを表示します。
    ''' </summary>
    ''' <param name="Owner">このダイアログボックスを開いているフォームを表す任意の値</param>
    ''' <param name="msg">表示するテキストを指定します。</param>
    ''' <param name="cap">メッセージ ボックスのタイトルを指定します。</param>
    ''' <param name="btn">表示するボタンの組み合わせを指定します。</param>
    ''' <param name="icn">表示するアイコンを指定します。</param>
    ''' <param name="def">既定で選択されているボタンを指定します。</param>
    ''' <param name="alg">表示するテキストの配置を指定します。</param>
    ''' <param name="snd">効果音を再生するかどうかを指定します。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Dialog(ByVal Owner As IWin32Window, _
                           ByVal msg As String, _
                           Optional ByVal cap As String = "", _
                           Optional ByVal btn As Buttons = Buttons.OK, _
                           Optional ByVal icn As MessageBoxIcon = MessageBoxIcon.None, _
                           Optional ByVal def As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                           Optional ByVal alg As Align = Align.Left, _
                           Optional ByVal snd As Boolean = True) As Integer

        '引数を変数に代入
        _msg = msg
        _cap = cap
        _btn = btn
        _icn = icn
        _def = def
        _alg = alg
        _snd = snd
        'フォームを構築
        Me.Form_Build(Owner)
        'フォームを表示
        Me.ShowDialog(Owner)
        ' DialogResult comes from the clicked button's DialogResult set in Form_Build, or is
        ' Cancel after Escape or the close box when closing is allowed. It is returned as its
        ' Integer value.
        Return Me.DialogResult
    End Function
#Region "フォーム"
#Region "構築"
    ''' <summary>
    ''' Lays out the form for the current fields in this order: validate, set icon and sound,
    ''' configure buttons, measure captions and message, size the label and window, place the
    ''' buttons, select the default and apply the hover colour. It must run before ShowDialog, and
    ''' it relies on FormClosed having hidden the controls left over from the previous use.
    ''' </summary>
    Private Sub Form_Build(ByVal Owner As IWin32Window)
        ' Layout stays suspended until the final window size is set, so intermediate sizes are not
        ' laid out.
        Me.SuspendLayout()
        ' Out-of-range values fall back to defaults, so the Select Case blocks and the index
        ' arithmetic below always see a defined member.
        If Not [Enum].IsDefined(GetType(Buttons), _btn) Then _btn = Buttons.OK
        ' An undefined icon value becomes None, which shows no icon and plays the default beep
        ' when snd is True.
        If Not [Enum].IsDefined(GetType(MessageBoxIcon), _icn) Then _icn = MessageBoxIcon.None
        If Not [Enum].IsDefined(GetType(MessageBoxDefaultButton), _def) Then _def = MessageBoxDefaultButton.Button1
        ' Align is defined only for 0 to 2, 4 to 6, 8 to 10 and 12 to 14, so the position part
        ' (_alg Mod 4) is never 3.
        If Not [Enum].IsDefined(GetType(Align), _alg) Then _alg = Align.Left
        ' Kept hidden while it is rebuilt; ShowDialog makes it visible.
        Me.Visible = False
        Me.Text = _cap
        Me.Font = SystemFonts.MessageBoxFont
        '最小サイズ設定
        Me.MinimumSize = New Size(_MinimumWindow_Width, _MinimumWindowHeight)
        ' This MaximumSize also sets the width of the measuring bitmap and the label's maximum
        ' size further down.
        Me.MaximumSize = New Size(_MaximumWidth, _MaximumHeight)
        ' Each icon maps to an image index for Lbl_icon and to the matching system sound.
        ' MessageBoxIcon members that share a value (Stop, Error and Hand; Exclamation and
        ' Warning; Information and Asterisk) share a case.
        Select Case _icn
            '無し
            Case MessageBoxIcon.None
                'アイコン
                Me.Lbl_icon.ImageIndex = -1
                'サウンド
                If _snd Then System.Media.SystemSounds.Beep.Play()
                '警告
            Case MessageBoxIcon.Stop, MessageBoxIcon.Error, MessageBoxIcon.Hand
                'アイコン
                Me.Lbl_icon.ImageIndex = 0
                'サウンド
                If _snd Then System.Media.SystemSounds.Hand.Play()
                '確認
            Case MessageBoxIcon.Question
                'アイコン
                Me.Lbl_icon.ImageIndex = 1
                'サウンド
                If _snd Then System.Media.SystemSounds.Question.Play()
                '注意
            Case MessageBoxIcon.Exclamation, MessageBoxIcon.Warning
                'アイコン
                Me.Lbl_icon.ImageIndex = 2
                'サウンド
                If _snd Then System.Media.SystemSounds.Exclamation.Play()
                '情報
            Case MessageBoxIcon.Information, MessageBoxIcon.Asterisk
                'アイコン
                Me.Lbl_icon.ImageIndex = 3
                'サウンド
                If _snd Then System.Media.SystemSounds.Asterisk.Play()
        End Select
        '中央寄せボタン
        Dim CenterButton As Boolean = (_btn >= Buttons.CenterOK)
        ' Buttons 8 to 15 repeat 0 to 7 with centring, so Mod 8 picks the button set and
        ' CenterButton carries the centring.
        Select Case _btn Mod 8
            '[OK]
            Case Buttons.OK
                'ボタン数
                _ButtonCount = 1

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.OK

                'Textを定義
                Me.Button_1.Text = "OK"

                '[OK][キャンセル]
            Case Buttons.OKCancel
                'ボタン数
                _ButtonCount = 2

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.OK
                Me.Button_2.DialogResult = DialogResult.Cancel

                'Textを定義
                Me.Button_1.Text = "OK"
                Me.Button_2.Text = "Cancel"

                '[中止][再試行][無視]
            Case Buttons.AbortRetryIgnore
                'ボタン数
                _ButtonCount = 3
                ' This set has no Cancel button, so closing with a Cancel result is blocked.
                _Closing_Flag = True

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.Abort
                Me.Button_2.DialogResult = DialogResult.Retry
                Me.Button_3.DialogResult = DialogResult.Ignore

                'Textを定義
                Me.Button_1.Text = "中止 (&A)"
                Me.Button_2.Text = "再試行 (&R)"
                Me.Button_3.Text = "無視 (&I)"

                '[はい][いいえ][キャンセル]
            Case Buttons.YesNoCancel
                'ボタン数
                _ButtonCount = 3

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.Yes
                Me.Button_2.DialogResult = DialogResult.No
                Me.Button_3.DialogResult = DialogResult.Cancel

                'Textを定義
                Me.Button_1.Text = "はい (&Y)"
                Me.Button_2.Text = "いいえ (&N)"
                Me.Button_3.Text = "キャンセル"

                '[はい][いいえ]
            Case Buttons.YesNo
                'ボタン数
                _ButtonCount = 2
                ' Same close blocking as AbortRetryIgnore, since this set has no Cancel button
                ' either.
                _Closing_Flag = True

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.Yes
                Me.Button_2.DialogResult = DialogResult.No

                'Textを定義
                Me.Button_1.Text = "はい (&Y)"
                Me.Button_2.Text = "いいえ (&N)"

                '[再試行][キャンセル]
            Case Buttons.RetryCancel
                'ボタン数
                _ButtonCount = 2

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.Retry
                Me.Button_2.DialogResult = DialogResult.Cancel

                'Textを定義
                Me.Button_1.Text = "再試行 (&R)"
                Me.Button_2.Text = "キャンセル"

                '[再試行][無視][キャンセル]
            Case Buttons.RetryIgnoreCancel
                'ボタン数
                _ButtonCount = 3

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.Retry
                Me.Button_2.DialogResult = DialogResult.Ignore
                Me.Button_3.DialogResult = DialogResult.Cancel

                'Textを定義
                Me.Button_1.Text = "再試行 (&R)"
                Me.Button_2.Text = "無視 (&I)"
                Me.Button_3.Text = "キャンセル"

                '[無視][キャンセル]
            Case Buttons.IgnoreCancel
                'ボタン数
                _ButtonCount = 2

                'Dialogresultを定義
                Me.Button_1.DialogResult = DialogResult.Ignore
                Me.Button_2.DialogResult = DialogResult.Cancel

                'Textを定義
                Me.Button_1.Text = "無視 (&I)"
                Me.Button_2.Text = "キャンセル"
        End Select

        '描画せずにテキスト幅を測る
        Dim bmp = New Bitmap(MaximumSize.Width, Font.Height)
        ' An off-screen Graphics lets MeasureText size the captions without drawing. It is
        ' disposed after the measuring loop.
        Dim g As Graphics = Graphics.FromImage(bmp)

        'ボタン幅(固定時)
        Dim ButtonFixWidth As Integer
        If Me.ButtonSizeMode = SizeMode.GrowAndFix Then
            Const DefaultHoriMargin As Integer = _ControlMargin
            Dim cg As Graphics = CreateGraphics()
            ' Scales the 8-pixel margin by DPI, then multiplies it by the font size in points. For
            ' example, at 96 DPI with a 9-point font, 8 * 1 * 9 = 72 pixels.
            Dim ZoomRatio As Single = DefaultHoriMargin * (cg.DpiX / 96)
            cg.Dispose()
            ButtonFixWidth = Convert.ToInt32(Font.SizeInPoints * ZoomRatio)
        Else
            ' Other modes start from the 24-pixel minimum width.
            ButtonFixWidth = _MinButton_Width
        End If

        'ボタン最小高さ
        Dim ButtonMinHeight As Integer = _MinButtonHeight

        'ボタン幅の合計
        Dim ButtonsWidth As Integer
        '平均化モードのボタン幅
        Dim ButtonEqualWidth As Integer

        'ボタン幅・高さを取得
        For n As Integer = 1 To _ButtonCount
            ' Controls are looked up by the name Button_n, so the form must hold ButtonEx controls
            ' with those names for n up to 3.
            Dim b = CType(Me.Controls("Button_" & n), ButtonEx)
            Dim textSize As Size

            '文字列が設定されていればその文字列を代入
            If String.IsNullOrEmpty(_ButtonText(n)) = False Then
                ' A custom caption from SetButtonText replaces the built-in one set above.
                b.Text = _ButtonText(n)
            End If

            '描画せずにテキスト幅・高さを測る
            textSize = TextRenderer.MeasureText(g, b.Text, b.Font)

            'ボタン幅が最小幅未満なら最小幅に設定
            If textSize.Width < ButtonFixWidth - _TextPadding Then
                ' Floor chosen so that text width plus padding equals the base width; for example,
                ' 72 - 8 = 64 gives at least a 72-pixel button.
                textSize.Width = ButtonFixWidth - _TextPadding
            End If

            'ボタンテキスト高さが16未満なら16に設定
            If textSize.Height < 16 Then
                ' Together with the padding, this makes every button at least 24 pixels high.
                textSize.Height = 16
            End If

            '平均化モード
            If Me.ButtonSizeMode = SizeMode.Equalize Then
                '作業用ボタン幅の方が設定されているボタン幅より大きいならボタン幅に設定
                If textSize.Width + _TextPadding > ButtonEqualWidth Then ButtonEqualWidth = textSize.Width + _TextPadding
            Else
                'ボタン幅を設定
                b.Width = textSize.Width + _TextPadding
                'ボタン幅の合計
                ButtonsWidth += b.Width
            End If

            '作業用ボタン高さの方が設定されているボタン高さより大きいならボタン高さに設定
            If textSize.Height + _TextPadding > ButtonMinHeight Then ButtonMinHeight = textSize.Height + _TextPadding
        Next

        ' Equalize gives every button the widest width. For example, captions 30 and 50 wide give
        ' 58 each, so 116, then 124 once the single 8-pixel gap is added on the next line.
        If Me.ButtonSizeMode = SizeMode.Equalize Then
            '平均化モードならボタン総数分のボタン幅を格納
            ButtonsWidth = _ButtonCount * ButtonEqualWidth
        End If
        '余白幅も加える
        ButtonsWidth = ButtonsWidth + ((_ButtonCount - 1) * _ControlMargin)

        'オブジェクトを解放
        g.Dispose()
        bmp.Dispose()
        g = Nothing
        bmp = Nothing

        '上部パーツの高さ
        Dim UpperHeight As Integer = _MinUpperHeight
        '下部パーツの高さ
        Dim LowerHeight As Integer = _LowerHeight1 + ButtonMinHeight + _LowerHeight2

        'ウインドウの最小幅
        Dim BasewindowWidth As Integer = (SystemInformation.MinimumWindowSize.Width - _WindowFrameSize)
        ' Widest the message label may grow: the maximum window width less the frame.
        Dim BasewindowWidth2 As Integer = (MaximumSize.Width - _WindowFrameSize)
        ' Tallest the message label may grow: the maximum height less the frame, the caption bar
        ' and the button area.
        Dim BasewindowHeight As Integer = (MaximumSize.Height - _WindowFrameSize - SystemInformation.CaptionHeight - LowerHeight)

        Dim UpperWidth As Integer
        ' Without an icon, the text gets 16 pixels of padding on every side, and the width is just
        ' the button row plus both side margins.
        If _icn = MessageBoxIcon.None Then
            'アイコンの幅
            Me.Lbl_icon.Width = 0
            Me.Lbl_text.Padding = New Padding(16, 16, 16, 16)
            UpperWidth = ButtonsWidth + (_LowerBothWidth * 2)
        Else
            'アイコンの幅
            Me.Lbl_icon.Width = 56
            ' The icon label spans the message area height. The text label's 56-pixel left padding
            ' matches the icon label's width, so the text starts beside the icon.
            Me.Lbl_icon.Height = UpperHeight
            Me.Lbl_icon.Padding = New Padding(14, 14, 0, 0)
            Me.Lbl_text.Padding = New Padding(56, 16, 16, 16)
            Me.Lbl_icon.Visible = True
            ' Centred buttons need only the two side margins; right-aligned buttons also leave
            ' room for the 56-pixel icon column.
            If CenterButton Then
                UpperWidth = ButtonsWidth + (_LowerBothWidth * 2)
            Else
                UpperWidth = ButtonsWidth + _LowerBothWidth + Me.Lbl_text.Padding.Left
            End If
        End If
        'ウインドウの最小幅未満の場合
        If UpperWidth < BasewindowWidth Then UpperWidth = BasewindowWidth

        '描画せずにテキスト幅を測る
        Me.Lbl_text.MaximumSize = New Point(BasewindowWidth2, BasewindowHeight)
        ' With AutoSize on and MaximumSize set, assigning the text resizes the label to fit,
        ' wrapping at the maximum width. Its Width and Height then give the measured size, padding
        ' included.
        Me.Lbl_text.AutoSize = True
        Me.Lbl_text.Text = _msg
        Dim textWidth As Integer
        Dim WindowHeight As Integer
        Dim WindowWidth As Integer
        ' The client width is the larger of the button-derived width and the text width.
        If UpperWidth < Me.Lbl_text.Width Then
            textWidth = Me.Lbl_text.Width
        Else
            textWidth = UpperWidth
        End If
        ' A message taller than 64 pixels raises the message area, and the icon label, to the text
        ' height.
        If UpperHeight < Me.Lbl_text.Height Then
            UpperHeight = Me.Lbl_text.Height
            WindowHeight = Me.Lbl_text.Height + LowerHeight
            Me.Lbl_icon.Height = Me.Lbl_text.Height
        Else
            WindowHeight = UpperHeight + LowerHeight
        End If
        ' AutoSize is turned off so the explicit size below holds; for example, a wider button row
        ' stretches the label beyond its text.
        Me.Lbl_text.AutoSize = False
        Me.Lbl_text.Width = textWidth
        ' Next, _alg is split in two. _alg Mod 4 gives the position, since 2 to the power 0, 1 or
        ' 2 times 16 is MiddleLeft, MiddleCenter or MiddleRight. _alg \ 4 picks the colour; for
        ' example, CenterGreen = 9 gives MiddleCenter and green.
        Me.Lbl_text.Height = UpperHeight
        '配置
        Me.Lbl_text.TextAlign = Math.Pow(2, (_alg Mod 4)) * 16
        'カラー
        Select Case _alg \ 4
            'デフォルト
            Case 0
                Me.Lbl_text.ForeColor = SystemColors.ControlText
                '赤
            Case 1
                Me.Lbl_text.ForeColor = Color.Red
                '緑
            Case 2
                Me.Lbl_text.ForeColor = Color.Green
                '青
            Case 3
                Me.Lbl_text.ForeColor = Color.Blue
        End Select
        ' Set explicitly because FormClosed hides every control.
        Me.Lbl_text.Visible = True

        'ボタンの表示場所
        Dim ButtonLeft As Integer
        If _btn < Buttons.CenterOK Then
            ' Right-aligned rows end 7 pixels from the right edge. For example, a width of 300 and
            ' a button row of 124 give 169, while the centred case gives (300 - 124) \ 2 = 88.
            ButtonLeft = textWidth - ButtonsWidth - _LowerBothWidth
        Else
            ButtonLeft = (textWidth - ButtonsWidth) \ 2
        End If

        'ボタンを配置
        For n As Integer = 1 To _ButtonCount
            Dim b = CType(Me.Controls("Button_" & n), ButtonEx)
            If Me.ButtonSizeMode = SizeMode.Equalize Then
                ' In Equalize mode the widths were only measured earlier, so they are applied
                ' here.
                b.Width = ButtonEqualWidth
            End If
            b.Height = ButtonMinHeight
            ' Buttons sit below the final message area height, so a tall message pushes them down.
            b.Top = UpperHeight + _LowerHeight1
            b.Left = ButtonLeft
            ' Only the buttons of the chosen set are made visible; the others keep the hidden
            ' state FormClosed gave them.
            b.Visible = True
            '次のボタン位置を設定
            ButtonLeft = ButtonLeft + b.Width + _ControlMargin
        Next

        ' MessageBoxDefaultButton members are multiples of 256 (Button1 = 0, Button2 = 256,
        ' Button3 = 512), so this yields 1 to 3. For example, Button3 with OKCancel gives 3, which
        ' is clamped to 2.
        Dim DefaultIndex As Integer = _def \ 256 + 1
        If DefaultIndex > _ButtonCount Then DefaultIndex = _ButtonCount
        CType(Me.Controls("Button_" & DefaultIndex), ButtonEx).Select()

        '親フォームのHoverColorプロパティを取得
        Dim TargetProp As PropertyInfo = If(Owner Is Nothing, Nothing, Owner.GetType.GetProperty("HoverColor"))
        ' Reflection reads a HoverColor property from the owner when its type has one, so an owner
        ' of any class can supply the colour.
        If Not TargetProp Is Nothing Then
            '指定プロパティが存在する場合
            If _HoverColor = Nothing Then
                'オーナーフォームのプロパティのプロパティ値を取得（退避用）
                _HoverColor = CType(TargetProp.GetValue(Owner, Nothing), Color)
                ' An empty colour on the owner falls back to the system highlight colour.
                If _HoverColor = Nothing Then
                    'オーナーフォームのプロパティに設定がなかった場合
                    'デフォルトのプロパティ値を設定
                    '（ユーザーディスプレイ設定をシステムから取得して設定する）
                    _HoverColor = SystemColors.Highlight
                End If
            End If
        Else
            '指定プロパティが存在しない場合
            If _HoverColor = Nothing Then
                'デフォルトのプロパティ値を設定 
                '（ユーザーディスプレイ設定をシステムから取得して設定する）
                _HoverColor = SystemColors.Highlight
            End If
        End If
        ' Every button in the set gets the same colour.
        For n As Integer = 1 To _ButtonCount
            CType(Me.Controls("Button_" & n), ButtonEx).HoverColor = _HoverColor
        Next

        'ウインドウ幅
        WindowWidth = textWidth + _WindowFrameSize
        ' The window adds the frame to the client width, and the frame plus the caption bar to the
        ' height; the MinimumSize and MaximumSize set above bound the result.
        WindowHeight = WindowHeight + _WindowFrameSize + SystemInformation.CaptionHeight
        'ウインドウサイズスタート
        Me.Width = WindowWidth
        Me.Height = WindowHeight
        Me.ResumeLayout()
    End Sub
#End Region

#Region "イベント"
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Me.Load

        '一つ前のフォーム更新（一瞬チカッとさせる）
        ' Owner stays Nothing when the owner given is Nothing or not a Form; nothing to update then.
        If Owner Is Nothing Then Exit Sub
        If Owner.OwnedForms.Length < 2 Then
            ' OwnedForms includes this dialog (on Mono it may not, and is then empty). A length of
            ' 1 or 0 means the owner lies directly beneath; otherwise index Length - 2 is the form
            ' owned just before this one.
            Owner.Update()
        Else
            Owner.OwnedForms(Owner.OwnedForms.Length - 2).Update()
        End If
    End Sub

    ''' <summary>
    ''' Once the dialog is first displayed, Update paints it synchronously before WinMessage.Clear
    ''' is called.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Me.Shown

        '自フォーム更新（一瞬チカッとさせる）
        Me.Update()
        'プリンタエラーのように、繰り返し表示する場合の対策
        WinMessage.Clear(Me, 200)
    End Sub

    ''' <summary>
    ''' 閉じられようとしているときに発生
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) _
        Handles Me.FormClosing

        '閉じるフラグ中    キャンセルなら
        If _Closing_Flag And Me.DialogResult = DialogResult.Cancel Then
            ' Closing a modal form through the title bar close box arrives here with DialogResult
            ' Cancel. For sets without a Cancel button, that close is refused with a beep.
            Beep()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' フォームが閉じた時に発生
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) _
        Handles Me.FormClosed
        ' ShowDialog leaves the form undisposed after closing, so it is reset for reuse here.
        ' Without this reset, a later build with fewer buttons would still show the extra buttons,
        ' and closing could stay blocked.
        Me.Visible = False
        'コントロールの状態を戻す
        For Each c As Control In Me.Controls
            c.Visible = False
        Next
        Me.Width = Me.MinimumSize.Width
        Me.Height = Me.MinimumSize.Height
        _Closing_Flag = False
    End Sub

    'キーイベント(キーを押す)
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles Me.KeyDown

        ' Escape follows the same rule as the close box: it beeps while _Closing_Flag is set,
        ' otherwise it closes with Cancel. Ctrl+C copies the caption, a line break, the message
        ' and a trailing line break; for example, "Title" and "Done" give "Title" CRLF "Done"
        ' CRLF.
        If e.KeyData = Keys.Escape Then
            If _Closing_Flag Then
                'Escapeを押しても閉じないフラグの場合
                Beep()
            Else
                'EscapeでＸボタンを押したのと同じ動作をする
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
            End If
        ElseIf e.KeyData = (Keys.C Or Keys.Control) Then
            'CTRL+Cでクリップボードにコピー
            Clipboard.SetText(String.Format("{0}{1}{2}{1}", _cap, vbCrLf, _msg))
        End If
    End Sub

#End Region
#End Region
End Class
