'CheckBoxSL.vb

Option Strict On

Imports System.ComponentModel

''' <summary>
''' Draws a check box entirely by hand. The mark is a single text glyph drawn with a separate mark
''' font, and the caption is painted into its own rectangle. Base properties that would conflict are
''' shadowed by private fields. Size, text rectangle and window region are recomputed by the layout
''' helpers whenever a layout-affecting property changes after creation.
''' </summary>
Public Class CheckBoxSL

    '---------- 公開
#Region "コンストラクター"
    ''' <summary>
    ''' Scans the installed font families for Meiryo UI. The scan must finish before MarkType is
    ''' assigned, because the MarkType setter reads _MarkFontState to choose the glyph set. If the
    ''' font is absent, MS UI Gothic Bold is used for the mark instead.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim ff As System.Drawing.FontFamily
        For Each ff In FontFamily.Families
            If ff.Name = "Meiryo UI" Then
                _MarkFontState = True
                Exit For
            End If
        Next

        ' Assigned here rather than left to the field default so that _MarkText is filled once
        ' _MarkFontState is known. OnPaint indexes _MarkText and needs it non-empty.
        MarkType = Mark.Original

        If _MarkFontState Then
            _MarkFontName = "Meiryo UI"
            _MarkFontStyle = System.Drawing.FontStyle.Regular
        Else
            _MarkFontName = "MS UI Gothic"
            _MarkFontStyle = System.Drawing.FontStyle.Bold
        End If

    End Sub
#End Region

#Region "定数"
    '---------- 定数
    'ChecBoxのデフォルトの場合のMarkのサイズと描画位置
    'フォントサイズは1倍(96dpi)であり、OSの設定を強制的に100%に設定した場合
    Private Const _Base_MarkBoxSize As Integer = 11
    ''' <summary>
    ''' Side of the square mark column used for FlatStyle.Standard at 96 dpi. SetMarkInfo scales it
    ''' into _DrawFocusBoxSize when AutoScale is on. The Standard style also uses it as the frame
    ''' drawn around the focused mark.
    ''' </summary>
    Private Const _BaseFocusBoxSize As Integer = 14
    ''' <summary>
    ''' Gap between the mark column and the caption. SetAutoSize adds it only when the measured text
    ''' width is above zero, so a control with no text is exactly as wide as the mark.
    ''' </summary>
    Private Const _Mark_Text_Margin As Integer = 3
    Private Const _FocusText_Margin As Integer = _Mark_Text_Margin

    'Control備え付けのTextに好ましくない制限がかけられているため
    '自前で調整と制限を行う必要ができた
    '制限する最大長をChecBoxのTextLimitの値と等しくしておく
    Private Const _TextLimitLength As Integer = 128
#End Region

    '---------- 変数
    Private _onCreate As Boolean
    ''' <summary>
    ''' Handshake with OnResize. False means the next resize was started by this code and should be
    ''' accepted as is. True means any resize comes from outside; under AutoSize it is snapped back
    ''' to _PushAutoSize.
    ''' </summary>
    Private _onResize As Boolean
    ''' <summary>
    ''' True while the pointer is over the control. It picks the hover colors and the Flat/Popup box
    ''' look in OnPaint.
    ''' </summary>
    Private _onMouse As Boolean
    Private _onFocus As Boolean
    ''' <summary>
    ''' Latches a Space press on KeyDown so the state toggles once, on the key release.
    ''' </summary>
    Private _onSpaceKey As Boolean
    ''' <summary>
    ''' Latches a left-button press on MouseDown. MouseUp toggles only when this is set, so a press
    ''' that began elsewhere does nothing.
    ''' </summary>
    Private _onLeftButton As Boolean

    'ResizeイベントハンドラーによるSizeの操作を停止する
    Private _ResizeHandler As Boolean
    'DPIスケール乗数
    Private _FontSizeMpf As Single
    'フォントのポイントサイズに乗ずることでピクセルサイズ(Pixel)を算出する為の乗数
    Private _FontSizeInPointsMpf As Single
    '標準フォントのポイントサイズ * _FontSizeInPointsMpf
    Private _FontPixelSize As Single
    ''' <summary>
    ''' Last size set while AutoSize was off. It is restored when AutoSize is switched off again,
    ''' and OnResize refreshes it on every outside resize in manual mode.
    ''' </summary>
    Private _PushSize As Size
    ''' <summary>
    ''' Size computed by the last SetAutoSize. While AutoSize is on, OnResize forces the control
    ''' back to this value.
    ''' </summary>
    Private _PushAutoSize As Size
    Private _BaseAutoSize As Size
    'ControlとMarkと文字列のバランスを調整する為の値
    Private _AutoVerticalAdjust As Integer
    'Markサイズ
    Private _Draw_MarkBoxSize As Integer
    'FocusBoxサイズ
    Private _DrawFocusBoxSize As Integer

    '_____チェックマーク
    '"✓"が"✔"だと256階調だと1階調高くなる
    Private _MarkText As String
    ''' <summary>
    ''' Recreated by SetMarkInfo, which disposes the previous instance first. OnPaint uses its
    ''' Height as both sides of the glyph's layout square.
    ''' </summary>
    Private _MarkFont As Font
    Private _MarkFontName As String
    Private _MarkFontSize As Single
    Private _MarkFontStyle As System.Drawing.FontStyle
    ''' <summary>
    ''' True when Meiryo UI was found at construction. OnPaint converts it to 0 or 1 and uses it to
    ''' shift the glyph 1 px left and 3 px up. It also picks which glyph string MarkType stores.
    ''' </summary>
    Private _MarkFontState As Boolean

    '_____テキスト
    Private _DrawText As String = ""
    ''' <summary>
    ''' Caption area in client coordinates. SetTextRectangle fills it and shifts its Y by
    ''' _AutoVerticalAdjust. The RectangleF copy below is what DrawString receives.
    ''' </summary>
    Private _DrawTextRectangle As Rectangle
    Private _DrawTextRectangleF As RectangleF


    '------------------------------
    '未使用プロパティの隠蔽
    '------------------------------
#Region "未使用プロパティを隠蔽するプロパティ"
    ''' <summary>
    ''' In each property of this region, the setter only writes the private backing field. The base
    ''' class property of the same name is not changed, and nothing else in the class reads these
    ''' fields.
    ''' </summary>
    <Browsable(False)> _
    Public Overloads Property [AutoValidate]() As System.Windows.Forms.AutoValidate
        Get
            Return _AutoValidate
        End Get
        Set(ByVal value As System.Windows.Forms.AutoValidate)
            _AutoValidate = value

        End Set
    End Property
    Private _AutoValidate As System.Windows.Forms.AutoValidate

    <Browsable(False)> _
    Public Overloads Property [ImeMode]() As System.Windows.Forms.ImeMode
        Get
            Return _ImeMode
        End Get
        Set(ByVal value As System.Windows.Forms.ImeMode)
            _ImeMode = value
        End Set
    End Property
    Private _ImeMode As System.Windows.Forms.ImeMode

    <Browsable(False)> _
    Public Overloads Property [AutoScroll]() As Boolean
        Get
            Return _AutoScroll
        End Get
        Set(ByVal value As Boolean)
            _AutoScroll = value
        End Set
    End Property
    Private _AutoScroll As Boolean

    <Browsable(False)> _
    <DefaultValue(GetType(Size), "0, 0")> _
    Public Overloads Property [AutoScrollMargin]() As Size
        Get
            Return _AutoScrollMargin
        End Get
        Set(ByVal value As Size)
            _AutoScrollMargin = value
        End Set
    End Property
    Private _AutoScrollMargin As Size

    <Browsable(False)> _
    <DefaultValue(GetType(Size), "0, 0")> _
    Public Overloads Property [AutoScrollMinSize]() As Size
        Get
            Return _AutoScrollMinSize
        End Get
        Set(ByVal value As Size)
            _AutoScrollMinSize = value
        End Set
    End Property
    Private _AutoScrollMinSize As Size

    <Browsable(False)> _
    <DefaultValue(AutoSizeMode.GrowAndShrink)> _
    Public Overloads Property [AutoSizeMode]() As System.Windows.Forms.AutoSizeMode
        Get
            Return _AutoSizeMode
        End Get
        Set(ByVal value As System.Windows.Forms.AutoSizeMode)
            _AutoSizeMode = value
        End Set
    End Property
    Private _AutoSizeMode As System.Windows.Forms.AutoSizeMode

    <Browsable(False)> _
   <DefaultValue(GetType(Size), "0, 0")> _
    Public Overloads Property [MinimumSize]() As Size
        Get
            Return _MinimumSize
        End Get
        Set(ByVal value As Size)
            _MinimumSize = value
        End Set
    End Property
    Private _MinimumSize As Size

    <Browsable(False)> _
    <DefaultValue(GetType(Size), "0, 0")> _
    Public Overloads Property [MaximumSize]() As Size
        Get
            Return _MaximumSize
        End Get
        Set(ByVal value As Size)
            _MaximumSize = value
        End Set
    End Property
    Private _MaximumSize As Size

    <Browsable(False)> _
    Public Overloads Property [BorderStyle]() As System.Windows.Forms.BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            _BorderStyle = value
        End Set
    End Property
    Private _BorderStyle As System.Windows.Forms.BorderStyle

    ''' <summary>
    ''' The getter returns the raw _Text. The setter goes through Text, so the same trimming,
    ''' truncation, relayout and TextChanged apply.
    ''' </summary>
    <Browsable(False)> _
    <DefaultValue("")> _
    Public Overloads Property [TextValue]() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property
    Private _Text As String = ""
    Private _TextValue As String = ""
#End Region


    '------------------------------
    '未使用プロパティを代理するプロパティ
    '------------------------------
#Region "未使用プロパティを代理するプロパティ"
    ' Autoで生成されたプロパティに、追加のBrowsable()やCategory()などをつける場合、
    ' プロパティの直前で、Autoのものをオーバーライドする必要がある。

    ' まず、Property Getタグの上にコメント文でMSDNのオーバーライドしたいプロパティ名
    ' をコピーして貼り付ける。そのブロック内でOverridesは消してPropertyをPublicに書き換える。
    ' 全てのOverridesを消したらブロックに続けてAutoのPropertyを'で範囲選択してコメントアウトする。
    ' 続けて、Autoのプロパティをコピーしてその貼り付け内容をMSDNと比較しながら書き換える。
    ' モジュールの先頭で標準的なBrowsable()やCategory()を定義しておくと選択肢が分かりやすい。

    <Description("ダブルバッファリングの有効／無効を設定します。")> _
    <Category("動作")>
    <DefaultValue(False)> _
    <Browsable(True)> _
    Public Property [DoubleBuffering]() As Boolean
        Get
            Return _DoubleBuffering
        End Get
        Set(ByVal value As Boolean)
            ' Mirrors the value into the protected DoubleBuffered property, which gives the
            ' designer a public switch for it.
            _DoubleBuffering = value
            DoubleBuffered = value
        End Set
    End Property
    Private _DoubleBuffering As Boolean

    <Category("動作")>
    <Description("チェックボックスで3つのチェックされた状態を許可するかどうかを示します。")> _
    <DefaultValue(False)> _
    Public Property [ThreeState]() As Boolean
        Get
            Return _ThreeState
        End Get
        Set(ByVal value As Boolean)
            ' Only CheckState_Update reads this, to choose between the three-state cycle and a
            ' plain toggle. Changing it does not alter the current state.
            _ThreeState = value
        End Set
    End Property
    Private _ThreeState As Boolean

    <DefaultValue(True)> _
    <Description("コントロールが、その内容に合わせて自動的にサイズを変更するかどうかを指定します。")> _
    <Category("配置")> _
    Public Overrides Property [AutoSize]() As Boolean
        Get
            Return _AutoSize
        End Get
        Set(ByVal value As Boolean)
            ' Before OnCreateControl the value is only stored, because OnCreateControl applies
            ' AutoSize itself.
            _AutoSize = value
            If _onCreate = False Then Exit Property

            ' SetAutoSize clears _onResize and sets Size. If the size really changed, OnResize
            ' sets the flag back and lays out the text. If it did not change, the flag stays False
            ' and the text rectangle is computed here.
            If _AutoSize Then
                SetAutoSize()

                If _onResize = False Then
                    _onResize = True
                    SetTextRectangle()
                End If

            Else
                ' Clearing the flag makes OnResize treat the restore to _PushSize as internal and
                ' keep it. Setting it afterwards covers the case where the size was already equal
                ' and no OnResize ran.
                _onResize = False
                Me.Size = _PushSize
                _onResize = True
            End If
            OnAutoSizeChanged(New EventArgs)

        End Set
    End Property
    Private _AutoSize As Boolean = True

    <DefaultValue(True)> _
    <Category("配置")> _
    <Description("AutoScaleの有効／無効を変更します。")> _
    Public Property [AutoScale]() As Boolean
        Get
            Return _AutoScale
        End Get
        Set(ByVal value As Boolean)
            _AutoScale = value
            If _onCreate = False Then Exit Property

            ' Mark font size and box sizes depend on AutoScale, and the layout reads them. That is
            ' why SetMarkInfo must run before the relayout.
            SetMarkInfo()

            AutoSize_Control()
        End Set
    End Property
    Private _AutoScale As Boolean = True

    <Category("配置")> _
    <Description("AutoSize が True 時のチェックボックスの最小の高さを指定します。")> _
    <DefaultValue(0)> _
    <RefreshProperties(RefreshProperties.Repaint)> _
    Public Property [MinimumHeight]() As Integer
        Get
            Return _MinimumHeight
        End Get
        Set(ByVal value As Integer)
            ' Heights too small to hold the mark plus one pixel above and below are treated as 0,
            ' meaning no minimum. Example at 96 dpi with the box at 14: values up to 15 become 0.
            ' Before creation the box size is still 0, so the limit is then 2.
            If value < _DrawFocusBoxSize + 2 Then
                value = 0
            End If
            _MinimumHeight = value
            If _onCreate Then
                If _AutoSize = True Then
                    AutoSize_Control()
                End If
            End If
        End Set
    End Property
    Private _MinimumHeight As Integer

    <DefaultValue(GetType(Padding), "0,0,0,0")> _
    <Category("配置")> _
    <Description("コントロールの内部スペースを指定します。")> _
    Public Shadows Property [Padding]() As System.Windows.Forms.Padding
        Get
            Return _Padding
        End Get
        Set(ByVal value As Windows.Forms.Padding)
            ' Shadows the base Padding, so layout and painting read only _Padding.
            ' MyBase.OnPaddingChanged is called directly so that the override below does not run
            ' the layout a second time.
            _Padding = value
            If _onCreate Then
                AutoSize_Control()
                MyBase.OnPaddingChanged(New EventArgs)
            End If
        End Set
    End Property
    Private _Padding As Padding

    ''' <summary>
    ''' Values reuse the middle row of ContentAlignment. Only the horizontal position is used by
    ''' layout and painting.
    ''' </summary>
    Public Enum Alignment
        Left = ContentAlignment.MiddleLeft
        Center = ContentAlignment.MiddleCenter
        Right = ContentAlignment.MiddleRight
    End Enum

    <DefaultValue(Alignment.Left)> _
     <Category("表示")> _
     <Description("コントロールの中のチェックボックスの場所を決定します。")> _
    Public Property [CheckAlign]() As Alignment
        Get
            Return _CheckAlign
        End Get
        Set(ByVal value As Alignment)
            _CheckAlign = value
            If _onCreate Then
                AutoSize_Control()
            End If
        End Set
    End Property
    Private _CheckAlign As Alignment = Alignment.Left

    <Description("コンポーネントがチェックされた状態かどうかを示します。")> _
    <DefaultValue(False)> _
    <Category("表示")> _
    Public Overloads Property [Checked]() As Boolean
        Get
            Return _checked
        End Get
        Set(ByVal value As Boolean)
            ' Keeps CheckState in step: True gives Checked, False gives Unchecked. An
            ' Indeterminate state is therefore lost. Neither change event is raised here; they
            ' come only from CheckState_Update.
            _checked = value
            If value Then
                _CheckState = Windows.Forms.CheckState.Checked
            Else
                _CheckState = Windows.Forms.CheckState.Unchecked
            End If
            If _onCreate Then Invalidate()
        End Set
    End Property
    Private _checked As Boolean

    <Category("表示")> _
    <DefaultValue(CheckState.Unchecked)> _
    <Description("コンポーネントの状態を示します。")> _
    Public Overloads Property [CheckState]() As CheckState
        Get
            Return _CheckState
        End Get
        Set(ByVal value As CheckState)
            _CheckState = value
            ' Indeterminate counts as checked, so Checked reads True for both Checked and
            ' Indeterminate.
            _Checked = value <> CheckState.Unchecked
            If _onCreate Then Invalidate()
        End Set
    End Property
    Private _CheckState As CheckState = Windows.Forms.CheckState.Unchecked

    <Category("表示")> _
    <DefaultValue(FlatStyle.Standard)> _
    <Description("ユーザーがマウス ポインターをコントロールの上に動かした時の表示を決定します。")> _
    Public Property [FlatStyle]() As Windows.Forms.FlatStyle
        Get
            Return _FlatStyle
        End Get
        Set(ByVal value As Windows.Forms.FlatStyle)
            ' System is stored as Flat because OnPaint only draws the Standard, Flat and Popup
            ' looks.
            If value = Windows.Forms.FlatStyle.System Then
                value = Windows.Forms.FlatStyle.Flat
            End If
            _FlatStyle = value
            If _onCreate Then
                ' The style changes both the mark font size (9 pt for Standard, 8.25 pt otherwise)
                ' and which box size sizes the mark column. SetMarkInfo therefore precedes the
                ' relayout.
                SetMarkInfo()
                AutoSize_Control()
            End If
        End Set
    End Property
    Private _FlatStyle As FlatStyle = Windows.Forms.FlatStyle.Standard

    Public Enum [Mark] As Integer
        [Original] = 0
        [System] = 1
    End Enum

    <Category("表示")> _
  <Description("マークのタイプを指定します。")> _
  <DefaultValue(Mark.Original)> _
    Public Property [MarkType]() As Mark
        Get
            Return _MarkType
        End Get
        Set(ByVal value As Mark)
            _MarkType = value
            ' _MarkText holds six one-character slots. OnPaint indexes the first three for
            ' Standard and the last three for Flat/Popup, by the CheckState value (Unchecked 0,
            ' Checked 1, Indeterminate 2). The glyph set depends on whether Meiryo UI was found.
            If _MarkFontState = True Then
                If value = Mark.System Then
                    _MarkText = " ✔・ ✔✔"
                Else
                    _MarkText = "・✔？ ✔✔"
                End If
            Else
                If value = Mark.System Then
                    _MarkText = " ✓ㆍ ✓✓"
                Else
                    _MarkText = "ㆍ✓？ ✓✓"
                End If
            End If
            If _onCreate Then
                Invalidate()
            End If
        End Set
    End Property
    Private _MarkType As Mark = Mark.Original

    ''' <summary>
    ''' These shadow the base events. CheckedChanged and CheckStateChanged are raised only from
    ''' CheckState_Update, after a user toggle; setting Checked or CheckState in code raises
    ''' neither.
    ''' </summary>
    Public Shadows Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event TextChanged(ByVal sender As Object, ByVal e As EventArgs)

    <Category("表示")> _
    <Description("フォーカスを示す枠を表示するかを指定します。枠の色は HoverColor で描画されます。")> _
    <DefaultValue(False)> _
    Public Property [ShowFocusRect]() As Boolean
        Get
            Return _ShowFocusRect
        End Get
        Set(ByVal value As Boolean)
            _ShowFocusRect = value
            ' Repaints only when focus is currently recorded, since the frame is drawn only while
            ' _onFocus is True.
            If _onCreate AndAlso _onFocus Then
                Invalidate()
            End If
        End Set
    End Property
    Private _ShowFocusRect As Boolean

    <Category("表示")> _
    <Description("コントロールに関連付けされたテキストです。")> _
    <DefaultValue("")> _
    <Browsable(True)> _
     <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design",
              GetType(System.Drawing.Design.UITypeEditor))> _
    Public Shadows Property [Text]() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as "". _Text keeps the value as given and is what the getter
            ' returns. _DrawText is trimmed, stripped of CR and LF, and cut to 128 characters.
            ' Example: " A" & vbCrLf & "B " gives "AB".
            If value Is Nothing Then
                value = ""
            End If
            _Text = value

            _TextValue = value

            _DrawText = value.Trim

            If _DrawText.Length > 0 Then
                _DrawText = _DrawText.Replace(vbCr, "")
                _DrawText = _DrawText.Replace(vbLf, "")
            End If

            If _DrawText.Length > _TextLimitLength Then
                _DrawText = _DrawText.Substring(0, _TextLimitLength)
            End If

            If _onCreate Then
                AutoSize_Control()
            End If

            ' Raised on every assignment, even before creation and even when the value is
            ' unchanged.
            RaiseEvent TextChanged(Me, New EventArgs)
        End Set
    End Property


    <Description("コントロールに表示される文字列の配置です。")> _
    <DefaultValue(Alignment.Left)> _
    <Category("表示")> _
    Public Overloads Property [TextAlign]() As Alignment
        Get
            Return _TextAlign
        End Get
        Set(ByVal value As Alignment)
            ' Only repaints, because text alignment is applied by StringFormat inside the existing
            ' rectangle.
            _TextAlign = value
            If _onCreate Then
                Invalidate()
            End If
        End Set
    End Property
    Private _TextAlign As Alignment = Alignment.Left

    <Description("FlatStyle が Standard 時のマークの色を指定します。")> _
    <Category("表示")> _
    Public Property [CheckMarkColor]() As Color
        Get
            Return _CheckMarkColor
        End Get
        Set(ByVal value As Color)
            ' Color.Empty means "follow ForeColor". The state flag lets the ForeColorChanged
            ' handler keep the color synced until an explicit color is set.
            If value.IsEmpty Then
                value = Me.ForeColor
                _CheckMarkColorState = False
            Else
                _CheckMarkColorState = True
            End If
            _CheckMarkColor = value
            If _onCreate AndAlso _FlatStyle = Windows.Forms.FlatStyle.Standard Then
                Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The designer serializes the color only when it differs from ForeColor, so a color that
    ''' follows ForeColor is not written out.
    ''' </summary>
    Private Function ShouldSerializeCheckMarkColor() As Boolean
        Return Not _CheckMarkColor.Equals(Me.ForeColor)
    End Function

    ' ShouldSerializeCheckMarkColor関数が Trueを返すとき
    ' "ToDefault"オプションの説明が有効になります。
    Private Sub ResetCheckMarkColor()
        _CheckMarkColor = Me.ForeColor
        _CheckMarkColorState = False
        Invalidate()
    End Sub
    Private _CheckMarkColor As Color = Me.ForeColor
    Private _CheckMarkColorState As Boolean


    <DefaultValue(GetType(Color), "GrayText")> _
    <Description("Enabled が False 時のラベルの色を指定します。（DisabledColorState が False の時のみ有効です。）")> _
    <Category("表示")> _
    Public Property [DisabledColor]() As Color
        Get
            Return _DisabledColor
        End Get
        Set(ByVal value As Color)
            ' Color.Empty falls back to GrayText, so the field is never empty.
            If value.IsEmpty Then
                _DisabledColor = SystemColors.GrayText
            Else
                _DisabledColor = value
            End If
            If _onCreate AndAlso Not Enabled Then
                Invalidate()
            End If
        End Set
    End Property
    Private _DisabledColor As Color = SystemColors.GrayText

    <Description("Enabled が False 時のラベル表示状態を変更します。Flase 時には DisabledColor の値が適用されます。")> _
    <Category("表示")> _
    <DefaultValue(False)> _
    Overloads Property [DisabledColorState]() As Boolean
        Get
            Return _DisabledColorState
        End Get
        Set(ByVal value As Boolean)
            ' True makes OnPaint use ControlPaint.DrawStringDisabled against BackColor. False
            ' paints the mark and text in DisabledColor.
            _DisabledColorState = value
            If _onCreate AndAlso Not Enabled Then
                Invalidate()
            End If
        End Set
    End Property
    Private _DisabledColorState As Boolean


    <DefaultValue(GetType(Color), "Highlight")> _
     <Category("表示")> _
     <Description("コントロール上にマウスカーソルがある時のホバー色を指定します。")> _
    Public Property [HoverColor]() As Color
        Get
            Return _HoverColor
        End Get
        Set(ByVal value As Color)
            ' No repaint here. The new color shows on the next hover or focus repaint, and it also
            ' colors the focus frame.
            If value.IsEmpty Then
                _HoverColor = SystemColors.Highlight
            Else
                _HoverColor = value
            End If
        End Set
    End Property
    Private _HoverColor As Color = SystemColors.Highlight

    <Description("ラベル上にマウスカーソルがある時のホバー効果を使用するかを指定します。")> _
    <Category("表示")> _
    <DefaultValue(False)> _
    Public Property [HoverEffect]() As Boolean
        Get
            Return _HoverEffect
        End Get
        Set(ByVal value As Boolean)
            _HoverEffect = value
            If _onCreate = False Then Exit Property

            ' Samples the cursor now because MouseEnter may already have fired before the effect
            ' was turned on. While disabled, hover is cleared.
            If Enabled Then
                _onMouse = ClientRectangle.Contains(PointToClient(Cursor.Position()))
                If _onMouse Then
                    Invalidate()
                End If

            Else
                _onMouse = False
            End If
        End Set
    End Property
    Private _HoverEffect As Boolean

    <Category("表示")> _
    <Description("Unchecked, Indeterminate 時のラベルの色を指定します。")> _
    Public Property [UnCheckedColor]() As Color
        Get
            Return _UnCheckedColor
        End Get
        Set(ByVal value As Color)
            ' Same Empty-means-ForeColor rule as CheckMarkColor. This color is used for the
            ' caption whenever the state is Unchecked or Indeterminate.
            If value.IsEmpty Then
                value = Me.ForeColor
                _UnCheckedColorState = False
            Else
                _UnCheckedColorState = True
            End If

            _UnCheckedColor = value
            If _onCreate AndAlso _CheckState <> Windows.Forms.CheckState.Checked Then
                Invalidate()
            End If
        End Set
    End Property
    Private Function ShouldSerializeUnCheckedColor() As Boolean
        Return Not _UnCheckedColor.Equals(Me.ForeColor)
    End Function
    ' ShouldSerializeUnCheckedColor関数が Trueを返すとき
    ' "ToDefault"オプションの説明が有効になります。
    Private Sub ResetUnCheckedColor()
        _UnCheckedColor = Me.ForeColor
        _UnCheckedColorState = False
        Invalidate()
    End Sub
    Private _UnCheckedColor As Color = Me.ForeColor
    Private _UnCheckedColorState As Boolean

#End Region


    '------------------------------
    '追加プロパティの設定
    '------------------------------
#Region "追加プロパティ"
    ''' <summary>
    ''' Sets both values together without repainting. Color.Empty becomes GrayText as in the
    ''' DisabledColor setter.
    ''' </summary>
    Public Sub SetDisabledColor(state As Boolean, color As Color)
        If color.IsEmpty Then
            color = SystemColors.GrayText
        End If
        _DisabledColorState = state
        _DisabledColor = color
    End Sub
    Public Sub SetDisabledColorState(state As Boolean)
        _DisabledColorState = state
    End Sub

#End Region

    '------------------------------
    '描画
    '------------------------------
#Region "描画"

    ''' <summary>
    ''' Central relayout after a property change. Under AutoSize, when the size actually changed,
    ''' the OnResize started by SetAutoSize has already laid out, set the region and repainted. When
    ''' it did not change, _onResize is still False and the work is done here. Without AutoSize the
    ''' current size is kept.
    ''' </summary>
    Private Sub AutoSize_Control()
        If _AutoSize Then
            SetAutoSize()
            If _onResize = False Then
                _onResize = True
                SetTextRectangle()
                Invalidate()
            End If
        Else
            SetTextRectangle()
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Builds a region from the full rectangle, with the top and bottom rows inset by one pixel, so
    ''' the four corner pixels are left out. Example 100x20: rows 0 and 19 cover x 1..98, and rows
    ''' 1..18 cover x 0..99.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub SetRegion()
        Dim i_width As Integer = Me.Width
        Dim i_height As Integer = Me.Height

        Dim _RegionPath As Drawing2D.GraphicsPath = Nothing

        _RegionPath = New Drawing2D.GraphicsPath()
        _RegionPath.AddRectangle(New Rectangle(1, 0, i_width - 2, 1))
        _RegionPath.AddRectangle(New Rectangle(0, 1, i_width, i_height - 2))
        _RegionPath.AddRectangle(New Rectangle(1, i_height - 1, i_width - 2, 1))
        Me.Region = New System.Drawing.Region(_RegionPath)

        _RegionPath.Dispose()
        _RegionPath = Nothing
    End Sub

    ''' <summary>
    ''' マーク（Standard はフォーカス枠）と余白と文字列の幅、Padding から AutoSize 時のサイズを求めて設定する
    ''' 高さは MinimumHeight を下回らない
    ''' </summary>
    Private Sub SetAutoSize()
        ' Example at 96 dpi, Standard style, no Padding, text measured as 40x15: width 14+40+3 =
        ' 57, height max(14,15) = 15, then raised to MinimumHeight if that is larger.
        Dim g As Graphics = Me.CreateGraphics
        Dim TextSize As Size = Size.Ceiling(g.MeasureString(_DrawText, Me.Font))
        g.Dispose()
        Dim MarkBoxSize As Integer = _Draw_MarkBoxSize
        If _FlatStyle = Windows.Forms.FlatStyle.Standard Then MarkBoxSize = _DrawFocusBoxSize
        '文字列が無い時はマークだけの幅にする
        If TextSize.Width > 0 Then TextSize.Width += _Mark_Text_Margin
        _PushAutoSize = New Size(MarkBoxSize + TextSize.Width + _Padding.Horizontal, Math.Max(MarkBoxSize, TextSize.Height) + _Padding.Vertical)
        If _PushAutoSize.Height < _MinimumHeight Then _PushAutoSize.Height = _MinimumHeight

        ' OnResize takes the cleared flag back. If the size is unchanged it stays False and the
        ' caller lays out the text itself.
        _onResize = False
        Me.Size = _PushAutoSize
    End Sub

    ''' <summary>
    ''' Padding の内側からマークの列を除いた範囲を文字列の描画範囲とし、縦位置を補正する
    ''' </summary>
    Private Sub SetTextRectangle()
        ' The mark column is the box plus its margin: at 96 dpi 14+3 = 17 for Standard and 11+3 =
        ' 14 otherwise. For Center the text spans the whole inner width, and the mark is drawn
        ' centered over it.
        Dim MarkColumnWidth As Integer = _Draw_MarkBoxSize + _Mark_Text_Margin
        If _FlatStyle = Windows.Forms.FlatStyle.Standard Then MarkColumnWidth = _DrawFocusBoxSize + _FocusText_Margin
        If _CheckAlign = Alignment.Center Then MarkColumnWidth = 0
        _DrawTextRectangle = New Rectangle(_Padding.Left, _Padding.Top, Me.Width - _Padding.Horizontal - MarkColumnWidth, Me.Height - _Padding.Vertical)
        ' The mark is on the left for CheckAlign Left, or Right under right-to-left (as OnPaint
        ' swaps them), and the text then starts after its column.
        If (_CheckAlign = Alignment.Left) <> (Me.RightToLeft = Windows.Forms.RightToLeft.Yes) Then _DrawTextRectangle.X += MarkColumnWidth
        ' A Bitmap cannot be created with a zero or negative size, so the measurement is skipped
        ' for an empty rectangle. The previous _AutoVerticalAdjust is then applied again.
        If _DrawTextRectangle.Width > 0 AndAlso _DrawTextRectangle.Height > 0 Then GetAutoVerticalAdjust()
        _DrawTextRectangle.Y += _AutoVerticalAdjust
        _DrawTextRectangleF = _DrawTextRectangle
    End Sub

    ''' <summary>
    ''' Renders the text, centered vertically, into a scratch bitmap the size of the text rectangle.
    ''' It finds the first and last rows holding any drawn pixel, and sets _AutoVerticalAdjust to
    ''' the shift that centers that inked band, ignoring the font's blank ascent and descent.
    ''' </summary>
    Private Sub GetAutoVerticalAdjust()
        If _DrawText.Length > 0 Then
            Dim TextImageWidth As Integer = _DrawTextRectangle.Width
            Dim TextImageHeight As Integer = _DrawTextRectangle.Height
            Dim _tempTextImage As Bitmap = New Bitmap(TextImageWidth, TextImageHeight)
            Dim g As Graphics = Graphics.FromImage(_tempTextImage)

            'BackColorを取得する
            Dim BackColor As Color = _tempTextImage.GetPixel(0, 0)

            Dim sf As StringFormat = New StringFormat
            sf.LineAlignment = StringAlignment.Center

            g.DrawString(_DrawText, Me.Font, Brushes.White, New RectangleF(0, 0, TextImageWidth, TextImageHeight), sf)

            Dim BackColorARGB As Integer = BackColor.ToArgb
            Dim x As Integer
            Dim y As Integer
            Dim iTop As Integer = -1
            Dim iBottom As Integer = -1

            ' Scans rows from the top. Stopping at the first row with any inked pixel gives iTop.
            ' If iTop stays -1, nothing visible was drawn.
            For y = 0 To TextImageHeight - 1
                For x = 0 To TextImageWidth - 1
                    If _tempTextImage.GetPixel(x, y).ToArgb <> BackColorARGB Then
                        iTop = y
                        Exit For
                    End If
                Next x
                If iTop >= 0 Then
                    Exit For
                End If
            Next y

            If iTop = -1 Then
                _AutoVerticalAdjust = 0
            Else
                ' Scans upward from the bottom, no further than iTop, for the last inked row.
                For y = TextImageHeight - 1 To iTop Step -1
                    For x = 0 To TextImageWidth - 1
                        If _tempTextImage.GetPixel(x, y).ToArgb <> BackColorARGB Then
                            iBottom = y
                            Exit For
                        End If
                    Next x
                    If iBottom >= 0 Then
                        Exit For
                    End If
                Next y

                Dim iTextPixelHeight = iBottom - iTop + 1

                ' If the ink fills the whole height there is no room to move it, so no shift is
                ' applied.
                If TextImageHeight <= iTextPixelHeight Then
                    _AutoVerticalAdjust = 0
                Else
                    Dim _DrawMarkBoxSize As Integer
                    If _FlatStyle = Windows.Forms.FlatStyle.Standard Then
                        _DrawMarkBoxSize = _DrawFocusBoxSize
                    Else
                        _DrawMarkBoxSize = _Draw_MarkBoxSize
                    End If

                    Dim iMarkBoxHeight As Integer = TextImageHeight - _DrawMarkBoxSize

                    Dim iPaddingHeight As Integer = TextImageHeight - iTextPixelHeight

                    ' The parity of the space left around the mark box decides rounding. Example:
                    ' height 20, box 14 (6, even), ink rows 4..12 (9 rows, gap 11) gives (11+1)\2
                    ' - 4 = 2, so the text moves down 2 px. With box 11 (9, odd) it gives 11\2 - 4
                    ' = 1.
                    If iMarkBoxHeight Mod 2 = 0 Then
                        _AutoVerticalAdjust = (iPaddingHeight + 1) \ 2 - iTop
                    Else
                        _AutoVerticalAdjust = iPaddingHeight \ 2 - iTop
                    End If
                End If
            End If
            sf.Dispose()
            g.Dispose()
            _tempTextImage.Dispose()
            sf = Nothing
            g = Nothing
            _tempTextImage = Nothing
        Else
            _AutoVerticalAdjust = 0
        End If
    End Sub

    ''' <summary>
    ''' With AutoScale, box sizes scale by DPI and round up: at 120 dpi (factor 1.25), 11 gives 14
    ''' and 14 gives 18. Without AutoScale the boxes stay at 11 and 14, and the point size is
    ''' divided by the factor. Example: 9/1.25 = 7.2 pt, so the glyph keeps its 96 dpi pixel size.
    ''' </summary>
    Private Sub SetMarkInfo()

        If _FlatStyle = Windows.Forms.FlatStyle.Standard Then
            _MarkFontSize = 9
        Else
            _MarkFontSize = 8.25
        End If

        If _AutoScale Then
            _Draw_MarkBoxSize = CInt(Math.Ceiling(_Base_MarkBoxSize * _FontSizeMpf))
            _DrawFocusBoxSize = CInt(Math.Ceiling(_BaseFocusBoxSize * _FontSizeMpf))
        Else
            _MarkFontSize = _MarkFontSize / _FontSizeMpf

            _Draw_MarkBoxSize = _Base_MarkBoxSize
            _DrawFocusBoxSize = _BaseFocusBoxSize
        End If
        If Not _MarkFont Is Nothing Then _MarkFont.Dispose()
        _MarkFont = New Font(_MarkFontName, _MarkFontSize, _MarkFontStyle)

    End Sub

#End Region

    '------------------------------
    '処理部分
    '------------------------------
#Region "処理部分"
    ''' <summary>
    ''' Two-state mode flips Checked and maps it to Unchecked or Checked, so Indeterminate becomes
    ''' Unchecked. Three-state mode cycles Unchecked, Checked, Indeterminate, Unchecked. Each event
    ''' fires only if its value changed: Checked to Indeterminate raises only CheckStateChanged.
    ''' Click is raised last, through the base.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub CheckState_Update()
        Dim BackCheckValue As Boolean = _Checked
        Dim BackStateValue As Integer = CInt(_CheckState)

        If _ThreeState Then
            _CheckState = CType(((CInt(_CheckState) + 1) Mod 3), CheckState)
            _Checked = _CheckState <> CheckState.Unchecked
        Else

            _Checked = Not _Checked
            _CheckState = CType(Convert.ToInt32(_Checked), CheckState)
        End If

        If _onCreate Then Invalidate()

        If BackCheckValue <> _Checked Then RaiseEvent CheckedChanged(Me, New EventArgs)
        If BackStateValue <> CInt(_CheckState) Then RaiseEvent CheckStateChanged(Me, New EventArgs)

        MyBase.OnClick(New EventArgs)

    End Sub
#End Region

    '------------------------------
    '継承メソッド
    '------------------------------
#Region "継承メソッド"
#Region "継承メソッド_イベント以外"
    ''' <summary>
    ''' One-time setup guarded by _onCreate, since later calls only pass to the base. _ResizeHandler
    ''' is still False here, so the resize from SetAutoSize returns at once and the layout is done
    ''' explicitly afterwards. Setup order: DPI, mark sizes, auto size, text rectangle, region, then
    ''' flags.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        If _onCreate Then
            MyBase.OnCreateControl()
            Exit Sub
        End If
        Dim g As Graphics = Me.CreateGraphics
        ' The scale factor is 1 at 96 dpi and 1.25 at 120 dpi. SetMarkInfo and the pixel nudges in
        ' OnPaint test it.
        _FontSizeMpf = g.DpiX / 96
        g.Dispose()
        _FontSizeInPointsMpf = _FontSizeMpf * 1.333334F
        _FontPixelSize = Me.Font.SizeInPoints * _FontSizeInPointsMpf
        If Not (Me.FindForm Is Nothing) Then
            ' When the form does no automatic scaling, AutoScale is switched off. Because
            ' _onCreate is still False, the setter only stores the value.
            If Me.FindForm.AutoScaleMode = Windows.Forms.AutoScaleMode.None Then
                AutoScale = False
            End If
        End If


        ' Captures the size from before SetAutoSize changes it, so turning AutoSize off later
        ' restores it.
        _PushSize = Me.Size


        SetMarkInfo()
        If _AutoSize = True Then
            SetAutoSize()
        End If

        SetTextRectangle()

        SetRegion()

        _onCreate = True
        _onResize = True
        _ResizeHandler = True

        ' The handlers are attached only now, so font or direction changes made before creation do
        ' not run layout on unset sizes.
        AddHandler Me.FontChanged, AddressOf Me_FontChanged
        AddHandler Me.RightToLeftChanged, AddressOf Me_RightToLeftChanged

        MyBase.OnCreateControl()

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim MarkDrawPointOriginX As Integer
        Dim MarkDrawPointOriginY As Integer
        Dim MarkDrawPointX As Integer
        Dim MarkDrawPointY As Integer

        Dim MarkAlign As CheckBoxSL.Alignment = Me._CheckAlign
        ' Under right-to-left, Left and Right swap for the mark. Center is unchanged.
        If Me.RightToLeft = Windows.Forms.RightToLeft.Yes Then
            Select Case MarkAlign
                Case CheckBoxSL.Alignment.Left
                    MarkAlign = CheckBoxSL.Alignment.Right
                Case CheckBoxSL.Alignment.Right
                    MarkAlign = CheckBoxSL.Alignment.Left
            End Select
        End If

        Dim BrushObj As New SolidBrush(Color.Empty)
        Dim DrawStringFormat As StringFormat
        Dim MarkPenObj As Pen

        ' 1 when Meiryo UI is used, else 0. Example, Standard, no Padding, height 20, box 14:
        ' originY = (20-14)\2 = 3. With Meiryo the glyph starts at X = -1 and Y = 3-3+1 = 1,
        ' before the per-state nudges below.
        Dim MarkFontState As Integer = Convert.ToInt32(_MarkFontState)

        If Me._FlatStyle = Windows.Forms.FlatStyle.Standard Then
            If MarkAlign = CheckBoxSL.Alignment.Left Then
                MarkDrawPointOriginX = Me._Padding.Left
            ElseIf MarkAlign = CheckBoxSL.Alignment.Center Then
                MarkDrawPointOriginX = Me._Padding.Left + ((Me.Width - Me._Padding.Horizontal - _DrawFocusBoxSize) \ 2)
            Else
                MarkDrawPointOriginX = Me.Width - Me._Padding.Right - _DrawFocusBoxSize
            End If

            MarkDrawPointOriginY = Me._Padding.Top + ((Me.Height - Me._Padding.Vertical - _DrawFocusBoxSize) \ 2)

            MarkDrawPointX = MarkDrawPointOriginX - MarkFontState
            MarkDrawPointY = MarkDrawPointOriginY - (3 * MarkFontState) + 1

            If _CheckState = CheckState.Checked Then
                MarkDrawPointY += 1
            Else
                ' Per-state one-pixel nudges for the glyphs. One table applies at 100% or with
                ' AutoScale off, and another applies when the mark is scaled.
                If _AutoScale = False OrElse _FontSizeMpf = 1 Then
                    If _MarkType = Mark.Original AndAlso _CheckState = CheckState.Indeterminate Then
                        MarkDrawPointY += 1
                    End If

                Else
                    If _CheckState = CheckState.Indeterminate Then
                        If _MarkType = Mark.System Then
                            MarkDrawPointY += 1
                        Else
                            MarkDrawPointX += 1
                            MarkDrawPointY += 1
                        End If

                    ElseIf _CheckState = CheckState.Unchecked Then
                        If _MarkType = Mark.Original Then MarkDrawPointY += 1

                    End If
                End If
            End If

        Else
            If MarkAlign = CheckBoxSL.Alignment.Left Then
                MarkDrawPointOriginX = Me._Padding.Left
            ElseIf MarkAlign = CheckBoxSL.Alignment.Center Then
                MarkDrawPointOriginX = Me._Padding.Left + ((Me.Width - Me._Padding.Left - Me._Padding.Right - _Draw_MarkBoxSize) \ 2)
            Else
                MarkDrawPointOriginX = Me.Width - Me._Padding.Right - _Draw_MarkBoxSize
            End If

            MarkDrawPointOriginY = Me._Padding.Top + ((Me.Height - Me._Padding.Vertical - _Draw_MarkBoxSize) \ 2)

            'MarkBoxの描画
            If Me._onMouse Then
                ' The Flat/Popup box interior is filled inset by one pixel on each side, with
                ' Window while hovering and ControlLightLight otherwise. The border is drawn
                ' later.
                BrushObj.Color = SystemColors.Window
            Else
                BrushObj.Color = SystemColors.ControlLightLight
            End If
            e.Graphics.FillRectangle(BrushObj, MarkDrawPointOriginX + 1, MarkDrawPointOriginY + 1, _Draw_MarkBoxSize - 2, _Draw_MarkBoxSize - 2)


            ' At 125% with AutoScale, the glyph is shifted one more pixel left and loses the +1 on
            ' Y.
            If _AutoScale AndAlso _FontSizeMpf = 1.25 Then
                MarkDrawPointX = MarkDrawPointOriginX - (MarkFontState + 1)
                MarkDrawPointY = MarkDrawPointOriginY - (3 * MarkFontState)

            Else
                MarkDrawPointX = MarkDrawPointOriginX - MarkFontState
                MarkDrawPointY = MarkDrawPointOriginY - (3 * MarkFontState) + 1
            End If

        End If

        DrawStringFormat = New StringFormat
        Dim MarkText As String

        If _FlatStyle = Windows.Forms.FlatStyle.Standard Then
            ' Example: Standard with Indeterminate takes index 2. Flat with Checked takes index
            ' 1+3 = 4.
            MarkText = _MarkText.Substring(CInt(_CheckState), 1)
        Else
            MarkText = _MarkText.Substring(CInt(_CheckState) + 3, 1)
        End If

        DrawStringFormat.Alignment = StringAlignment.Center

        If Me.Enabled Then
            ' The Flat/Popup mark uses ControlText only when Checked, else GrayText. The Standard
            ' mark uses HoverColor while hovering with HoverEffect, else CheckMarkColor.
            If _FlatStyle <> Windows.Forms.FlatStyle.Standard Then
                If _CheckState = CheckState.Checked Then
                    BrushObj.Color = SystemColors.ControlText
                Else
                    BrushObj.Color = SystemColors.GrayText
                End If
            ElseIf _onMouse AndAlso _HoverEffect Then
                BrushObj.Color = Me._HoverColor
            Else
                BrushObj.Color = Me._CheckMarkColor
            End If
            e.Graphics.DrawString(MarkText, _MarkFont, BrushObj, New RectangleF(CSng(MarkDrawPointX), CSng(MarkDrawPointY), _MarkFont.Height, _MarkFont.Height), DrawStringFormat)
        Else
            If _DisabledColorState Then
                'VisualStudioで文字列が描画される際と同じDisabled描画(If文含む)を行っている
                ControlPaint.DrawStringDisabled(e.Graphics, MarkText, _MarkFont, Me.BackColor, New RectangleF(CSng(MarkDrawPointX), CSng(MarkDrawPointY), _MarkFont.Height, _MarkFont.Height), DrawStringFormat)
            Else
                BrushObj.Color = _DisabledColor
                e.Graphics.DrawString(MarkText, _MarkFont, BrushObj, New RectangleF(CSng(MarkDrawPointX), CSng(MarkDrawPointY), _MarkFont.Height, _MarkFont.Height), DrawStringFormat)

            End If
        End If

        If _FlatStyle = Windows.Forms.FlatStyle.Standard Then
            ' The Standard frame goes around the focus box, inset so that its right and bottom
            ' edges stay inside the box.
            If _onFocus AndAlso _ShowFocusRect Then
                Dim FocusPenObj As New Pen(_HoverColor, 1)
                e.Graphics.DrawRectangle(FocusPenObj, MarkDrawPointOriginX, MarkDrawPointOriginY, _DrawFocusBoxSize - 1, _DrawFocusBoxSize - 1)
                FocusPenObj.Dispose()
            End If
        Else
            If _FlatStyle = Windows.Forms.FlatStyle.Flat Then
                ' The Flat border uses HoverColor only when focused with the frame enabled and the
                ' pointer not over the control.
                If (_onFocus And _ShowFocusRect And (Not _onMouse)) Then
                    MarkPenObj = New Pen(_HoverColor, 1)
                Else
                    MarkPenObj = New Pen(SystemColors.WindowText, 1)
                End If
                e.Graphics.DrawRectangle(MarkPenObj, New Rectangle(MarkDrawPointOriginX, MarkDrawPointOriginY, _Draw_MarkBoxSize - 1, _Draw_MarkBoxSize - 1))
            Else 'FlatStyle.Popup
                If _onFocus And _ShowFocusRect Then
                    MarkPenObj = New Pen(_HoverColor, 1)
                Else
                    MarkPenObj = New Pen(SystemColors.ControlDark, 1)
                End If

                ' 0 while focused and 1 otherwise. It moves the start of the light bottom edge one
                ' pixel right when not focused.
                Dim drawOffset As Integer = Convert.ToInt32(Not _onFocus)
                If _onMouse Then

                    ' While hovering, Popup draws a sunken look: a dark top-left edge, a
                    ' Control-colored inner bottom-right edge, and a light outer bottom-right
                    ' edge. The focus pen is not used on this path.
                    e.Graphics.DrawLines(SystemPens.ControlDark, New Point() {New Point(MarkDrawPointOriginX, MarkDrawPointOriginY + _Draw_MarkBoxSize), New Point(MarkDrawPointOriginX, MarkDrawPointOriginY), New Point(MarkDrawPointOriginX + _Draw_MarkBoxSize - 1, MarkDrawPointOriginY)})
                    e.Graphics.DrawLines(SystemPens.Control, New Point() {New Point(MarkDrawPointOriginX + 1, MarkDrawPointOriginY + _Draw_MarkBoxSize - 1), New Point(MarkDrawPointOriginX + _Draw_MarkBoxSize - 1, MarkDrawPointOriginY + _Draw_MarkBoxSize - 1), New Point(MarkDrawPointOriginX + _Draw_MarkBoxSize - 1, MarkDrawPointOriginY + 1)})
                    e.Graphics.DrawLines(SystemPens.ControlLightLight, New Point() {New Point(MarkDrawPointOriginX + drawOffset, MarkDrawPointOriginY + _Draw_MarkBoxSize), New Point(MarkDrawPointOriginX + _Draw_MarkBoxSize, MarkDrawPointOriginY + _Draw_MarkBoxSize), New Point(MarkDrawPointOriginX + _Draw_MarkBoxSize, MarkDrawPointOriginY)})

                Else
                    e.Graphics.DrawRectangle(MarkPenObj, New Rectangle(MarkDrawPointOriginX, MarkDrawPointOriginY, _Draw_MarkBoxSize - 1, _Draw_MarkBoxSize - 1))
                End If
            End If
            MarkPenObj.Dispose()
            MarkPenObj = Nothing
        End If

        If _DrawText.Length > 0 Then
            ' Rectangles 4 px or less on a side are skipped, so no caption is drawn into a sliver.
            If _DrawTextRectangle.Width > 4 AndAlso _DrawTextRectangle.Height > 4 Then
                If _TextAlign = CheckBoxSL.Alignment.Left Then
                    DrawStringFormat.Alignment = StringAlignment.Near
                ElseIf _TextAlign = CheckBoxSL.Alignment.Center Then
                    DrawStringFormat.Alignment = StringAlignment.Center
                Else
                    DrawStringFormat.Alignment = StringAlignment.Far
                End If
                DrawStringFormat.LineAlignment = StringAlignment.Center
                DrawStringFormat.Trimming = StringTrimming.Word
                ' LineLimit lays out only whole lines. It is applied only when the rectangle fits
                ' at least one font line, so a single clipped line still draws.
                If _DrawTextRectangle.Height >= Me.FontHeight Then DrawStringFormat.FormatFlags = StringFormatFlags.LineLimit
                If Me.RightToLeft = Windows.Forms.RightToLeft.Yes Then
                    DrawStringFormat.FormatFlags = DrawStringFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                End If

                ' With Show, an ampersand in the text is not drawn and the next character is
                ' underlined.
                DrawStringFormat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

                If Me.Enabled Then

                    ' Caption color priority: hover color while hovering with HoverEffect, then
                    ' ForeColor when Checked, else UnCheckedColor.
                    If _onMouse AndAlso _HoverEffect Then
                        BrushObj.Color = _HoverColor
                    Else
                        If _CheckState = CheckState.Checked Then
                            BrushObj.Color = Me.ForeColor
                        Else
                            BrushObj.Color = _UnCheckedColor

                        End If

                    End If

                    e.Graphics.DrawString(_DrawText, Me.Font, BrushObj, _DrawTextRectangleF, DrawStringFormat)

                Else
                    If _DisabledColorState Then

                        ControlPaint.DrawStringDisabled(e.Graphics, _DrawText, Me.Font, Me.BackColor, _DrawTextRectangleF, DrawStringFormat)
                    Else


                        BrushObj.Color = _DisabledColor
                        e.Graphics.DrawString(_DrawText, Me.Font, BrushObj, _DrawTextRectangleF, DrawStringFormat)
                    End If
                End If
            End If
        End If

        'DrawStringFormatオブジェクトの開放
        BrushObj.Dispose()

        DrawStringFormat.Dispose()

        BrushObj = Nothing
        DrawStringFormat = Nothing
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' While the flag is False (during creation, or during the correction below), the method
        ' returns without layout and without raising the base Resize.
        If _ResizeHandler = False Then Exit Sub

        If _onResize = False Then
            _onResize = True
        Else
            ' The flag blocks the nested OnResize caused by setting Size here. Under AutoSize an
            ' outside size is undone; otherwise it is kept as the new manual size.
            _ResizeHandler = False
            If _AutoSize Then
                Me.Size = _PushAutoSize
            Else
                _PushSize = Me.Size
            End If
            _ResizeHandler = True
        End If

        SetTextRectangle()
        SetRegion()
        Invalidate()

        MyBase.OnResize(e)

    End Sub

    ''' <summary>
    ''' Left empty so the base does not raise Click on its own. CheckState_Update raises it after
    ''' each toggle, including toggles from the Space key.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        'Nop
    End Sub
    ''' <summary>
    ''' Ignored before creation, because OnCreateControl lays out with the current _Padding.
    ''' </summary>
    Protected Overrides Sub OnPaddingChanged(ByVal e As System.EventArgs)
        If _onCreate Then
            AutoSize_Control()
            MyBase.OnPaddingChanged(e)
        End If
    End Sub
#End Region
#End Region

    '---------- イベント駆動部分
#Region "イベント駆動部分"
    ''' <summary>
    ''' The mark column moves to the other side under right-to-left, so the caption rectangle has to
    ''' move with it.
    ''' </summary>
    Private Sub Me_RightToLeftChanged(sender As Object, e As EventArgs)
        SetTextRectangle()
    End Sub
    Private Sub Me_FontChanged(sender As Object, e As System.EventArgs)
        'Control内でのみscalingを行い、自身でResizeを行う必要がある
        'ResizeイベントでのChild ControlsのResize時にautoscaleが作動するため問題なし

        _FontPixelSize = Me.Font.SizeInPoints * _FontSizeInPointsMpf

        ' Relays out with the new font measurement. The mark font is not rebuilt, so the mark
        ' keeps its size.
        AutoSize_Control()
    End Sub
    ''' <summary>
    ''' Runs for both SystemColorsChanged and ForeColorChanged. Only colors that were never set
    ''' explicitly are re-synced to ForeColor. No repaint is requested here.
    ''' </summary>
    Private Sub Me_System_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SystemColorsChanged, MyBase.ForeColorChanged

        If _CheckMarkColorState = False Then
            _CheckMarkColor = Me.ForeColor
        End If

        If _UnCheckedColorState = False Then
            _UnCheckedColor = Me.ForeColor
        End If

    End Sub
    Private Sub Me_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' When re-enabled, the pointer may already be inside without a MouseEnter, so hover is
        ' sampled. When disabled, hover is cleared.
        If Me.Enabled Then
            If _onMouse = False Then
                If ClientRectangle.Contains(PointToClient(Cursor.Position)) Then
                    _onMouse = True
                    If _HoverEffect Then Invalidate()
                End If
            End If
        Else
            _onMouse = False
        End If
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' _onFocus is set only while ShowFocusRect is True. Turning ShowFocusRect on while the
        ' control already has focus shows no frame until focus re-enters.
        If _ShowFocusRect Then
            _onFocus = True
            Invalidate()
        End If
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        _onFocus = False
        If _ShowFocusRect Then
            Invalidate()
        End If
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        _onMouse = True
        ' The Flat/Popup box fill and border depend on hover, so those styles repaint even without
        ' HoverEffect.
        If _HoverEffect OrElse _FlatStyle <> Windows.Forms.FlatStyle.Standard Then Invalidate()
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        _onMouse = False
        If _HoverEffect OrElse _FlatStyle <> Windows.Forms.FlatStyle.Standard Then Invalidate()
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If _onLeftButton = False Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                _onLeftButton = True
            End If
        End If
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If _onLeftButton Then
            _onLeftButton = False
            ' Toggles only if the button is released inside the control. Pressing, then dragging
            ' out and releasing, changes nothing.
            If ClientRectangle.Contains(PointToClient(Cursor.Position)) Then
                CheckState_Update()
            End If

        End If
    End Sub
    <DebuggerStepThrough()> _
    Private Sub me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Auto-repeat KeyDowns are ignored while a Space press is latched, so holding the key
        ' toggles only once.
        If _onSpaceKey = False Then
            If e.KeyCode = Keys.Space Then
                _onSpaceKey = True
            End If
        End If
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' The latch is cleared before CheckState_Update, so the toggle happens once per latched
        ' press.
        If _onSpaceKey Then
            _onSpaceKey = False
            CheckState_Update()
        End If
    End Sub

#End Region

End Class
