' Provides a horizontal track bar control whose thumb is the child picture Pic_Slider, moved along
' a sunken bar that OnPaint draws together with tick marks. Property setters only store values
' until OnCreateControl sets _onCreate; after that they re-run the layout chain SetMeSize,
' SetSliderInfo, SetSliderLocation, DrawSlider and invalidate. DrawSlider renders the thumb into a
' bitmap, and its look depends on the shared flags _onMouseMove, _onMouse and _onEnter, which the
' focus and mouse handlers set. The value changes through the keyboard, a click on the bar or a
' drag of the thumb, and each of these paths raises ValueChanged. Every path maps a value to a
' position the same way: Left = Padding.Left + (Value - Minimum) * travel / (Maximum - Minimum).
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' The debugger steps over this class's code, so a breakpoint inside it is needed to stop here when
''' stepping.
''' </summary>
<DebuggerStepThrough()> _
Public Class HorizontalTrackBar

    ''' <summary>
    ''' Picks one of the five thumb sizes. The value is used directly as an index into _Slider_Size,
    ''' so Small through Large map to elements 0 through 4, from 7x14 up to 15x30 pixels.
    ''' </summary>
    Public Enum Slider As Integer
        Small
        MediumShort
        Medium
        MediumLong
        Large
    End Enum

    ''' <summary>
    ''' Raised by the Value setter only when the stored value actually changes, once for each
    ''' mouse-down on the bar, and once for each step crossed while the thumb is dragged.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>Provides a security system for validating data on controls that require focus.</summary>
    <Browsable(False)> _
    Overloads Property AutoValidate As AutoValidate
    ''' <summary>Gets or sets the IME (Input Method Editor) mode supported by this control.</summary>
    <Browsable(False)> _
    Overloads Property ImeMode As ImeMode
    ''' <summary>Indicates whether the container should handle scroll bars.</summary>
    <Browsable(False)> _
    Overloads Property AutoScroll As Boolean
    ''' <summary>Gets or sets the size of the auto-scroll margin.</summary>
    <Browsable(False)> _
    <DefaultValue(GetType(Size), "0, 0")> _
    Overloads Property AutoScrollMargin As Size
    ''' <summary>Gets or sets the minimum size of the auto-scroll.</summary>
    <DefaultValue(GetType(Size), "0, 0")> _
    <Browsable(False)> _
    Overloads Property AutoScrollMinSize As Size
    ''' <summary>Indicates whether the control resizes based on its content.</summary>
    <Browsable(False)> _
    Overloads Property AutoSize As Boolean
    ''' <summary>Specifies whether the control grows to accommodate its contents or shrinks to minimum size.</summary>
    <Browsable(False)> _
    <DefaultValue(0)> _
    Overloads Property AutoSizeMode As AutoSizeMode
    ''' <summary>Gets or sets the background image of the control.</summary>
    <Browsable(False)> _
    Overloads Property BackgroundImage As Image
    ''' <summary>Gets or sets the background image layout used for the control.</summary>
    <DefaultValue(0)> _
    <Browsable(False)> _
    Overloads Property BackgroundImageLayout As ImageLayout
    ''' <summary>Indicates the border style for the control.</summary>
    <Browsable(False)> _
    Overloads Property BorderStyle As BorderStyle
    ''' <summary>Gets or sets the font of the text displayed by this control.</summary>
    <Browsable(False)> _
    Overloads Property Font As Font
    ''' <summary>Gets or sets a value that determines the direction in which text should be displayed.</summary>
    <Browsable(False)> _
    Overloads Property RightToLeft As RightToLeft

    ''' <summary>Gets or sets the distance that the slider is moved by keyboard input.</summary>
    <Description("キーボードの入力（Page Up および Page Downキー）に対して、スライダーが移動する位置の数です。")> _
    <Category("動作")> _
    <DefaultValue(5)> _
    Public Property LargeChange As Integer
        Set(ByVal value As Integer)
            ' A step below 1 is raised to 1, so Page Up and Page Down always move the value by at
            ' least one position.
            If (value < 1) Then value = 1
            _LargeChange = value
        End Set
        Get
            Return _LargeChange
        End Get
    End Property
    ''' <summary>
    ''' Default step for Page Up and Page Down. It matches the DefaultValue attribute, so the
    ''' designer does not serialize the value 5.
    ''' </summary>
    Private _LargeChange As Integer = 5

    ''' <summary>Gets or sets the maximum range of this control.</summary>
    <Description("トラック バー 上のスライダー位置の最大値です。")> _
    <Category("動作")> _
    <RefreshProperties(ComponentModel.RefreshProperties.Repaint)> _
    <DefaultValue(10)> _
    Public Property Maximum As Integer
        Set(ByVal value As Integer)
            ' A maximum equal to or below Minimum is dropped without an error, which keeps the
            ' divisor Maximum - Minimum positive for every position calculation.
            If (value <= _Minimum) Then Exit Property

            _Maximum = value
            ' When the new maximum cuts below the current value, the Value setter clamps the value
            ' and also moves the thumb, repaints and raises ValueChanged. Otherwise only the scale
            ' has changed, so the thumb is moved to the same value on the new scale.
            If (value < _Value) Then
                Me.Value = value
            ElseIf _onCreate = True Then
                SetSliderLocation()
            End If

            ' Repaints because the tick positions depend on the range.
            If _onCreate = True Then Me.Invalidate()
        End Set
        Get
            Return _Maximum
        End Get
    End Property
    Private _Maximum As Integer = 10

    ''' <summary>Gets or sets the minimum range of this control.</summary>
    <Description("トラック バー 上のスライダー位置の最小値です。")> _
    <Category("動作")> _
    <RefreshProperties(ComponentModel.RefreshProperties.Repaint)> _
    <DefaultValue(0)> _
    Public Property Minimum As Integer
        Set(ByVal value As Integer)
            ' Mirror of the Maximum guard: a minimum equal to or above Maximum is dropped, so the
            ' range never becomes zero or negative.
            If (value >= _Maximum) Then Exit Property

            _Minimum = value
            ' The value is pulled up through the Value setter, which raises ValueChanged. For
            ' example, with range 0-10 and value 2, setting Minimum to 5 makes the value 5.
            If (value > _Value) Then
                Me.Value = value
            ElseIf _onCreate = True Then
                SetSliderLocation()
            End If

            ' The tick spacing changes with the range, so the whole control is repainted.
            If _onCreate = True Then Me.Invalidate()
        End Set
        Get
            Return _Minimum
        End Get
    End Property
    Private _Minimum As Integer

    ''' <summary>Gets or sets a value to be added or subtracted to the Value property.</summary>
    <Description("キーボードの入力（方向キー）に対して、スライダーが移動する位置の数です。")> _
    <Category("動作")> _
    <DefaultValue(1)> _
    Public Property SmallChange As Integer
        Set(ByVal value As Integer)
            ' Arrow keys move by at least one position.
            If (value < 1) Then value = 1
            _SmallChange = value
        End Set
        Get
            Return _SmallChange
        End Get
    End Property
    Private _SmallChange As Integer = 1

    ''' <summary>Gets or sets a numeric value that represents the current position of the slider on the track bar.</summary>
    <Description("最小および最大プロパティで指定された範囲内のスライダーの現在の位置です。")> _
    <Category("動作")> _
    <RefreshProperties(ComponentModel.RefreshProperties.Repaint)> _
    <DefaultValue(0)> _
    Public Property Value As Integer
        Set(ByVal value As Integer)
            ' Out-of-range input is clamped rather than rejected. With range 0-10, Value = 15
            ' stores 10, but exits at once if the value is already 10, so no repaint happens and
            ' no event is raised.
            If (value < _Minimum) Then
                If (_Value = _Minimum) Then Exit Property
                _Value = _Minimum
            ElseIf (value > _Maximum) Then
                If (_Value = _Maximum) Then Exit Property
                _Value = _Maximum
            ElseIf (value = _Value) Then
                Exit Property
            Else
                _Value = value
            End If

            ' Before the control is created, only the number is stored; OnCreateControl places the
            ' thumb later from _Value.
            If _onCreate = True Then
                SetSliderLocation()
                Me.Invalidate()
            End If
            ' Reached only when _Value really changed, because every no-change branch above exits
            ' before this line.
            RaiseEvent ValueChanged(Me, New EventArgs())
        End Set
        Get
            Return _Value
        End Get
    End Property
    Private _Value As Integer

    ''' <summary>Gets or sets padding within the control.</summary>
    <Description("コントロールの内部スペースを指定します。")> _
    <Category("配置")> _
    <DefaultValue(GetType(Padding), "0,0,0,0")> _
    Public Overloads Property Padding As Padding
        Set(ByVal value As Padding)
            ' Padding changes both the control's height and the thumb's vertical offset and
            ' horizontal travel, so the full layout chain runs in the same order OnCreateControl
            ' uses.
            _Padding = value
            ' While _onCreate is False, the new padding only affects the layout that
            ' OnCreateControl builds later.
            If _onCreate = True Then
                SetMeSize()
                SetSliderInfo()
                SetSliderLocation()
                DrawSlider(Me.Enabled)
                Me.Invalidate()
            End If
        End Set
        Get
            Return _Padding
        End Get
    End Property
    Private _Padding As Padding

    ''' <summary>Gets or sets the height of the bar.</summary>
    <Description("トラック（バー）の高さを指定します。")> _
    <Category("表示")> _
    <DefaultValue(4)> _
    Public Property BarHeight As Integer
        Set(ByVal value As Integer)
            ' The bar height is kept between 4 and 8 pixels, so it stays narrower than the
            ' smallest thumb height of 14. OnPaint centres the bar on the thumb using this value.
            If (value < 4) Then value = 4
            If (value > 8) Then value = 8

            _BarHeight = value
            If _onCreate = True Then Me.Invalidate()
        End Set
        Get
            Return _BarHeight
        End Get
    End Property
    Private _BarHeight As Integer = 4

    ''' <summary>Gets or sets the mouse is hovering color.</summary>
    <Description("スライダー上にマウスカーソルがある時のホバー色を指定します。")> _
    <Category("表示")> _
    <DefaultValue(GetType(Color), "Highlight")> _
    Public Property HoverColor As Color
        Set(ByVal value As Color)
            ' An empty color falls back to the system highlight, so SetHoverColor always gets a
            ' real hue to work from.
            If (value.IsEmpty = True) Then
                _HoverColor = SystemColors.Highlight
            Else
                _HoverColor = value
            End If
            ' Only the derived hover shades are recomputed here. The thumb picks them up the next
            ' time DrawSlider runs, for example on mouse enter.
            If _onCreate = True Then SetHoverColor()
        End Set
        Get
            Return _HoverColor
        End Get
    End Property
    Private _HoverColor As Color = SystemColors.Highlight

    ''' <summary>Gets or sets the size of the slider.</summary>
    <Description("スライダーのサイズを指定します。")> _
    <Category("表示")> _
    <DefaultValue(Slider.Medium)> _
    Public Property SliderSize As Slider
        Set(ByVal value As Slider)
            ' The thumb size drives the control's height, the thumb's region and outline points,
            ' and the travel width, so every layout step is redone.
            _SliderSize = value
            If _onCreate = True Then
                SetMeSize()
                SetSliderInfo()
                SetSliderLocation()
                DrawSlider(Me.Enabled)
                Me.Invalidate()
            End If
        End Set
        Get
            Return _SliderSize
        End Get
    End Property
    Private _SliderSize As Slider = Slider.Medium

    ''' <summary>Gets or sets the number of positions each tick mark on the track bar represents.</summary>
    <Description("目盛りマーク間の位置の数です。")> _
    <Category("表示")> _
    <DefaultValue(1)> _
    Public Property TickFrequency As Integer
        Set(ByVal value As Integer)
            ' The frequency is clamped to 1..(Maximum - Minimum) at the moment it is set. A later
            ' change of range does not clamp it again. With range 0-10 and frequency 3, OnPaint
            ' draws ticks at 0, 3, 6 and 9 only.
            If (value < 1) Then
                value = 1
            ElseIf (value > (_Maximum - _Minimum)) Then
                value = (_Maximum - _Minimum)
            End If

            ' Only the paint output depends on this value, so a repaint is enough.
            _TickFrequency = value
            If _onCreate = True Then Me.Invalidate()
        End Set
        Get
            Return _TickFrequency
        End Get
    End Property
    Private _TickFrequency As Integer = 1

    ''' <summary>Gets or sets which positions the track bar displays tick marks.</summary>
    <Description("目盛りをトラックバーのどこに表示するかを指定します。")> _
    <Category("表示")> _
    <DefaultValue(TickStyle.BottomRight)> _
    Public Property TickStyle As TickStyle
        Set(ByVal value As TickStyle)
            ' The tick style changes the height, the thumb's pointed side and its vertical offset.
            ' SetSliderLocation is not needed because the horizontal position does not depend on
            ' the style.
            _TickStyle = value
            If _onCreate = True Then
                SetMeSize()
                SetSliderInfo()
                DrawSlider(Me.Enabled)
                Me.Invalidate()
            End If
        End Set
        Get
            Return _TickStyle
        End Get
    End Property
    Private _TickStyle As TickStyle = TickStyle.BottomRight

    'UserControlのみ
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Claims the four arrow keys as input keys, so they reach Me_KeyDown instead of moving
        ' focus to the next control.
        If keyData = Keys.Right OrElse keyData = Keys.Left OrElse keyData = Keys.Up OrElse keyData = Keys.Down Then
            Return True
        End If
        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>
    ''' Rounds up before converting; for example 2.1 gives 3 and -2.1 gives -2.
    ''' </summary>
    Private Function CeilingToInt32(ByVal value As Double) As Integer
        Return Convert.ToInt32(Math.Ceiling(value))
    End Function

    '--------------------------------------------------------------------------------------------------------------
    '-- ここからデザインとしての変数 ---------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------

    ''' <summary>スライダーの高さ(FullHeight - ScaleHeight - 1)</summary>
    Private Const _ScaleHeight As Integer = 5

    ''' <summary>スライダーのサイズ</summary>
    Private _Slider_Size As Size() = New Size(4) {New Size(7, 14), _
                                                  New Size(9, 18), _
                                                  New Size(11, 22), _
                                                  New Size(13, 26), _
                                                  New Size(15, 30)}

    ''' <summary>カーソルの位置</summary>
    Private _CursorPosition As Integer
    ''' <summary>スライダーの位置</summary>
    Private _SliderLocation As Point
    ''' <summary>当コントロールのバーの座標</summary>
    Private _BarRectangle As Rectangle

    '--------------------------------------------------------------------------------------------------------------
    '-- ここからデザインとしての色関係 -------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------

    ''' <summary>下色</summary>
    Private _cl_HoverDark As Color
    ''' <summary>上色1</summary>
    Private _cl_HoverLight1 As Color
    ''' <summary>上色2</summary>
    Private _cl_HoverLight2 As Color

    '--------------------------------------------------------------------------------------------------------------
    '-- ここからデザインとしてのペン、座標 ---------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------

    ''' <summary>スライダーの輪郭ペン</summary>
    Private _pn_Contours As New Pen(SystemColors.ControlDarkDark)   'BorderColor
    ''' <summary>スライダーの標準色</summary>
    Private _pn_Standard As New Pen(SystemColors.Control)           'ControlColor
    ''' <summary>スライダーの暗色ペン</summary>
    Private _pn_Dark As New Pen(SystemColors.ControlDark)           '2dDkShadowColor
    ''' <summary>スライダーの明色ペン</summary>
    Private _pn_Light As New Pen(SystemColors.ControlLightLight)    '2dLtShadowColor

    ''' <summary>スライダーの輪郭座標</summary>
    Private _pt_Contours As Point()
    ''' <summary>スライダーの暗色座標</summary>
    Private _pt_DarkLine As Point()
    ''' <summary>スライダーの明色座標</summary>
    Private _pt_LightLine As Point()

    '--------------------------------------------------------------------------------------------------------------
    '-- ここからステータス管理関係 -----------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------

    ''' <summary>コントロール作成中かどうか</summary>
    Private _onCreate As Boolean
    ''' <summary>マウスカーソルがが上にあるかどうか</summary>
    Private _onEnter As Boolean
    ''' <summary>マウスカーソルがスライダー上にあるかどうか</summary>
    Private _onMouse As Boolean
    ''' <summary>マウスを動かしているかどうか</summary>
    Private _onMouseMove As Boolean

    '--------------------------------------------------------------------------------------------------------------
    '-- ここからデザインとしてのデザイン ----------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------

    ''' <summary>ホバー色は決められているので、それを応用させる</summary>
    <DebuggerStepThrough()> Private Sub SetHoverColor()

        ' Builds three shades from the hover color's hue, saturation and brightness, all passed to
        ' ColorEx.ColorHSVtoRGB. The dark shade uses 0.665 of the brightness. The two light shades
        ' add 60% and 90% of the remaining headroom, with the headroom capped at 0.4.
        Dim h As Single = _HoverColor.GetHue             '色相
        Dim s As Single = _HoverColor.GetSaturation      '彩度
        Dim b As Single = _HoverColor.GetBrightness      '標準の明度
        Dim br As Single = 1.0F - b                      '標準明度(1.0)までの明度
        Dim dv As Single = b * 0.665F                    '黒色...濃さ
        Dim rb As Single = b - dv                        '色足し算(標準明度をどれだけ足すか？)

        ' Worked example: brightness 0.5 gives headroom 0.5, which is capped to 0.4. That yields
        ' dark 0.3325, light1 0.74 and light2 0.86. With brightness 0.8, the headroom of 0.2 stays
        ' as it is and light2 becomes 0.98.
        If br > 0.4F Then br = 0.4F                      'ちょうど良い値にする

        ' DrawSlider uses the dark and light1 shades while dragging, and light2 with the plain
        ' hover color while the mouse is only over the thumb.
        _cl_HoverDark = ColorEx.ColorHSVtoRGB(h, s, dv)                     '黒
        _cl_HoverLight1 = ColorEx.ColorHSVtoRGB(h, s, b + br * 0.6F)        '上1
        _cl_HoverLight2 = ColorEx.ColorHSVtoRGB(h, s, b + br * 0.9F)        '上2

    End Sub

    ''' <summary>
    ''' The height is fixed by the layout: padding, plus thumb height, plus _ScaleHeight rows for
    ''' each side that has ticks. With the Medium thumb (11x22), no padding and BottomRight ticks,
    ''' that is 22 + 5 = 27, or 32 with Both.
    ''' </summary>
    Private Sub SetMeSize()
        Dim myHeight As Integer = Padding.Vertical + _Slider_Size(_SliderSize).Height

        ' TickStyle.None adds no rows, Both adds rows above and below, and TopLeft or BottomRight
        ' add one band.
        If _TickStyle <> TickStyle.None Then
            If _TickStyle = TickStyle.Both Then
                myHeight += _ScaleHeight * 2
            Else
                myHeight += _ScaleHeight
            End If
        End If

        ' The minimum width is four thumb widths plus padding (44 for Medium). Only the height is
        ' forced; a wider control is left as it is.
        Dim myWidth As Integer = Padding.Horizontal + (_Slider_Size(_SliderSize).Width * 4)

        ' The Resize handler is detached so that setting Width and Height here does not call
        ' Me_Resize, which would call SetMeSize again.
        RemoveHandler Me.Resize, AddressOf Me_Resize

        ' Assigning Height unconditionally means the user cannot resize the control vertically;
        ' Me_Resize restores the computed height.
        If (Me.Width < myWidth) Then Me.Width = myWidth
        Me.Height = myHeight

        AddHandler Me.Resize, AddressOf Me_Resize


        ' The real size is read back because the width may be larger than the computed minimum.
        myWidth = Me.Width
        myHeight = Me.Height

        ' The region consists of three rectangles whose top and bottom rows are inset by one
        ' pixel. This clips the four corner pixels and gives the control slightly rounded corners.
        Dim Grp As New GraphicsPath
        With Grp
            .AddRectangle(New Rectangle(1, 0, myWidth - 2, 1))      '上1
            .AddRectangle(New Rectangle(0, 1, myWidth, myHeight - 2))  '真ん中
            .AddRectangle(New Rectangle(1, myHeight - 1, myWidth - 2, 1)) '下1
        End With
        Me.Region = New Region(Grp)
        Grp.Dispose()
        Grp = Nothing
    End Sub

    ''' <summary>
    ''' Builds the thumb's shape in two passes. The first pass sets the clip region of Pic_Slider;
    ''' the second builds the outline and shading point lists that DrawSlider strokes. Both passes
    ''' depend on the thumb size and the tick style, so this must run again whenever either changes.
    ''' </summary>
    Private Sub SetSliderInfo()
        Dim myWidth As Integer = _Slider_Size(_SliderSize).Width
        Dim myHeight As Integer = _Slider_Size(_SliderSize).Height

        Pic_Slider.Width = myWidth
        Pic_Slider.Height = myHeight

        Dim Grp As New GraphicsPath

        ' For the Medium size (11x22): BasicWidth = 5 is the height of the pointed tip,
        ' BasicHeight = 16 is the straight body height, FullWidth = 9 and FullHeight = 21.
        Dim BasicWidth As Integer = myWidth \ 2
        Dim BasicHeight As Integer = myHeight - BasicWidth - 1

        Dim FullWidth As Integer = myWidth - 2
        Dim FullHeight As Integer = myHeight - 1

        ' TopLeft gives an upward point, BottomRight a downward point, and None or Both a plain
        ' rounded rectangle.
        Select Case _TickStyle
            Case TickStyle.TopLeft
                Grp.AddLines(New Point() {New Point(0, BasicWidth), _
                                          New Point(BasicWidth, -1), _
                                          New Point(myWidth, BasicWidth)})
                ' Closed, because Mono paints nothing through a region with a figure left open.
                Grp.CloseFigure()
                ' The body rectangle starts where the tip triangle ends (y = 5 for Medium) and
                ' reaches the inset bottom row at y = 21.
                Grp.AddRectangle(New Rectangle(0, BasicWidth, myWidth, BasicHeight))
                Grp.AddRectangle(New Rectangle(1, FullHeight, FullWidth, 1))
            ' Mirror of TopLeft: an inset top row, the body down to BasicHeight, then a triangle
            ' whose apex is at the full height (y = 22 for Medium).
            Case TickStyle.BottomRight
                Grp.AddRectangle(New Rectangle(1, 0, FullWidth, 1))
                Grp.AddRectangle(New Rectangle(0, 1, myWidth, BasicHeight - 1))
                Grp.AddLines(New Point() {New Point(0, BasicHeight), _
                                          New Point(BasicWidth, myHeight), _
                                          New Point(myWidth, BasicHeight)})
                Grp.CloseFigure()
            ' With no tip, the region is a rectangle with its corner pixels removed, built the
            ' same way as the control's own region.
            Case Else
                Grp.AddRectangle(New Rectangle(1, 0, FullWidth, 1))
                Grp.AddRectangle(New Rectangle(0, 1, myWidth, FullHeight - 1))
                Grp.AddRectangle(New Rectangle(1, FullHeight, FullWidth, 1))
        End Select

        ' The path is only needed to build the region, so it is disposed right after.
        Pic_Slider.Region = New Region(Grp)
        Grp.Dispose()
        Grp = Nothing


        ' Uses the TickStyle values None = 0, TopLeft = 1, BottomRight = 2 and Both = 3. Styles
        ' with ticks on top (the odd ones) push the thumb down by _ScaleHeight so the top tick
        ' band fits above it.
        If _TickStyle Mod 2 = 0 Then
            Pic_Slider.Top = Padding.Top        '偶数ならバー上(出っ張りは目盛り)
        Else
            Pic_Slider.Top = Padding.Top + _ScaleHeight   '奇数ならバー下(出っ張りは対象物)
        End If


        '--------------------------------------------------------------------------------------------------------------
        myWidth = _Slider_Size(_SliderSize).Width - 1
        ' The second pass works in pen coordinates, where the last pixel is size - 1. For Medium
        ' this gives myWidth 10, myHeight 21, BasicWidth 5, BasicHeight 16, FullWidth 9 and
        ' FullHeight 20.
        myHeight = _Slider_Size(_SliderSize).Height - 1

        BasicWidth = _Slider_Size(_SliderSize).Width \ 2
        BasicHeight = myHeight - BasicWidth

        FullWidth = myWidth - 1
        FullHeight = myHeight - 1

        ' Each case traces the same shape as the region above. The contour runs on the border, the
        ' dark line one pixel inside it, and the light line one pixel further in, so the two
        ' shading strokes sit inside the outline.
        Select Case _TickStyle
            Case TickStyle.TopLeft
                _pt_Contours = {New Point(0, BasicWidth), _
                                New Point(BasicWidth, 0), _
                                New Point(myWidth, BasicWidth), _
                                New Point(myWidth, FullHeight), _
                                New Point(FullWidth, myHeight), _
                                New Point(1, myHeight), _
                                New Point(0, FullHeight), _
                                New Point(0, BasicWidth)}
                _pt_DarkLine = {New Point(1, FullHeight), _
                                New Point(1, BasicWidth), _
                                New Point(BasicWidth, 1), _
                                New Point(FullWidth, BasicWidth), _
                                New Point(FullWidth, FullHeight)}
                _pt_LightLine = {New Point(1, BasicWidth + 1), _
                                 New Point(BasicWidth, 2), _
                                 New Point(FullWidth, BasicWidth + 1), _
                                 New Point(FullWidth, myHeight - 2), _
                                 New Point(myWidth - 2, FullHeight), _
                                 New Point(2, FullHeight), _
                                 New Point(1, myHeight - 2), _
                                 New Point(1, BasicWidth + 1)}
            ' The contour goes clockwise from the top-left corner, down to the apex at
            ' (BasicWidth, myHeight) and back. It ends on its start point because DrawLines does
            ' not close the figure.
            Case TickStyle.BottomRight
                _pt_Contours = {New Point(1, 0), _
                                New Point(FullWidth, 0), _
                                New Point(myWidth, 1), _
                                New Point(myWidth, BasicHeight), _
                                New Point(BasicWidth, myHeight), _
                                New Point(0, BasicHeight), _
                                New Point(0, 1), _
                                New Point(1, 0)}
                _pt_DarkLine = {New Point(1, 1), _
                                New Point(1, BasicHeight), _
                                New Point(BasicWidth, FullHeight), _
                                New Point(FullWidth, BasicHeight), _
                                New Point(FullWidth, 1)}
                _pt_LightLine = {New Point(2, 1), _
                                 New Point(myWidth - 2, 1), _
                                 New Point(FullWidth, 2), _
                                 New Point(FullWidth, BasicHeight - 1), _
                                 New Point(BasicWidth, FullHeight - 1), _
                                 New Point(1, BasicHeight - 1), _
                                 New Point(1, 2), _
                                 New Point(2, 1)}
            ' Both the contour and the light line repeat their first point at the end to close the
            ' rounded rectangle. The dark line stops after three sides, leaving the top edge open.
            Case Else
                _pt_Contours = {New Point(1, 0), _
                                New Point(FullWidth, 0), _
                                New Point(myWidth, 1), _
                                New Point(myWidth, FullHeight), _
                                New Point(FullWidth, myHeight), _
                                New Point(1, myHeight), _
                                New Point(0, FullHeight), _
                                New Point(0, 1), _
                                New Point(1, 0)}
                _pt_DarkLine = {New Point(1, 1), _
                                New Point(1, FullHeight), _
                                New Point(FullWidth, FullHeight), _
                                New Point(FullWidth, 1)}
                _pt_LightLine = {New Point(2, 1), _
                                 New Point(myWidth - 2, 1), _
                                 New Point(FullWidth, 2), _
                                 New Point(FullWidth, myHeight - 2), _
                                 New Point(myWidth - 2, FullHeight), _
                                 New Point(2, FullHeight), _
                                 New Point(1, myHeight - 2), _
                                 New Point(1, 2), _
                                 New Point(2, 1)}
        End Select

    End Sub

    ''' <summary>
    ''' The argument is the enabled state. Enabled thumbs get a vertical gradient, and disabled
    ''' thumbs get a flat control-colored fill with a dark outline. The image is drawn off-screen
    ''' and then swapped into Pic_Slider.
    ''' </summary>
    Private Sub DrawSlider(ByVal state As Boolean)
        Dim myWidth As Integer = Pic_Slider.Width
        Dim myHeight As Integer = Pic_Slider.Height
        Dim bmp As New Bitmap(myWidth, myHeight)
        Dim g As Graphics = Graphics.FromImage(bmp)

        Dim tmp_rect As New Rectangle(0, 0, myWidth, myHeight)

        Dim pn_Contours As Pen
        Dim pn_Dark As Pen
        Dim pn_Light As Pen

        ' The states are checked in priority order: dragging, then hovering over the thumb, then
        ' focused, then normal. A thumb that is dragged while focused therefore shows the drag
        ' colors.
        If state = True Then    '有効
            pn_Contours = New Pen(_pn_Contours.Color)

            Dim br_Grad As New Drawing2D.LinearGradientBrush(tmp_rect, Color.Black, Color.White, Drawing2D.LinearGradientMode.Vertical)
            Dim cb_Sub As New ColorBlend

            Dim cl_Light As Color, cl_Dark As Color
            ' While dragging, the thumb uses the darkest hover shades, which makes it look pressed
            ' compared with plain hovering.
            If _onMouseMove = True Then
                cl_Light = _cl_HoverLight1
                cl_Dark = _cl_HoverDark
                pn_Dark = New Pen(_cl_HoverDark)
                pn_Light = New Pen(_cl_HoverLight1)
            ElseIf _onMouse = True Then
                cl_Light = _cl_HoverLight2
                cl_Dark = _HoverColor
                pn_Dark = New Pen(_HoverColor)
                pn_Light = New Pen(_cl_HoverLight2)
            ElseIf _onEnter = True Then
                cl_Light = _pn_Light.Color
                cl_Dark = _pn_Standard.Color
                pn_Dark = New Pen(_pn_Dark.Color)
                pn_Light = New Pen(_pn_Standard.Color)
            Else
                cl_Light = _pn_Standard.Color
                cl_Dark = _pn_Dark.Color
                pn_Dark = New Pen(_pn_Dark.Color)
                pn_Light = New Pen(_pn_Light.Color)
            End If

            ' The blend keeps the light color over the top 40% of the thumb and then fades to the
            ' dark color at the bottom edge.
            With cb_Sub
                .Positions = {0.0F, 0.4F, 1.0F}
                .Colors = {cl_Light, cl_Light, cl_Dark}
            End With
            br_Grad.InterpolationColors = cb_Sub

            g.FillRectangle(br_Grad, tmp_rect)

            br_Grad.Dispose()
            br_Grad = Nothing
        Else                    '無効
            ' The disabled look ignores every hover and focus flag.
            pn_Contours = New Pen(_pn_Dark.Color)
            pn_Dark = New Pen(_pn_Dark.Color)
            pn_Light = New Pen(_pn_Light.Color)

            Dim br_Fill As New SolidBrush(_pn_Standard.Color)
            g.FillRectangle(br_Fill, tmp_rect)
            br_Fill.Dispose()
        End If

        ' The strokes are drawn after the fill, and the shading lines after the contour, so the
        ' inner light line is painted last and stays visible.
        g.DrawLines(pn_Contours, _pt_Contours)     '輪郭 (DrawLines(): 最後に始点へ戻らない)
        g.DrawLines(pn_Dark, _pt_DarkLine)         '暗色 (DrawLines(): 最後に始点へ戻らない)
        g.DrawLines(pn_Light, _pt_LightLine)       '明色 (DrawLines(): 最後に始点へ戻らない)

        ' The old image is disposed only after the new clone is assigned, so Pic_Slider never
        ' holds a disposed image. The clone lets the working bitmap be disposed below.
        Dim img_Old As Image = Pic_Slider.Image
        Pic_Slider.Image = bmp.Clone
        If Not img_Old Is Nothing Then img_Old.Dispose()

        pn_Contours.Dispose()
        pn_Dark.Dispose()
        pn_Light.Dispose()
        pn_Contours = Nothing
        pn_Dark = Nothing
        pn_Light = Nothing

        g.Dispose()
        bmp.Dispose()

        g = Nothing
        bmp = Nothing
    End Sub

    ''' <summary>
    ''' Maps the value to the thumb's Left edge. With width 200, no padding, Medium thumb (width 11)
    ''' and range 0-10, the travel is 189 and rPoint is 18.9. Value 3 gives 56.7, which rounds to
    ''' Left = 57.
    ''' </summary>
    Private Sub SetSliderLocation()
        Dim myWidth As Integer = Me.Width - Padding.Horizontal - _Slider_Size(_SliderSize).Width
        ' The travel excludes one thumb width, so at Maximum the thumb's right edge meets the
        ' right padding.
        Dim rPoint As Double = myWidth / (_Maximum - _Minimum)

        ' Convert.ToInt32 rounds halves to the even integer, so a position of 94.5 becomes 94.
        Pic_Slider.Left = Padding.Left + Convert.ToInt32((_Value - _Minimum) * rPoint)

    End Sub

    '--------------------------------------------------------------------------------------------------------------

    <DebuggerStepThrough()> Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '初回表示時に1度呼ばれる
    Protected Overrides Sub OnCreateControl()
        ' Base creation runs more than once for a recreated handle, but the layout and handler
        ' wiring are done only the first time.
        If _onCreate = True Then
            MyBase.OnCreateControl()
            Exit Sub
        End If

        ' Set first, so from here on every property setter updates the layout at once instead of
        ' only storing values.
        _onCreate = True

        ' Resize handling starts only now, so resizes during designer initialization do not run
        ' the layout before it is ready.
        AddHandler Me.Resize, AddressOf Me_Resize
        ' The order matters: the size must exist before the thumb is placed, the hover shades
        ' before the first DrawSlider, and the region and points from SetSliderInfo before
        ' DrawSlider strokes them.
        SetMeSize()                                 'コントロールのサイズ設定処理
        SetHoverColor()                             'コントロールのマウスホバー色設定処理
        SetSliderInfo()                             'スライダーのサイズ設定処理
        SetSliderLocation()                         'スライダーの位置を設定処理
        ' The EnabledChanged and SystemColorsChanged handlers are attached after the first draw,
        ' so they always have point lists to work with.
        DrawSlider(Me.Enabled)                      'スライダーの見た目の設定処理
        AddHandler Me.EnabledChanged, AddressOf Me_EnabledChanged  '有効が変わった時に通る
        AddHandler Me.SystemColorsChanged, AddressOf Me_SystemColorsChanged '色が変わった時に通る

        ' Called last, so anything the base raises at creation sees a fully laid-out control.
        MyBase.OnCreateControl()
    End Sub

    ''' <summary>
    ''' Paints the bar and the tick marks. The bar is BarHeight high, runs along the thumb's travel
    ''' and is centred on the thumb; _BarRectangle keeps it for click-to-jump. A tick is drawn every
    ''' TickFrequency values from Minimum, under the thumb's centre for that value, in the
    ''' _ScaleHeight rows above and/or below the thumb.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' _BarRectangle is rebuilt on every paint, and Me_MouseDown hit-tests against it. Until
        ' the first paint it is empty, so a click cannot jump the thumb.
        MyBase.OnPaint(e)
        Dim sz As Size = _Slider_Size(_SliderSize)
        ' For Medium (height 22) with a bar height of 4, the bar starts (22 - 4) \ 2 = 9 pixels
        ' below the thumb's top edge.
        _BarRectangle = New Rectangle(Padding.Left, Pic_Slider.Top + (sz.Height - _BarHeight) \ 2, _
                                      Me.Width - Padding.Horizontal, _BarHeight)
        ControlPaint.DrawBorder3D(e.Graphics, _BarRectangle, Border3DStyle.Sunken)    'バー

        If _TickStyle = TickStyle.None Then Exit Sub
        ' Uses the same scale as SetSliderLocation, so each tick lines up under the thumb's centre
        ' for that value.
        Dim rPoint As Double = (Me.Width - Padding.Horizontal - sz.Width) / (_Maximum - _Minimum)
        Dim pn As New Pen(Me.ForeColor)
        ' Stepping from Minimum means Maximum gets a tick only when the range is a multiple of
        ' TickFrequency.
        For v As Integer = _Minimum To _Maximum Step _TickFrequency                   '目盛り
            ' Adds half the thumb width to the thumb's Left for the value. With the earlier
            ' example, value 3 gives 0 + 5 + 57 = 62.
            Dim x As Integer = Padding.Left + sz.Width \ 2 + Convert.ToInt32((v - _Minimum) * rPoint)
            If _TickStyle <> TickStyle.BottomRight Then e.Graphics.DrawLine(pn, x, Padding.Top + 1, x, Padding.Top + _ScaleHeight - 2)
            If _TickStyle <> TickStyle.TopLeft Then e.Graphics.DrawLine(pn, x, Pic_Slider.Bottom + 1, x, Pic_Slider.Bottom + _ScaleHeight - 2)
        Next
        pn.Dispose()
    End Sub

#Region "動作に必要なComponent"

    ''' <summary>
    ''' The hover shades derive from a system color by default, so they are rebuilt before the thumb
    ''' is redrawn.
    ''' </summary>
    Private Sub Me_SystemColorsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetHoverColor()
        DrawSlider(Me.Enabled)
    End Sub

    ''' <summary>
    ''' The thumb is a prerendered image, so enabling or disabling the control must redraw it to
    ''' switch between the gradient and the flat look.
    ''' </summary>
    Private Sub Me_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        DrawSlider(Me.Enabled)
    End Sub

    ''' <summary>
    ''' Re-forces the height and minimum width, then places the thumb on the new travel width. The
    ''' repaint is what moves the ticks to their new spacing.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        SetMeSize()
        SetSliderLocation()
        If _TickStyle <> TickStyle.None Then Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Focus lightens the thumb's normal look. DrawSlider checks this flag only after the two mouse
    ''' flags.
    ''' </summary>
    Private Sub Me_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        _onEnter = True
        DrawSlider(Me.Enabled)
    End Sub

    Private Sub Me_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        _onEnter = False
        DrawSlider(Me.Enabled)
    End Sub

    ''' <summary>
    ''' Jumps the value to a click on the bar. Clicks on the thumb itself go to Pic_Slider's
    ''' handlers instead.
    ''' </summary>
    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then Exit Sub

        ' The hit test uses the current cursor position converted to client coordinates, not the
        ' event's own location.
        Dim myPoint As Point = Me.PointToClient(Cursor.Position)
        If (_BarRectangle.Contains(myPoint) = False) Then Exit Sub

        Dim X As Integer = myPoint.X
        Dim tmp_X As Integer
        ' Subtracts half the thumb width so the thumb centres on the click. With no padding, a
        ' click at X = 100 gives tmp_X = 95.
        tmp_X = X - Padding.Left - (_Slider_Size(_SliderSize).Width \ 2)

        Dim myWidth As Integer = Me.Width - Padding.Horizontal - _Slider_Size(_SliderSize).Width
        Dim rPoint As Double = myWidth / (_Maximum - _Minimum)

        ' Clamping to 0..travel keeps the computed value inside Minimum..Maximum, because this
        ' path writes _Value directly instead of going through the Value setter.
        If (tmp_X < 0) Then
            tmp_X = 0
        ElseIf (tmp_X > myWidth) Then
            tmp_X = myWidth
        End If

        ' Continuing the example: 95 / 18.9 = 5.03, which rounds to value 5. ValueChanged is
        ' raised here even if the value was already 5.
        _Value = _Minimum + Convert.ToInt32(tmp_X / rPoint)
        RaiseEvent ValueChanged(Me, New EventArgs())

        ' The thumb snaps to the exact position for the rounded value: 5 * 18.9 = 94.5, which
        ' Convert.ToInt32 rounds to 94.
        Pic_Slider.Left = Padding.Left + Convert.ToInt32((_Value - _Minimum) * rPoint)
    End Sub

    ''' <summary>
    ''' Every key goes through the Value setter, which clamps to the range and raises ValueChanged
    ''' only when the value actually moves. Up and Right increase the value, and Down and Left
    ''' decrease it.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyData
            Case Keys.Right, Keys.Up
                Me.Value = Me.Value + _SmallChange
            Case Keys.Left, Keys.Down
                Me.Value = Me.Value - _SmallChange
            Case Keys.PageUp
                Me.Value = Me.Value + _LargeChange
            Case Keys.PageDown
                Me.Value = Me.Value - _LargeChange
        End Select

    End Sub

    ''' <summary>
    ''' Hovering the thumb switches it to the light2 hover look. It is always drawn as enabled,
    ''' since a disabled control does not raise these mouse events.
    ''' </summary>
    Private Sub Pic_Slider_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pic_Slider.MouseEnter
        _onMouse = True
        DrawSlider(True)
    End Sub

    Private Sub Pic_Slider_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pic_Slider.MouseLeave
        _onMouse = False
        ' During a drag the cursor can leave the thumb, but the drag look must stay until
        ' Pic_Slider_MouseUp clears _onMouseMove.
        If _onMouseMove = True Then Exit Sub
        DrawSlider(True)
    End Sub

    ''' <summary>
    ''' Records the drag anchor: the cursor's client X and the thumb's location at press time.
    ''' Pic_Slider_MouseMove offsets from these values.
    ''' </summary>
    Private Sub Pic_Slider_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Slider.MouseDown
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then Exit Sub
        ' Taking focus here lets arrow keys work right after the thumb is grabbed.
        If Me.Focused = False Then Me.Select()

        _CursorPosition = Me.PointToClient(Cursor.Position).X
        _SliderLocation = Pic_Slider.Location
    End Sub

    Private Sub Pic_Slider_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Slider.MouseUp
        ' A press and release without movement is not a drag, so there is nothing to restore.
        If _onMouseMove = False Then Exit Sub

        _onMouseMove = False
        DrawSlider(True)
        ' During a drag the thumb follows the cursor pixel by pixel. On release it snaps to the
        ' exact position for the final value.
        SetSliderLocation()
    End Sub

    ''' <summary>
    ''' Drags the thumb while the left button is held. The first move of a drag sets _onMouseMove
    ''' and caches the scale; later moves reuse it.
    ''' </summary>
    Private Sub Pic_Slider_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Slider.MouseMove
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then Exit Sub

        ' Static locals keep their values between calls, so the scale and last reported value
        ' computed at drag start last for the whole drag.
        Static tmp_LastValue As Integer, tmp_Width As Integer, tmp_rightWidth As Integer, tmp_rPoint As Double

        ' _onMouseMove is cleared only in Pic_Slider_MouseUp, so these values are recomputed once
        ' per drag.
        If _onMouseMove = False Then
            _onMouseMove = True
            tmp_LastValue = _Value
            ' Same travel width as SetSliderLocation, for example 189 for width 200 and a Medium
            ' thumb with no padding.
            tmp_Width = Me.Width - Padding.Horizontal - _Slider_Size(_SliderSize).Width
            ' The largest allowed Left, equal to Padding.Left + travel, which puts the thumb's
            ' right edge on the right padding.
            tmp_rightWidth = Me.Width - Padding.Right - _Slider_Size(_SliderSize).Width

            tmp_rPoint = tmp_Width / (_Maximum - _Minimum)
            DrawSlider(True)
        End If

        Dim tmp_Point As Point = Me.PointToClient(Cursor.Position)
        Dim X As Integer = tmp_Point.X
        Dim tmp_X As Integer

        ' The thumb moves by the same distance as the cursor, relative to where both were at press
        ' time. With anchor Left 57 and cursor 60, a cursor at 80 gives tmp_X = 77.
        tmp_X = _SliderLocation.X + (X - _CursorPosition) '移動距離

        ' The thumb is kept within the travel, so the derived value stays within Minimum..Maximum.
        If (tmp_X < Padding.Left) Then
            tmp_X = Padding.Left
        ElseIf (tmp_X > tmp_rightWidth) Then
            tmp_X = tmp_rightWidth
        End If

        ' Continuing the example: (77 - 0) / 18.9 = 4.07, which rounds to value 4. _Value is
        ' written directly, so the Value setter's repaint and event do not run on every move.
        _Value = _Minimum + Convert.ToInt32((tmp_X - Padding.Left) / tmp_rPoint)

        ' tmp_LastValue holds the last value reported, so ValueChanged fires once per step crossed
        ' rather than on every mouse move.
        If tmp_LastValue <> _Value Then
            tmp_LastValue = _Value
            RaiseEvent ValueChanged(Me, New EventArgs())
        End If

        ' The thumb keeps its vertical position from press time and follows the cursor freely,
        ' without snapping to a step until release.
        Pic_Slider.Location = New Point(tmp_X, _SliderLocation.Y)

    End Sub

    'Pic_Sliderを押して、何もなかった時の処置
    Private Sub Pic_Slider_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pic_Slider.Click
        ' A click that did not start a drag still gives the control focus, so keyboard input goes
        ' to this track bar.
        If Me.Focused = False Then Me.Select()
    End Sub

#End Region

End Class
