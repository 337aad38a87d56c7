' A UserControl that hosts a TextBox with a hand-drawn, one-pixel-rounded 3D border drawn on an
' overlaid Frame control. Most properties pass straight through to the inner TextBox, and its
' mouse, key, click and text events are raised again as the control's own. While single-line, the
' height is held at the font height plus two border thicknesses. Before the control is created,
' the BeforeOnCreate resize handlers enforce only that height. OnCreateControl then detaches them
' and attaches Me_Resize, which runs MeUpdate to resize the TextBox and Frame and to rebuild the
' border bitmap and clipping regions.
Imports System.ComponentModel

'''<summary>
'''独自のTextBoxクラスを定義します。
'''</summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class TextBoxEx

#Region "定数"

    ''' <summary>
    ''' キャレットを非表示にします。
    ''' </summary>
    ''' <param name="hwnd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.DllImport("USER32.DLL", CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Shared Function HideCaret(ByVal hwnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' キャレットを表示します。
    ''' </summary>
    ''' <param name="hwnd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.DllImport("USER32.DLL", CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Shared Function ShowCaret(ByVal hwnd As IntPtr) As Integer
    End Function

#End Region

#Region "変数"
    ' 親クラスで必要な処理を実行するのを遅延させます。
    Private _onCreate As Boolean
    ''' <summary>
    ''' Set by the first resize of the control; until then BeforeOnCreateTextBoxResize ignores
    ''' resizes of the TextBox.
    ''' </summary>
    Private _onResize As Boolean
    ''' <summary>
    ''' Cleared while TextBox.Multiline is being switched, so the resizes that the switch causes do
    ''' not run the height logic.
    ''' </summary>
    Private _onResizeEventState As Boolean = True
    ''' <summary>
    ''' Single-line height is the font height plus this value: a 12 pixel font with a 3 pixel border
    ''' gives 12 + 6 = 18.
    ''' </summary>
    Private _BothFrameBorderHeight As Integer = SystemInformation.FixedFrameBorderSize.Height * 2
    ''' <summary>
    ''' Outline built by SetDrawPoint and drawn by DrawFrame; it must be rebuilt before each redraw
    ''' after a size change.
    ''' </summary>
    Private _FramePoint() As Point
    ''' <summary>
    ''' Height kept when Multiline is turned off, so it can be applied again when it is turned back
    ''' on. 0 until then, and the first turn on keeps the height as it is.
    ''' </summary>
    Private _MultilineHeight As Integer
#End Region

#Region "イベント"
    ''' <summary>
    ''' Shadows the base event, so handlers are told about both typing in the inner TextBox and
    ''' changes made through Text.
    ''' </summary>
    Public Shadows Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "プロパティー(UserControlなので隠す項目)"
    ''' <summary>
    ''' These Overloads auto-properties hide base members from the property grid. They keep values
    ''' of their own, so setting them does not reach the base UserControl.
    ''' </summary>
    <Browsable(False)> _
    Public Overloads Property AutoValidate() As System.Windows.Forms.AutoValidate
    <Browsable(False)> _
    Public Overloads Property AutoScroll() As Boolean
    <Browsable(False)> _
    <DefaultValue(GetType(Size), "0, 0")> _
    Public Overloads Property AutoScrollMargin() As Size
    <DefaultValue(GetType(Size), "0, 0"), _
    Browsable(False)> _
    Public Overloads Property AutoScrollMinSize() As Size
    <Browsable(False)> _
    Public Overloads Property AutoSize() As Boolean
    <DefaultValue(Windows.Forms.AutoSizeMode.GrowAndShrink), _
    Browsable(False)> _
    Public Overloads Property AutoSizeMode() As AutoSizeMode
    <Browsable(False)> _
    Public Overloads Property Padding() As Padding
    <Browsable(False)> _
    Public Overloads Property BackgroundImage() As Image
    <DefaultValue(Windows.Forms.ImageLayout.None), _
    Browsable(False)> _
    Public Overloads Property BackgroundImageLayout() As ImageLayout
    <DefaultValue(Windows.Forms.BorderStyle.Fixed3D), _
    Browsable(False)> _
    Public Overloads Property BorderStyle() As System.Windows.Forms.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
    <DefaultValue(""), _
    Browsable(False)> _
    Public Overloads Property TextValue() As String
        Get
            Return Me._Text
        End Get
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Cached copy of the inner text, refreshed by the Text setter and by TextBox_TextChanged.
    ''' </summary>
    Private _Text As String
    Private _TextValue As String
#End Region

#Region "プロパティー1(TextBoxにそのまま移します)"
    <Browsable(True), _
     DefaultValue(32767), _
     Category("動作"), _
     Description("エディット コントロールに入力できる最大文字数を指定します。")> _
    Public Property MaxLength() As Integer
        Get
            Return TextBox.MaxLength
        End Get
        Set(ByVal value As Integer)
            TextBox.MaxLength = value
        End Set
    End Property

    <Browsable(True), _
     DefaultValue(False), _
     Description("エディット コントロールのテキストが複数行にわたることができるかを設定します。"), _
     Category("動作")> _
     Public Shadows Property Multiline() As Boolean
        Get
            Return _Multiline
        End Get
        Set(ByVal Value As Boolean)
            ' Setting the same value does nothing, so the saved height is not overwritten.
            If (Value = _Multiline) Then Exit Property
            _Multiline = Value

            ' When switching to single-line, the current multiline height is saved for the next
            ' switch back.
            If Not (Value) Then
                _MultilineHeight = Height
            End If
            _onResizeEventState = False
            TextBox.Multiline = Value
            _onResizeEventState = True
            ' Before creation, height is left to SetMeHeight and the resize handlers.
            If (_onCreate) Then
                If (Value) Then
                    ' For example, a height of 80 saved when Multiline was turned off is applied
                    ' again when it is turned back on.
                    If (_MultilineHeight > 0 AndAlso Height <> _MultilineHeight) Then Height = _MultilineHeight
                Else
                    Height = TextBox.Font.Height + _BothFrameBorderHeight
                End If
            End If
        End Set
    End Property
    Private _Multiline As Boolean

    <Description("エディット コントロールの中の文字列を変更できるかどうかを設定します。"), _
     Category("動作"), _
     DefaultValue(False)> _
    Public Property Read_Only() As Boolean
        Get
            Return TextBox.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            TextBox.ReadOnly = Value
        End Set
    End Property
    <Description("コンポーネントの背景色です。"), _
     Category("表示"), _
     DefaultValue(GetType(Color), "Window")> _
     Public Overrides Property BackColor() As Color
        Get
            Return TextBox.BackColor
        End Get
        Set(ByVal Value As Color)
            ' An empty color, as set by a designer reset, falls back to the system default.
            If (Value.IsEmpty = True) Then
                Value = _DefaultBackColor
            End If
            TextBox.BackColor = Value
        End Set
    End Property
    Private _DefaultBackColor As Color = SystemColors.Window

    <Description("テキストを表示するのに使用される、このコンポーネントの前景色です。"), _
     Category("表示"), _
     DefaultValue(GetType(Color), "WindowText")> _
     Public Overrides Property ForeColor() As Color
        Get
            Return TextBox.ForeColor
        End Get
        Set(ByVal Value As Color)
            If (Value.IsEmpty = True) Then
                Value = _DefaultForeColor
            End If
            TextBox.ForeColor = Value
        End Set
    End Property
    Private _DefaultForeColor As Color = SystemColors.WindowText

    <Description("コントロールに関連付けされたテキストです。"), _
     DefaultValue(""), _
     Category("表示"), _
     Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design", _
     GetType(System.Drawing.Design.UITypeEditor)), _
     Browsable(True)> _
     Public Overrides Property Text() As String
        Get
            ' Nothing, as the designer may set through TextValue, stands for the empty text.
            Return If(_Text, "")
        End Get
        Set(ByVal Value As String)
            _Text = Value
            _TextValue = Value
            ' Detaching the handler keeps the inner TextChanged from raising the event a second
            ' time; the event is raised once below, even when the text is unchanged.
            RemoveHandler TextBox.TextChanged, AddressOf TextBox_TextChanged
            TextBox.Text = _Text
            AddHandler TextBox.TextChanged, AddressOf TextBox_TextChanged
            RaiseEvent TextChanged(Me, New System.EventArgs)
        End Set
    End Property
    <Description("コントロールに対してどのようにテキストを配置するかを示します。"), _
     DefaultValue(HorizontalAlignment.Left), _
     Category("表示"), _
     Browsable(True)> _
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return TextBox.TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            TextBox.TextAlign = Value
            ' Before creation there is nothing painted yet to refresh.
            If (_onCreate) Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    Public Property SelectionLength() As Integer
        Get
            Return TextBox.SelectionLength
        End Get
        Set(ByVal value As Integer)
            TextBox.SelectionLength = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    Public Property SelectionStart() As Integer
        Get
            Return TextBox.SelectionStart
        End Get
        Set(ByVal value As Integer)
            TextBox.SelectionStart = value
        End Set
    End Property
    <Browsable(False)> _
    Public ReadOnly Property TextLength() As Integer
        Get
            Return TextBox.TextLength
        End Get
    End Property
#End Region

#Region "関数(TextBoxにそのまま移します)"
    Public Sub Clear()
        TextBox.Clear()
    End Sub
    Public Sub SelectAll()
        TextBox.SelectAll()
    End Sub
#End Region

#Region "内部関数1"
    '存在する文字列のみ変換する
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function StringToInt32(ByVal value As String) As Integer
        ' Return Nothing in an Integer function gives 0, so null, empty, unreadable and
        ' overflowing input all return 0.
        If String.IsNullOrEmpty(value) Then
            Return Nothing
        End If
        ' Thousands separators are removed first: "1,234" becomes "1234".
        value = value.Replace(",", "")
        ' Takes only the leading whitespace, sign and digits: "  -12abc" matches "  -12" and
        ' parses to -12, while "abc" matches an empty string that fails TryParse.
        Dim r As New System.Text.RegularExpressions.Regex("^(\s*)?[\+-]?\d*", System.Text.RegularExpressions.RegexOptions.None)
        Dim m As System.Text.RegularExpressions.Match = r.Match(value)
        Dim result As Integer
        If m.Success AndAlso Int32.TryParse(m.Value, result) Then
            Return result
        End If
        Return Nothing
    End Function
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SetDrawPoint()
        Dim FrameWidth As Integer = Me.Width
        Dim FrameHeight As Integer = Me.Height
        ' Traces the border clockwise from the top left, stepping in by one pixel at each corner.
        ' With width 100 and height 20, the top edge runs from (1,0) to (98,0), then steps to
        ' (99,1).
        Me._FramePoint = New Point() {New Point(1, 0), _
                                 New Point(FrameWidth - 2, 0), _
                                 New Point(FrameWidth - 2, 1), _
                                 New Point(FrameWidth - 1, 1), _
                                 New Point(FrameWidth - 1, FrameHeight - 2), _
                                 New Point(FrameWidth - 2, FrameHeight - 2), _
                                 New Point(FrameWidth - 2, FrameHeight - 1), _
                                 New Point(1, FrameHeight - 1), _
                                 New Point(1, FrameHeight - 2), _
                                 New Point(0, FrameHeight - 2), _
                                 New Point(0, 1), _
                                 New Point(1, 1)}
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub DrawFrame()
        Dim FrameWidth As Integer = Me.Width
        Dim FrameHeight As Integer = Me.Height
        ' A zero-sized Bitmap cannot be created, so drawing is skipped until the control has a
        ' size.
        If (FrameWidth < 1) Then Return
        If (FrameHeight < 1) Then Return

        Dim FrameDraw As New System.Drawing.Drawing2D.GraphicsPath()
        ' Three rectangles leave out the four corner pixels, and the control's Region clips them
        ' away.
        FrameDraw.AddRectangle(New Rectangle(1, 0, FrameWidth - 2, 1))
        FrameDraw.AddRectangle(New Rectangle(0, 1, FrameWidth, FrameHeight - 2))
        FrameDraw.AddRectangle(New Rectangle(1, FrameHeight - 1, FrameWidth - 2, 1))
        Me.Region = New Region(FrameDraw)

        Dim bmp As New Bitmap(FrameWidth, FrameHeight)
        Dim g As Graphics = Graphics.FromImage(bmp)

        ' A light inner rectangle under a dark outer outline gives the sunken 3D look.
        g.DrawRectangle(SystemPens.ControlLightLight, 1, 1, FrameWidth - 3, FrameHeight - 3)
        g.DrawLines(SystemPens.ControlDark, _FramePoint)
        ' The old image is disposed only after the new one is set, so Frame never holds a disposed
        ' image.
        Dim oldImage As Image = Frame.Image
        Frame.Image = CType(bmp.Clone(), Image)
        If (oldImage IsNot Nothing) Then oldImage.Dispose()

        FrameDraw.Dispose()
        FrameDraw = New System.Drawing.Drawing2D.GraphicsPath()
        ' With the path's default alternate fill, the inner rectangle punches a hole in the outer
        ' one. Frame becomes a 2-pixel ring, and the TextBox shows through the middle.
        FrameDraw.AddRectangle(New Rectangle(0, 0, FrameWidth, FrameHeight))
        FrameDraw.AddRectangle(New Rectangle(2, 2, FrameWidth - 4, FrameHeight - 4))
        Frame.Region = New Region(FrameDraw)
        FrameDraw.Dispose()
        g.Dispose()
        bmp.Dispose()
        FrameDraw = Nothing
        g = Nothing
        bmp = Nothing
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SetMeHeight()
        If (_Multiline = False) Then
            ' The handler is detached so that setting Height here does not call this method again
            ' through Resize.
            RemoveHandler Me.Resize, AddressOf BeforeOnCreateReSize
            Height = TextBox.Font.Height + _BothFrameBorderHeight
            AddHandler Me.Resize, AddressOf BeforeOnCreateReSize
        End If
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub MeUpdate(ByVal state As Boolean)
        ' When called from a resize handler, both handlers are detached so that the Height and
        ' Size changes below do not re-enter MeUpdate.
        If (state = True) Then
            RemoveHandler Me.Resize, AddressOf Me_Resize
            RemoveHandler TextBox.Resize, AddressOf Me_Resize
        End If
        If (_Multiline = False) Then
            Height = TextBox.Font.Height + _BothFrameBorderHeight
        End If
        ' Frame is drawn only after creation; before that, the Size of Me may not yet be final.
        If (_onCreate = True) Then
            Frame.Size = Me.Size
            Call SetDrawPoint()
            Call DrawFrame()
        End If
        ' The TextBox always fills the whole control; Frame's ring covers its edges.
        TextBox.Size = Me.Size
        If (state = True) Then
            AddHandler Me.Resize, AddressOf Me_Resize
            AddHandler TextBox.Resize, AddressOf Me_Resize
        End If
    End Sub
#End Region

#Region "コンストラクタ"
    Public Sub New()
        With Me
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            Me.InitializeComponent()
            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            Me.Frame.BringToFront()
            ' Mono ignores the hole in Frame.Region, so there the frame would cover the TextBox.
            Me.Frame.Visible = Type.GetType("Mono.Runtime") Is Nothing
        End With

    End Sub
#End Region

#Region "継承関数(このコントロールで必要な関数を再定義する)"
    Protected Overrides Sub OnCreateControl()
        ' Later calls only run the base; the switch of handlers happens once.
        If (_onCreate) Then
            Call MyBase.OnCreateControl()
            Exit Sub
        End If
        ' Set before MeUpdate so that the first update also sizes and draws the frame.
        _onCreate = True
        ' 呼ばないとおかしな動作をする。
        RemoveHandler Me.Resize, AddressOf BeforeOnCreateReSize
        RemoveHandler TextBox.Resize, AddressOf BeforeOnCreateTextBoxResize
        ' Run with False because no resize handlers are attached yet to be detached.
        Call MeUpdate(False)

        AddHandler Me.Resize, AddressOf Me_Resize
        ' A change of system colors redraws the frame with the new system pens.
        AddHandler Me.SystemColorsChanged, AddressOf Me_Resize
        AddHandler TextBox.Resize, AddressOf Me_Resize

        Call MyBase.OnCreateControl()
    End Sub
#End Region

#Region "追加関数(コントロール独自の処理)"

    Private Sub BeforeOnCreateReSize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        _onResize = True
        ' Before creation, a resize only restores the single-line height.
        Call Me.SetMeHeight()
    End Sub

    Private Sub BeforeOnCreateTextBoxResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox.Resize
        ' TextBox resizes are ignored until the control itself has resized once, and while
        ' Multiline is being switched.
        If (_onResize = False) Then Exit Sub
        If (_onResizeEventState = False) Then Exit Sub
        Call Me.SetMeHeight()
    End Sub

    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (_onResizeEventState = False) Then Exit Sub
        Call MeUpdate(True)
    End Sub

    ''' <summary>
    ''' Focus given to the control moves on to the inner TextBox. Mono raises Enter again while
    ''' the TextBox is being selected, so a TextBox already active is not selected once more.
    ''' </summary>
    Private Sub Me_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Without this check, Mono's repeated Enter would select the TextBox again.
        If ActiveControl IsNot TextBox Then TextBox.Select()
    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged
        ' Keeps the cache current so that Text returns what the user typed.
        _Text = TextBox.Text
        RaiseEvent TextChanged(Me, e)
    End Sub

    Private Sub TextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox.MouseDown
        ' Mouse, click and key events of the inner TextBox are raised again on this control, so
        ' subscribers of the control receive them.
        OnMouseDown(e)
    End Sub

    Private Sub TextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.Click
        Me.OnClick(e)
    End Sub

    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox.KeyDown
        Me.OnKeyDown(e)
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox.KeyPress
        Me.OnKeyPress(e)
    End Sub
#End Region

End Class
