' Draws a flat progress bar by painting the whole control itself. Minimum, Maximum and Value keep
' a clamped range, and OnPaint turns the value's share of that range into a filled width.
' ForeColor feeds SetBarColor, which derives the lighter and darker shades that the Gradation
' choices blend into a vertical gradient. SetDrawPoint builds the border polylines and a clipping
' Region that drops the four corner pixels; it runs when the control is created and again on each
' resize. Setters repaint only after OnCreateControl has set _onCreate, and many inherited members
' are shadowed and hidden from the designer.
Partial Class FlatProgressBar

#Region "隠蔽するプロパティ"

#Region ""

    ''' <summary>
    ''' Each shadowed property in this region is hidden from the designer's property grid and only
    ''' reads and writes its own private field, so assigning it leaves the inherited control
    ''' property as it was.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Shadows Property AllowDrop As Boolean
        Get
            Return _AllowDrop
        End Get
        Set(ByVal value As Boolean)
            _AllowDrop = value
        End Set
    End Property
    Private _AllowDrop As Boolean
    '----------------------'
    <ComponentModel.Browsable(False)> _
    Public Shadows Property AutoValidate As System.Windows.Forms.AutoValidate
        Get
            Return _AutoValidate
        End Get
        Set(ByVal value As System.Windows.Forms.AutoValidate)
            _AutoValidate = value
        End Set
    End Property
    Private _AutoValidate As System.Windows.Forms.AutoValidate
    '----------------------'
    <ComponentModel.Browsable(False)> _
    Public Shadows Property ImeMode As System.Windows.Forms.ImeMode
        Get
            Return _ImeMode
        End Get
        Set(ByVal value As System.Windows.Forms.ImeMode)
            _ImeMode = value
        End Set
    End Property
    Private _ImeMode As System.Windows.Forms.ImeMode
    '----------------------'
    <ComponentModel.Browsable(False), ComponentModel.DefaultValue(False)> _
    Public Shadows Property TabStop As Boolean
        Get
            Return _TabStop
        End Get
        Set(ByVal value As Boolean)
            _TabStop = value
        End Set
    End Property
    Private _TabStop As Boolean


#End Region

#Region "AutoScroll"
    <ComponentModel.Browsable(False)> _
    Public Shadows Property AutoScroll As Boolean
        Get
            Return _AutoScroll
        End Get
        Set(ByVal value As Boolean)
            _AutoScroll = value
        End Set
    End Property
    Private _AutoScroll As Boolean
    '----------------------'
    <ComponentModel.Browsable(False), ComponentModel.DefaultValue(GetType(Size), "0, 0")> _
    Public Shadows Property AutoScrollMargin As Size
        Get
            Return _AutoScrollMargin
        End Get
        Set(ByVal value As Size)
            _AutoScrollMargin = value
        End Set
    End Property
    Private _AutoScrollMargin As Size
    '----------------------'
    <ComponentModel.Browsable(False), ComponentModel.DefaultValue(GetType(Size), "0, 0")> _
    Public Shadows Property AutoScrollMinSize As Size
        Get
            Return _AutoScrollMinSize
        End Get
        Set(ByVal value As Size)
            _AutoScrollMinSize = value
        End Set
    End Property
    Private _AutoScrollMinSize As Size
#End Region

#Region "AutoSize"
    <ComponentModel.Browsable(False)> _
    Public Shadows Property AutoSize As Boolean
        Get
            Return _AutoSize
        End Get
        Set(ByVal value As Boolean)
            _AutoSize = value
        End Set
    End Property
    Private _AutoSize As Boolean
    '----------------------'
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DefaultValue(System.Windows.Forms.AutoSizeMode.GrowAndShrink)> _
    Public Shadows Property AutoSizeMode As System.Windows.Forms.AutoSizeMode
        Get
            Return _AutoSizeMode
        End Get
        Set(ByVal value As System.Windows.Forms.AutoSizeMode)
            _AutoSizeMode = value
        End Set
    End Property
    Private _AutoSizeMode As System.Windows.Forms.AutoSizeMode
#End Region

    '-------------------------------------------------------------'
    <ComponentModel.Browsable(False)> _
    Public Shadows Property Padding As System.Windows.Forms.Padding
        Get
            Return _Padding
        End Get
        Set(ByVal value As System.Windows.Forms.Padding)
            _Padding = value
        End Set
    End Property
    Private _Padding As System.Windows.Forms.Padding
    '----------------------'
    <ComponentModel.Browsable(False)> _
    Public Shadows Property BackgroundImage As System.Drawing.Image
        Get
            Return _BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            _BackgroundImage = value
        End Set
    End Property
    Private _BackgroundImage As System.Drawing.Image
    '----------------------'
    <ComponentModel.Browsable(False), ComponentModel.DefaultValue(System.Windows.Forms.ImageLayout.None)> _
    Public Shadows Property BackgroundImageLayout As System.Windows.Forms.ImageLayout
        Get
            Return _BackgroundImageLayout
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            _BackgroundImageLayout = value
        End Set
    End Property
    Private _BackgroundImageLayout As System.Windows.Forms.ImageLayout
    '----------------------'
    <ComponentModel.Browsable(False)> _
    Public Shadows Property [Font] As System.Drawing.Font
        Get
            Return _Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            _Font = value
        End Set
    End Property
    Private _Font As System.Drawing.Font
    '----------------------'
    <ComponentModel.Browsable(False)> _
    Public Shadows Property RightToLeft As System.Windows.Forms.RightToLeft
        Get
            Return _RightToLeft
        End Get
        Set(ByVal value As System.Windows.Forms.RightToLeft)
            _RightToLeft = value
        End Set
    End Property
    Private _RightToLeft As System.Windows.Forms.RightToLeft

#End Region


    <ComponentModel.Category("動作"), ComponentModel.Description("この ProgressBar が処理している範囲の上限です。"), ComponentModel.DefaultValue(100), ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.Repaint)> _
    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal value As Integer)
            ' Negative maximums become 0. When the new maximum falls below Minimum, Minimum is
            ' lowered to it so that Minimum never exceeds Maximum.
            If value < 0 Then
                value = 0
            End If

            If value < _Minimum Then
                _Minimum = value
            End If

            _Maximum = value
            ' If the current value is now above the maximum, Value is assigned the maximum, and
            ' its setter clamps and repaints at once. Example: range 0 to 100 with Value 80,
            ' setting Maximum to 50 makes Value 50. Otherwise only an invalidate is queued, and
            ' only after creation.
            If value < _Minimum OrElse value < _Value Then
                Me.Value = value
            Else
                If _onCreate Then Me.Invalidate()
            End If
        End Set
    End Property
    Private _Maximum As Integer = 100

    <ComponentModel.Category("動作"), ComponentModel.Description("この ProgressBar が処理している範囲の下限です。"), ComponentModel.DefaultValue(0), ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.Repaint)> _
    Public Property Minimum As Integer
        Get
            Return _Minimum
        End Get
        Set(ByVal value As Integer)
            ' Mirrors Maximum: negatives become 0, and a minimum above Maximum raises Maximum.
            ' Example: Maximum 100 and Value 20, setting Minimum to 150 gives Maximum 150, Minimum
            ' 150 and Value 150.
            If value < 0 Then
                value = 0
            End If

            If value > Maximum Then
                _Maximum = value
            End If

            _Minimum = value
            If value > Maximum OrElse value > _Value Then
                Me.Value = value
            Else
                If _onCreate Then Me.Invalidate()
            End If
        End Set
    End Property
    Private _Minimum As Integer

    <ComponentModel.Category("動作"), ComponentModel.Description("最小および最大プロパティで指定された範囲内の ProgressBar の現在の値です。"), ComponentModel.DefaultValue(0), ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.Repaint)> _
    Public Property Value As Integer
        Get
            Return _Value
        End Get
        Set(ByVal value As Integer)
            ' An unchanged value returns early, so no repaint happens. Out-of-range input is
            ' clamped to the current range rather than rejected: with range 0 to 100, 130 stores
            ' 100 and -5 stores 0.
            If value = _Value Then Return

            If value < _Minimum Then
                _Value = _Minimum
            ElseIf value > _Maximum Then
                _Value = _Maximum
            Else
                _Value = value
            End If
            ' Before creation only the field changes. Afterwards the bar is painted synchronously
            ' through OnPaint on a fresh Graphics rather than through Invalidate, so the new value
            ' is drawn without waiting for the next paint message.
            If _onCreate Then
                Using g As Graphics = Me.CreateGraphics
                    Me.OnPaint(New PaintEventArgs(g, Me.Bounds))
                End Using
            End If
        End Set
    End Property
    Private _Value As Integer

    <ComponentModel.Category("表示"), ComponentModel.DefaultValue(System.Windows.Forms.BorderStyle.FixedSingle)> _
    Public Property BorderStyle As System.Windows.Forms.BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            _BorderStyle = value
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _BorderStyle As Windows.Forms.BorderStyle = Windows.Forms.BorderStyle.FixedSingle


    ''' <summary>
    ''' Declared before _ForeColor because field initializers run in declaration order, and
    ''' _ForeColor's initializer reads this value.
    ''' </summary>
    Private _DefaultForeColor As Color = SystemColors.Highlight
    <ComponentModel.Category("表示"), ComponentModel.DefaultValue(GetType(Color), "Highlight")> _
    Public Shadows Property ForeColor As System.Drawing.Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Color.Empty resets to the default highlight colour. _ForeColor must be stored before
            ' SetBarColor runs, because SetBarColor reads the ForeColor property.
            If value.IsEmpty Then value = _DefaultForeColor
            _ForeColor = value
            SetBarColor()
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _ForeColor As Color = _DefaultForeColor

    ''' <summary>バーを描画する際のグラデーションの強さを指定します。</summary>
    <ComponentModel.Category("表示"), ComponentModel.DefaultValue(Gradation.None), ComponentModel.Description("バーを描画する際のグラデーションの強さを指定します。")> _
    Public Property GradationEffect As Gradation
        Get
            Return _GradationEffect
        End Get
        Set(ByVal value As Gradation)
            _GradationEffect = value
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _GradationEffect As Gradation = Gradation.None


#Region "色操作"
    ''' <summary>
    ''' Converts hue in degrees, saturation and a 0 to 1 brightness to an opaque Color. Inputs are
    ''' clamped first, and hue is capped just below 360 so the sector index stays 0 to 5. The chroma
    ''' formula treats V as HSL lightness, the same model Color.GetBrightness and GetSaturation use,
    ''' so SetBarColor can feed those values straight in.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ColorHSVtoRGB(ByVal H As Single, ByVal S As Single, ByVal V As Single) As Color
        Dim r, g, b As Single

        If H < 0.0! Then
            H = 0.0!
        ElseIf H >= 360.0! Then
            H = 359.9999!
        End If

        If S < 0.0! Then
            S = 0.0!
        ElseIf S > 1.0! Then
            S = 1.0!
        End If

        If V < 0.0! Then
            V = 0.0!
        ElseIf V > 1.0! Then
            V = 1.0!
        End If

        ' Zero saturation is grey: all channels equal V.
        If S = 0.0! Then
            r = V
            g = V
            b = V
        Else
            Dim c, m, x As Single
            ' h2 splits the hue into six 60-degree sectors; i picks the sector and x is the
            ' fraction travelled within it.
            Dim h2 As Single = H / 60.0!
            Dim i As Integer = Convert.ToInt32(Math.Floor(h2))
            x = h2 - i

            ' c is the chroma and m the smallest channel; x1 becomes the largest channel and x2
            ' the middle one, which rises in even sectors and falls in odd ones.
            If V < 0.5! Then
                c = 2 * S * V
            Else
                c = 2 * S * (1 - V)
            End If

            m = V - (c / 2)

            Dim x1, x2 As Single
            x1 = c + m
            If (i Mod 2) = 0 Then
                x2 = V + (c * (x - 0.5!))
            Else
                x2 = V - (c * (x - 0.5!))
            End If

            ' Each sector assigns the largest, middle and smallest values to r, g and b. Example:
            ' H=120, S=1, V=0.5 gives i=2, x=0, c=1, m=0, x1=1, x2=0, so the result is (0, 255,
            ' 0).
            Select Case i
                Case 0
                    r = x1
                    g = x2
                    b = m
                Case 1
                    r = x2
                    g = x1
                    b = m
                Case 2
                    r = m
                    g = x1
                    b = x2
                Case 3
                    r = m
                    g = x2
                    b = x1
                Case 4
                    r = x2
                    g = m
                    b = x1
                Case 5
                    r = x1
                    g = m
                    b = x2
            End Select
        End If
        ' Channels are scaled to 0 to 255 and rounded; the clamped inputs keep them within that
        ' range.
        Return System.Drawing.Color.FromArgb(Convert.ToInt32(Math.Round(r * 255.0!)), Convert.ToInt32(Math.Round(g * 255.0!)), Convert.ToInt32(Math.Round(b * 255.0!)))

    End Function

    ''' <summary>
    ''' Derives the shades of ForeColor used for gradients. Lighter shades add a fraction of al
    ''' (1-v, capped at 0.4). Darker shades lie between vd (66.5% of v) and v. Example: v=0.5 gives
    ''' al=0.4, Light1..Light4 at 0.56/0.62/0.68/0.80, and Dark1..Dark3 at 0.4665/0.3995/0.3325.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SetBarColor()
        Dim H, s, v, al, vd, vl As Single

        ' Shades come from the current ForeColor, so this must rerun whenever ForeColor changes;
        ' the constructor and the ForeColor setter both call it.
        H = Me.ForeColor.GetHue()
        s = Me.ForeColor.GetSaturation()
        v = Me.ForeColor.GetBrightness()
        al = 1.0! - v
        vd = v * 0.665!
        vl = v - vd
        If al > 0.4! Then al = 0.4!
        Me._cl_Light1 = Me.ColorHSVtoRGB(H, s, v + (al * 0.15!))
        Me._cl_Light2 = Me.ColorHSVtoRGB(H, s, v + (al * 0.3!))
        Me._cl_Light3 = Me.ColorHSVtoRGB(H, s, v + (al * 0.45!))
        Me._cl_Light4 = Me.ColorHSVtoRGB(H, s, v + (al * 0.75!))
        Me._cl_Dark1 = Me.ColorHSVtoRGB(H, s, vd + (vl * 0.8!))
        Me._cl_Dark2 = Me.ColorHSVtoRGB(H, s, vd + (vl * 0.4!))
        Me._cl_Dark3 = Me.ColorHSVtoRGB(H, s, vd)
    End Sub

#End Region

    ''' <summary>
    ''' Builds, from the current size, the two border polylines OnPaint uses and a clipping Region
    ''' that leaves out the four corner pixels, giving slightly rounded corners. Example: at 100×20
    ''' the region is row 0 from x 1 to 98, rows 1 to 18 at full width, and row 19 from x 1 to 98.
    ''' </summary>
    Private Sub SetDrawPoint()
        Dim w As Integer = Me.Width
        Dim h As Integer = Me.Height
        With Me
            'コントロール全体-------------------------------------------------------
            ._pt_DarkLine = New Point() {New Point(0, h - 2), New Point(0, 1), New Point(1, 0), New Point(w - 2, 0)} 'コントロール外枠線の左下側
            ._pt_LightLine = New Point() {New Point(w - 1, 1), New Point(w - 1, h - 2), New Point(w - 2, h - 1), New Point(1, h - 1)} 'コントロール外枠線の右上側
            '--------------------------------------------------------------------------------------
        End With
        ' The path is only needed to build the Region and is disposed right after.
        Dim gpCn As New Drawing2D.GraphicsPath
        gpCn.AddRectangle(New Rectangle(1, 0, w - 2, 1))
        gpCn.AddRectangle(New Rectangle(0, 1, w, h - 2))
        gpCn.AddRectangle(New Rectangle(1, h - 1, w - 2, 1))
        Me.Region = New Region(gpCn)
        gpCn.Dispose()
        gpCn = Nothing
    End Sub


    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        InitializeComponent()
        ' Shades are computed here because the ForeColor setter may never run, and OnPaint uses
        ' them from the first paint.
        SetBarColor()
        Me.DoubleBuffered = True
        MyBase.TabStop = False
    End Sub

    ''' <summary>
    ''' Stays False until OnCreateControl first runs; the setters check it so nothing is drawn or
    ''' invalidated before the control exists.
    ''' </summary>
    Private _onCreate As Boolean
    Protected Overrides Sub OnCreateControl()
        ' Later calls only forward to the base, so the points, the region and the Resize handler
        ' are set up once and the handler is never attached twice.
        If _onCreate Then
            MyBase.OnCreateControl()
            Return
        End If
        _onCreate = True
        SetDrawPoint()
        AddHandler Me.Resize, AddressOf Me_Resize
        MyBase.OnCreateControl()
    End Sub

    Private _pt_DarkLine As Point() '内側左下線
    Private _pt_LightLine As Point() '内側右上線

    ''' <summary>
    ''' Paints the border, the filled part and the empty part in that order. maxWidth and height
    ''' start one less than the control's size, and each BorderStyle case shrinks them and sets the
    ''' origin (x, y) so the bar fills the space inside the border.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim maxWidth As Integer = Me.Width - 1 '全体幅
        Dim height As Integer = Me.Height - 1 '全体高

        Dim pen_Control As New Pen(SystemColors.Control) '濃グレー
        Dim pen_ControlDark As New Pen(SystemColors.ControlDark) 'すごく濃いグレー
        Dim pen_ControlLight As New Pen(SystemColors.ControlLightLight) '白
        ' The parent's background is traced around the outer edge only when it differs from this
        ' control's.
        If Me.Parent.BackColor <> Me.BackColor Then '背景描画
            Using pen_Parent As New Pen(Me.Parent.BackColor)
                e.Graphics.DrawRectangle(pen_Parent, 0, 0, maxWidth, height)
            End Using
        End If

        Dim x, y As Integer '開始座標
        Select Case Me.BorderStyle
            ' FixedSingle draws both border polylines with the light pen and leaves an interior
            ' starting at (1, 1).
            Case System.Windows.Forms.BorderStyle.FixedSingle
                'コントロール全体外枠描画---------------------------------------------
                e.Graphics.DrawLines(pen_ControlLight, Me._pt_LightLine)
                e.Graphics.DrawLines(pen_ControlLight, Me._pt_DarkLine)
                maxWidth -= 1 '描画サイズ調整
                height -= 1 '描画高を調整
                x = 1 '開始x座標
                y = 1 '開始y座標
                '----------------------------------------------------------------------------

            Case System.Windows.Forms.BorderStyle.Fixed3D
                ' Fixed3D draws a dark and light bevel plus an inner Control-coloured rectangle,
                ' so the bar starts at (2, 2) and is three pixels narrower.
                e.Graphics.DrawLines(pen_ControlDark, Me._pt_DarkLine)
                e.Graphics.DrawLines(pen_ControlLight, Me._pt_LightLine)
                e.Graphics.DrawRectangle(pen_Control, 1, 1, maxWidth - 2, height - 2)

                maxWidth -= 3
                height -= 3
                x = 2
                y = 2

            ' With no border, the edge columns are coloured to match what lies beside them: dark
            ' when full, background when empty, otherwise dark on the left and background on the
            ' right. height rises by one and y becomes 0, so the bar spans the full height.
            Case Else
                Using pen_Dark1 As New Pen(_cl_Dark1), pen_Back As New Pen(Me.BackColor)
                    If Me._Value = Me._Maximum Then
                        e.Graphics.DrawRectangle(pen_Dark1, 0, 1, maxWidth, height - 2)
                    ElseIf Me._Value = Me._Minimum Then
                        e.Graphics.DrawRectangle(pen_Back, 0, 1, maxWidth, height - 2)
                    Else
                        e.Graphics.DrawLine(pen_Dark1, 0, 1, 0, height - 1)
                        e.Graphics.DrawLine(pen_Back, maxWidth, 1, maxWidth, height - 1)
                    End If
                End Using

                maxWidth -= 1
                height += 1
                x = 1
                y = 0
        End Select

        ' The filled width is proportional to Value's position in the range. Example: maxWidth
        ' 100, range 0 to 200 and Value 50 give 100 / 200 * 50 = 25 pixels; the division is
        ' floating point and Convert.ToInt32 rounds the result. A zero-width range fills the whole
        ' bar.
        Dim valMax As Integer = Me._Maximum - Me._Minimum 'プログレスバーの最大幅
        Dim valueWidth As Integer '現在の表示幅
        If valMax = 0 Then
            valueWidth = maxWidth
        Else
            valueWidth = Convert.ToInt32(maxWidth / (valMax) * (Me._Value - Me._Minimum))
        End If

        ' The brush is one pixel wide, but in Vertical mode colour changes only along y, so it
        ' still covers the wider fill rectangle; its height matches the bar so the blend runs top
        ' to bottom.
        Dim lgBrush_Value As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(x, y, 1, height), Color.Black, Color.White, Drawing2D.LinearGradientMode.Vertical)

        Dim cb_Value As New Drawing2D.ColorBlend
        ' Each effect pairs colour stops with positions from 0 to 1 in arrays of equal length, as
        ' ColorBlend requires, with lighter shades toward the top and darker ones toward the
        ' bottom. None leaves the blend unset and is drawn with a solid brush below.
        Select Case Me.GradationEffect
            Case Gradation.Simple
                cb_Value.Positions = {0.0F, 0.4F, 1.0F}
                cb_Value.Colors = {Me._cl_Light2, Me.ForeColor, Me._cl_Dark1}
            Case Gradation.Normal
                cb_Value.Positions = {0.0F, 0.5F, 0.75F, 1.0F}
                cb_Value.Colors = {Me._cl_Light3, Me.ForeColor, Me._cl_Dark1, Me._cl_Dark2}
            Case Gradation.Strength
                cb_Value.Positions = {0.0F, 0.35F, 0.65F, 0.85F, 1.0F}
                cb_Value.Colors = {Me._cl_Light3, Me._cl_Light4, Me._cl_Light1, Me.ForeColor, Me._cl_Dark2}
        End Select

        ' The filled part is drawn unless Value sits at Minimum in a non-empty range; a zero range
        ' is drawn full.
        If valMax = 0 OrElse Me._Value <> Me._Minimum Then
            If Me.GradationEffect = Gradation.None Then
                Using br As New SolidBrush(Me.ForeColor)
                    e.Graphics.FillRectangle(br, New Rectangle(x, y, valueWidth, height))
                End Using
            Else
                lgBrush_Value.InterpolationColors = cb_Value
                e.Graphics.FillRectangle(lgBrush_Value, New Rectangle(x, y, valueWidth, height))
            End If
        End If

        ' Unless the bar is full, the rest of the track is painted with BackColor, starting where
        ' the filled part ends.
        If Me._Value <> Me._Maximum Then
            Using br As New SolidBrush(Me.BackColor)
                e.Graphics.FillRectangle(br, New Rectangle(valueWidth + x, y, maxWidth - valueWidth, height))
            End Using
        End If

        ' The pens and the gradient brush are created on each paint, so they are released here.
        lgBrush_Value.Dispose()
        lgBrush_Value = Nothing
        pen_Control.Dispose()
        pen_ControlDark.Dispose()
        pen_ControlLight.Dispose()
        pen_Control = Nothing
        pen_ControlDark = Nothing
        pen_ControlLight = Nothing
    End Sub

    Private _BackImage As Image

    'プログレスバーのイメージ描画を簡単にするための色定数
    Private _cl_Light1 As Color '最明色
    Private _cl_Light2 As Color '明色
    Private _cl_Light3 As Color '暗明色
    Private _cl_Light4 As Color '超暗明色
    Private _cl_Dark1 As Color  '暗色
    Private _cl_Dark2 As Color  '超暗色
    Private _cl_Dark3 As Color  '黒色

    ''' <summary>
    ''' A size change moves the border points and the corner-clipping Region, so both are rebuilt
    ''' before repainting.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs)
        SetDrawPoint()
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Selects how OnPaint fills the bar: None uses solid ForeColor, while Simple, Normal and
    ''' Strength blend three, four and five colour stops built from the derived shades.
    ''' </summary>
    Public Enum Gradation
        None
        Simple
        Normal
        Strength
    End Enum

End Class
