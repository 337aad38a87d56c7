' Draws a Windows Forms button itself when FlatStyle is Standard: a region with the corners
' clipped, a two-pixel bevelled frame, a vertical gradient face derived from BackColor, and an
' image and text placed separately. Everything that depends on size, colour or text is computed
' ahead of painting into fields: border point lists, a seven-colour palette, two cached face
' bitmaps (normal and hover) and a vertical text correction. OnPaint only reads these.
' OnCreateControl builds the caches once, building the palette before the bitmaps, and then hooks
' resize, colour, font, text and enabled events to rebuild whichever caches are affected. Mouse,
' key and focus handlers keep the pressed and hover flags, which select pens, brushes and the
' one-pixel pressed offset.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel

<DebuggerStepThrough()> _
Public Class ButtonEx
    Inherits Button

    ''' <summary>
    ''' Total inset of the frame, 2 pixels per side, so the face bitmap and the text area are
    ''' Width-4 by Height-4; a 75x23 button has a 71x19 face.
    ''' </summary>
    Private Const _InternalPadding As Integer = 4
    ''' <summary>
    ''' Left and top share of that inset, added to the text origin.
    ''' </summary>
    Private Const _InternalOffset As Integer = 2
    Private _TextHeight As Integer
    Private _AutoTextAdjust As Integer
    ''' <summary>
    ''' Cached face bitmaps: index 0 is the normal face and index 1 the hover face, chosen in
    ''' OnPaint by Convert.ToInt32(_onMouse). Both are Nothing when the button is 4 pixels or less
    ''' in either direction.
    ''' </summary>
    Private _BackImage(1) As Image
    ''' <summary>
    ''' _onCreate marks that OnCreateControl has built the caches and attached the handlers, and
    ''' setters only re-measure or repaint after that. _onClick is the pressed state set by the left
    ''' mouse button or Space. _onMouse is the hover state.
    ''' </summary>
    Private _onCreate, _onClick, _onMouse As Boolean
    ''' <summary>
    ''' Outer frame polylines, rebuilt by SetDrawPoint on each resize.
    ''' </summary>
    Private _pt_OutTop(), _pt_OutBottom() As Point
    ''' <summary>
    ''' Inner frame polylines: _pt_InTop1 is the longer top-left line used when pressed or disabled,
    ''' and _pt_InTop2 the shorter one used otherwise.
    ''' </summary>
    Private _pt_InTop1(), _pt_InTop2(), _pt_InBottom() As Point

    ''' <summary>
    ''' Palette filled by SetButtonColor from BackColor. FaceLight and Highlight0 to Highlight2 are
    ''' progressively brighter; Shadow0 is the darkest, and Shadow1 and Shadow2 step back toward
    ''' BackColor.
    ''' </summary>
    Private _cl_FaceLight As Color
    Private _cl_Highlight0 As Color
    Private _cl_Highlight1 As Color
    Private _cl_Highlight2 As Color
    Private _cl_Shadow0 As Color
    Private _cl_Shadow1 As Color
    Private _cl_Shadow2 As Color
    ''' <summary>
    ''' Brightness factors for the hover bitmap, indexed by HoverEffect + 2, so DarkDark uses 0.9,
    ''' Normal 1.02 and LightLight 1.08.
    ''' </summary>
    Private _MatrixScale() As Single = {0.9F, 0.95F, 1.02F, 1.05F, 1.08F}


    ''' <summary>
    ''' The setter replaces any undefined value with Normal.
    ''' </summary>
    Public Enum Gradation
        None = -3
        Simple = -2
        Weak = -1
        Normal = 0
        Strength = 1

    End Enum
    '明るいグラデーションの段階的範囲は仕様書文末一覧表参照。
    Public Enum Hover
        ''' <summary>
        ''' Values run from -2 to 2, so adding 2 gives an index from 0 to 4 into _MatrixScale.
        ''' </summary>
        DarkDark = -2
        Dark = -1
        Normal = 0
        Light = 1
        LightLight = 2
    End Enum

    <DebuggerStepThrough()> _
    Public Sub New()
        ' These defaults match the DefaultValue attributes of the matching properties, so the
        ' designer treats a fresh button as unchanged.
        _AllowDoubleClick = True
        _DisabledColorState = True
        _TextAlign = ContentAlignment.MiddleCenter
        _DisabledColor = SystemColors.GrayText
        _HoverColor = SystemColors.Highlight
        'bug#105652対応なのであるMicrosoftK.K.のバグ対応。
        MyBase.UseVisualStyleBackColor = False
    End Sub

    <DebuggerStepThrough()> _
    Protected Overrides Sub OnCreateControl()
        ' Setup runs only once; later calls only reach the base, so the handlers are never
        ' attached twice.
        If _onCreate Then
            MyBase.OnCreateControl()
            Return
        End If
        _onCreate = True
        ' A Padding set on this shadowed property before creation is copied into both TextPadding
        ' and ImagePadding and then reset to an empty Padding, because drawing reads only those
        ' two.
        If Not Padding.Size.IsEmpty Then
            TextPadding = Padding
            ImagePadding = Padding
            Padding = Nothing
        End If
        ' Region and border points depend only on size. SetButtonColor must run before
        ' SetGradationImage because the gradient is built from its palette. SetAutoTextAdjust
        ' reads TextPadding, so it comes after the Padding transfer.
        SetRegion()
        SetDrawPoint()
        SetButtonColor()
        SetGradationImage()
        SetAutoTextAdjust()
        ' Handlers are attached only here, so size, colour or text changes made before creation do
        ' not rebuild caches; the calls above cover the state at creation.
        AddHandler MyBase.Resize, AddressOf Me_Resize
        AddHandler MyBase.EnabledChanged, AddressOf Me_EnabledChanged
        AddHandler MyBase.SystemColorsChanged, AddressOf Me_System_BackColorChanged
        AddHandler MyBase.BackColorChanged, AddressOf Me_System_BackColorChanged
        AddHandler MyBase.FontChanged, AddressOf Me_Font_TextChanged
        AddHandler MyBase.TextChanged, AddressOf Me_Font_TextChanged
        MyBase.OnCreateControl()
    End Sub
    <DebuggerStepThrough()> _
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' When double clicks are disallowed, WinMessage.Clear is called before the base raises
        ' Click.
        If Not _AllowDoubleClick Then WinMessage.Clear()
        MyBase.OnClick(e)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Only the Standard style is custom drawn; Flat, Popup and System go to base painting and
        ' use none of the caches.
        If FlatStyle <> FlatStyle.Standard Then MyBase.OnPaint(e) : Return

        Dim w, h As Integer
        Dim pen_Border, pen_Base, pen_OutLight, pen_InBottom As Pen
        Dim brush_Fore As SolidBrush
        Dim pt_x, pt_y, pt_ofs, bg_layer As Integer
        Dim isFormAcceptBtn As Boolean
        If Me.Enabled Then
            ' The border is drawn as the default button when this button is the form's
            ' AcceptButton, matched by Name, and focus sits on a control that is neither a Button
            ' nor directly derived from one. In that case Enter would press this button, as it
            ' also would while the form has no active control yet.
            If (Not Me.DesignMode) AndAlso Not Me.FindForm.AcceptButton Is Nothing AndAlso _
                Me.Name = CType(Me.FindForm.AcceptButton, Button).Name Then
                Dim tpF As Type = If(Me.FindForm.ActiveControl, Me.FindForm).GetType
                isFormAcceptBtn = (tpF.Name <> "Button" AndAlso tpF.BaseType.Name <> "Button")
            End If
            ' When pressed, focused or acting as the default button, the outer frame and its
            ' bottom-right half share one pen: the hover colour while the cursor is over the
            ' button, otherwise ForeColor. In any other state the top-left uses Shadow0, and the
            ' bottom-right uses ControlDarkDark unless the gradation is Weak or Simple.
            If _onClick OrElse Me.Focused OrElse isFormAcceptBtn Then
                pen_Border = If(_onMouse, New Pen(_HoverColor), New Pen(Me.ForeColor))
                pen_Base = pen_Border
            Else
                pen_Border = New Pen(_cl_Shadow0)
                pen_Base = If((_GradationEffect = Gradation.Weak OrElse _GradationEffect = Gradation.Simple),
                              New Pen(_cl_Shadow0), New Pen(SystemColors.ControlDarkDark))
            End If

            ' The inner top-left line is Shadow1 while pressed, which gives a sunken edge, and
            ' Highlight0 otherwise.
            pen_OutLight = If(_onClick, New Pen(_cl_Shadow1), New Pen(_cl_Highlight0))
            ' The inner bottom-right shade follows the gradation: Weak and Simple use Shadow2,
            ' Normal uses Shadow1, and None and Strength use Shadow0.
            pen_InBottom = If(_GradationEffect = Gradation.Weak OrElse _GradationEffect = Gradation.Simple,
                              New Pen(_cl_Shadow2), If(_GradationEffect = Gradation.Normal,
                                                       New Pen(_cl_Shadow1), New Pen(_cl_Shadow0)))
            brush_Fore = If(_onMouse, New SolidBrush(_HoverColor), New SolidBrush(Me.ForeColor))
            ' Convert.ToInt32(True) is 1, not the -1 that CInt would give, so this is a valid
            ' index. The bitmap is Width-4 by Height-4 and is drawn at (2,2), so it exactly fills
            ' the inside of the frame.
            bg_layer = Convert.ToInt32(_onMouse)

            If Not _BackImage(bg_layer) Is Nothing Then e.Graphics.DrawImage(_BackImage(bg_layer), New Point(2, 2))
        Else
            ' Disabled buttons skip the cached bitmaps and fill the same inner area with plain
            ' Highlight0. The frame uses Shadow0, and both inner lines use Highlight2.
            w = Me.Width - _InternalPadding
            h = Me.Height - _InternalPadding
            Dim brush_Back As New SolidBrush(_cl_Highlight0)
            e.Graphics.FillRectangle(brush_Back, New Rectangle(2, 2, w, h))
            brush_Back.Dispose()
            pen_Border = New Pen(_cl_Shadow0)
            pen_Base = pen_Border
            pen_OutLight = New Pen(_cl_Highlight2)
            pen_InBottom = pen_OutLight
            brush_Fore = New SolidBrush(_cl_Highlight0)
        End If
        ' Pressed content shifts one pixel right and down, because pt_ofs is 1 while _onClick is
        ' True.
        pt_ofs = Convert.ToInt32(_onClick)
        If Not Me.Image Is Nothing Then
            ' ImageAlign is a flag value, so each test masks one column or row of three
            ' alignments. Example: Width 75, no padding and a centred image 16 pixels wide give x
            ' = (75 - 16) \ 2 = 29, or 30 when pressed.
            If (Me.ImageAlign And (ContentAlignment.BottomLeft Or _
                                   ContentAlignment.MiddleLeft Or ContentAlignment.TopLeft)) <> 0 Then
                pt_x = _ImagePadding.Left + pt_ofs
            ElseIf (Me.ImageAlign And (ContentAlignment.BottomCenter Or _
                                   ContentAlignment.MiddleCenter Or ContentAlignment.TopCenter)) <> 0 Then
                pt_x = _ImagePadding.Left + ((Me.Width - _ImagePadding.Horizontal - Me.Image.Width) \ 2) + pt_ofs
            Else
                pt_x = Me.Width - _ImagePadding.Right - Me.Image.Width + pt_ofs
            End If
            If (Me.ImageAlign And (ContentAlignment.TopCenter Or ContentAlignment.TopLeft Or _
                                   ContentAlignment.TopRight)) <> 0 Then
                pt_y = _ImagePadding.Top + pt_ofs
            ElseIf (Me.ImageAlign And (ContentAlignment.MiddleCenter Or ContentAlignment.MiddleLeft _
                                   Or ContentAlignment.MiddleRight)) <> 0 Then
                pt_y = _ImagePadding.Top + ((Me.Height - _ImagePadding.Vertical - Me.Image.Height) \ 2) + pt_ofs
            Else
                pt_y = Me.Height - _ImagePadding.Bottom - Me.Image.Height + pt_ofs
            End If

            If Me.Enabled Then
                e.Graphics.DrawImage(Me.Image, New Rectangle(pt_x, pt_y, Me.Image.Width, Me.Image.Height))
            Else
                ' A disabled image is drawn greyed against Highlight0, the same colour that fills
                ' the disabled face.
                ControlPaint.DrawImageDisabled(e.Graphics, Me.Image, pt_x, pt_y, _cl_Highlight0)
            End If
        End If

        ' Text is drawn only when it has a non-blank character and the button is more than 8
        ' pixels wide and tall.
        If Me.Text.Trim.Length > 0 AndAlso Me.Width > 8 AndAlso Me.Height > 8 Then
            Dim sf As New StringFormat
            ' The same column and row masks used for the image map TextAlign to StringFormat
            ' alignments. The value read is the private one held by the shadowed TextAlign
            ' property.
            If (TextAlign And (ContentAlignment.BottomLeft Or ContentAlignment.MiddleLeft Or _
                               ContentAlignment.TopLeft)) <> 0 Then
                sf.Alignment = StringAlignment.Near
            ElseIf (TextAlign And (ContentAlignment.BottomCenter Or ContentAlignment.MiddleCenter _
                               Or ContentAlignment.TopCenter)) <> 0 Then
                sf.Alignment = StringAlignment.Center
            Else
                sf.Alignment = StringAlignment.Far
            End If

            If (TextAlign And (ContentAlignment.TopCenter Or ContentAlignment.TopLeft Or _
                               ContentAlignment.TopRight)) <> 0 Then
                sf.LineAlignment = StringAlignment.Near
            ElseIf (TextAlign And (ContentAlignment.MiddleCenter Or ContentAlignment.MiddleLeft Or _
                               ContentAlignment.MiddleRight)) <> 0 Then
                sf.LineAlignment = StringAlignment.Center
            Else
                sf.LineAlignment = StringAlignment.Far
            End If

            ' The text rectangle is inset by 2 pixels on each side: _InternalOffset on the left
            ' and top, and the rest of _InternalPadding on the right and bottom.
            pt_x = _TextPadding.Left + pt_ofs + _InternalOffset
            pt_y = _TextPadding.Top + pt_ofs + _InternalOffset
            w = Me.Width - _TextPadding.Horizontal - _InternalPadding
            h = Me.Height - _TextPadding.Vertical - _InternalPadding

            ' LineLimit lays out only whole lines that fit the rectangle. The hotkey mode comes
            ' from the shadowed HotkeyPrefix property, which defaults to None.
            sf.FormatFlags = StringFormatFlags.LineLimit
            sf.HotkeyPrefix = Me.HotkeyPrefix
            ' _AutoTextAdjust from SetAutoTextAdjust centres the actual ink, and TextLineAdjust
            ' adds a manual shift of -2 to 2 pixels on top.
            pt_y = pt_y + (_AutoTextAdjust + _TextLineAdjust)

            If Me.Enabled Then
                e.Graphics.DrawString(Me.Text, Me.Font, brush_Fore, New RectangleF(pt_x, pt_y, w, h), sf)
            Else
                ' When DisabledColorState is True, the text is drawn in the system disabled style
                ' against BackColor; when it is False, the reused brush paints it in
                ' DisabledColor.
                If _DisabledColorState Then
                    ControlPaint.DrawStringDisabled(e.Graphics, Text, Font, BackColor, New RectangleF(pt_x, pt_y, w, h), sf)
                Else
                    brush_Fore.Color = _DisabledColor
                    e.Graphics.DrawString(Me.Text, Me.Font, brush_Fore, New RectangleF(pt_x, pt_y, w, h), sf)
                End If
            End If
            sf.Dispose()
            sf = Nothing
        End If

        ' Outer lines are drawn before inner ones, and every point comes from SetDrawPoint for the
        ' current size.
        e.Graphics.DrawLines(pen_Border, _pt_OutTop)
        e.Graphics.DrawLines(pen_Base, _pt_OutBottom)
        e.Graphics.DrawLines(pen_InBottom, _pt_InBottom)

        ' The pressed and disabled states draw _pt_InTop1, which continues one pixel down at the
        ' right end; the raised state draws the shorter _pt_InTop2.
        If _onClick OrElse Not Me.Enabled Then _
            e.Graphics.DrawLines(pen_OutLight, _pt_InTop1) Else e.Graphics.DrawLines(pen_OutLight, _pt_InTop2)

        'GDIオブジェクトの解放。
        brush_Fore.Dispose()
        pen_Border.Dispose()
        pen_Base.Dispose()
        pen_OutLight.Dispose()
        pen_InBottom.Dispose()
        brush_Fore = Nothing
        pen_Border = Nothing
        pen_Base = Nothing
        pen_OutLight = Nothing
        pen_InBottom = Nothing

    End Sub

    ''' <summary>
    ''' Clips the control to its rectangle minus the four corner pixels. The top and bottom rows
    ''' start at x = 1 and are w - 2 wide, and the middle band covers rows 1 to h - 2. A 75x23
    ''' button keeps x 1 to 73 on rows 0 and 22.
    ''' </summary>
    Private Sub SetRegion()
        Dim w As Integer = Me.Width
        Dim h As Integer = Me.Height
        Dim gp As New System.Drawing.Drawing2D.GraphicsPath
        gp.AddRectangle(New Rectangle(1, 0, w - 2, 1))
        gp.AddRectangle(New Rectangle(0, 1, w, h - 2))
        gp.AddRectangle(New Rectangle(1, h - 1, w - 2, 1))
        Me.Region = New Region(gp)
        gp.Dispose()
        gp = Nothing
    End Sub
    <DebuggerStepThrough()> _
    Private Sub SetButtonColor()
        ' Hue and saturation are kept and only brightness changes. Highlights rise by fractions of
        ' mb2, the remaining headroom capped at 0.4. Shadows start at 66.5% of the brightness and
        ' step back by fractions of mb4. Example: brightness 0.8 gives Highlight0 0.86, Highlight2
        ' 0.95, Shadow0 0.532 and Shadow2 0.7464. Brightness 0.2 caps mb2 at 0.4, so Highlight2 is
        ' 0.5.
        Dim mh As Single = Me.BackColor.GetHue
        Dim ms As Single = Me.BackColor.GetSaturation
        Dim mb1 As Single = Me.BackColor.GetBrightness
        Dim mb2 As Single = 1 - mb1
        Dim mb3 As Single = mb1 * 0.665F
        Dim mb4 As Single = mb1 - mb3
        If mb2 > 0.4F Then mb2 = 0.4F    'mb2関連計算を乱さない為の上限値。
        _cl_FaceLight = ColorEx.ColorHSVtoRGB(mh, ms, (mb1 + (mb2 * 0.15F)))
        _cl_Highlight0 = ColorEx.ColorHSVtoRGB(mh, ms, (mb1 + (mb2 * 0.3F)))
        _cl_Highlight1 = ColorEx.ColorHSVtoRGB(mh, ms, (mb1 + (mb2 * 0.45F)))
        _cl_Highlight2 = ColorEx.ColorHSVtoRGB(mh, ms, (mb1 + (mb2 * 0.75F)))
        _cl_Shadow0 = ColorEx.ColorHSVtoRGB(mh, ms, mb3)
        _cl_Shadow1 = ColorEx.ColorHSVtoRGB(mh, ms, (mb3 + (mb4 * 0.4F)))
        _cl_Shadow2 = ColorEx.ColorHSVtoRGB(mh, ms, (mb3 + (mb4 * 0.8F)))
    End Sub

    <DebuggerStepThrough()> _
    Private Sub SetGradationImage()
        '前回の画像の解放。
        If Not _BackImage(0) Is Nothing Then _BackImage(0).Dispose()
        If Not _BackImage(1) Is Nothing Then _BackImage(1).Dispose()
        '最小サイズを考慮。
        If Me.Width <= 4 OrElse Me.Height <= 4 Then
            ' With no face bitmap, OnPaint simply skips the background.
            _BackImage(0) = Nothing
            _BackImage(1) = Nothing
            Return
        End If
        ' The face covers only the inside of the 2-pixel frame.
        Dim w As Integer = Me.Width - 4
        Dim h As Integer = Me.Height - 4
        Dim rect As New Rectangle(0, 0, w, h)

        Dim bitmap As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(bitmap)

        Dim colorStart, colorEnd1, colorEnd2 As Color
        Dim gPos0, gPos1 As Single
        Dim pt As Integer
        Dim brush As LinearGradientBrush
        ' Each row is the start and end position of the flat band in the blend; only rows 0, 2, 4
        ' and 6 are chosen below.
        Dim gradationPos(,) As Single = {{0.4F, 0.6F}, {0.3F, 0.7F}, {0.4F, 0.5F}, {0.3F, 0.6F}, _
                                         {0.375F, 0.5F}, {0.275F, 0.6F}, {0.35F, 0.5F}, {0.25F, 0.6F}}
        Dim matrix_Click As ColorMatrix
        Dim att_Click As ImageAttributes

        '背景色をつけた長方形を描く。
        If _GradationEffect = Gradation.None Then
            Dim brush_Back As New SolidBrush(Me.BackColor)
            g.FillRectangle(brush_Back, rect)
            brush_Back.Dispose()
            _BackImage(0) = CType(bitmap.Clone, Image)
        Else
            ' Simple collapses the band to the single position 0.4. Because its colorEnd1 equals
            ' colorStart, the top 40% is flat FaceLight before it fades to the bottom colour.
            If _GradationEffect = Gradation.Simple Then
                gPos0 = 0.4F
                gPos1 = gPos0
            Else
                ' The row depends on inner height: h of 22 or more picks row 6, over 18 row 4,
                ' over 14 row 2, otherwise pt stays 0. Example: Height 24 gives h 20 and row 4, so
                ' the band runs from 0.375 to 0.5.
                If h >= 22 Then
                    pt = 6
                ElseIf h > 18 Then
                    pt = 4
                ElseIf h > 14 Then
                    pt = 2
                End If
                gPos0 = gradationPos(pt, 0)
                gPos1 = gradationPos(pt, 1)
            End If

            colorStart = _cl_FaceLight
            ' Short faces (h 16 or less) and Simple keep the band at FaceLight; otherwise Strength
            ' uses Highlight1, and Weak and Normal use Highlight0. The bottom colour is Shadow0
            ' for Strength, BackColor itself for Weak, and Shadow2 for Normal and Simple.
            If _GradationEffect = Gradation.Simple OrElse h <= 16 Then colorEnd1 = _cl_FaceLight Else _
               If _GradationEffect = Gradation.Strength Then colorEnd1 = _cl_Highlight1 Else colorEnd1 = _cl_Highlight0
            If _GradationEffect = Gradation.Strength Then colorEnd2 = _cl_Shadow0 Else _
               If _GradationEffect = Gradation.Weak Then colorEnd2 = BackColor Else colorEnd2 = _cl_Shadow2

            ' The two colours given here are replaced by InterpolationColors: colorStart at the
            ' top, colorEnd1 across the band, then a fade to colorEnd2 at the bottom.
            brush = New LinearGradientBrush(rect, Color.Black, Color.White, LinearGradientMode.Vertical)

            Dim blend As New ColorBlend
            blend.Positions = New Single() {0, gPos0, gPos1, 1}
            blend.Colors = New Color() {colorStart, colorEnd1, colorEnd1, colorEnd2}
            brush.InterpolationColors = blend
            g.FillRectangle(brush, rect)

            ' This clone keeps the unscaled face for index 0 before the same bitmap is redrawn
            ' through the colour matrix for the hover face.
            _BackImage(0) = CType(bitmap.Clone, Image)

            brush.Dispose()
            brush = Nothing
        End If

        'マウスカーソルがある時の白乗加算表現に必要な変数。
        matrix_Click = New ColorMatrix
        att_Click = New ImageAttributes
        ' Example: HoverEffect Light gives index 3 and factor 1.05, which multiplies red, green
        ' and blue by 1.05 while alpha stays at 1.
        gPos0 = _MatrixScale(CInt(_HoverEffect + 2))
        matrix_Click.Matrix00 = gPos0
        matrix_Click.Matrix11 = gPos0
        matrix_Click.Matrix22 = gPos0
        matrix_Click.Matrix33 = 1
        matrix_Click.Matrix44 = 1
        att_Click.SetColorMatrix(matrix_Click)

        'マウスカーソルがある時の白乗加算イベントを発生させる。
        g.DrawImage(bitmap, rect, 0, 0, bitmap.Width, bitmap.Height, GraphicsUnit.Pixel, att_Click)
        _BackImage(1) = CType(bitmap.Clone, Image)

        'GDIオブジェクトの解放。
        att_Click.Dispose()
        g.Dispose()
        bitmap.Dispose()
        att_Click = Nothing
        g = Nothing
        bitmap = Nothing

    End Sub

    <DebuggerStepThrough()> _
    Private Sub SetDrawPoint()
        ' w and h are the last pixel column and row. For 75x23, w is 74 and h is 22. The outer
        ' top-left runs up x = 0 and along y = 0 from x 1 to 73, stepping round the clipped corner
        ' at (1,1). The outer bottom-right runs down x = 74 and along y = 22.
        Dim w As Integer = Me.Width - 1
        Dim h As Integer = Me.Height - 1

        _pt_OutTop = New Point() {New Point(1, h - 1), New Point(0, h - 1), New Point(0, 1), _
                                  New Point(1, 1), New Point(1, 0), New Point(w - 1, 0), _
                                  New Point(w - 1, 1)}

        _pt_OutBottom = New Point() {New Point(w, 1), New Point(w, h - 1), New Point(w - 1, h - 1), _
                                   New Point(w - 1, h), New Point(1, h)}

        ' Inner lines sit one pixel inside the outer ones: at x = 1 and y = 1 on the top-left, and
        ' at x = w - 1 and y = h - 1 on the bottom-right.
        _pt_InTop1 = New Point() {New Point(2, h - 2), New Point(1, h - 2), New Point(1, 2), _
                                  New Point(2, 2), New Point(2, 1), New Point(w - 2, 1), _
                                  New Point(w - 2, 2)}

        _pt_InTop2 = New Point() {New Point(1, h - 2), New Point(1, 2), New Point(2, 2), _
                                   New Point(2, 1), New Point(w - 2, 1)}

        _pt_InBottom = New Point() {New Point(w - 1, 2), New Point(w - 1, h - 2), New Point(w - 2, h - 2), _
                                   New Point(w - 2, h - 1), New Point(2, h - 1)}
    End Sub


    ''' <summary>
    ''' Works out the offset that centres the text's actual ink, rather than its line box, in the
    ''' same text area OnPaint uses. The text is drawn in white on a fresh bitmap, and rows are
    ''' scanned from the top and from the bottom for the first one with any changed pixel. Only
    ''' middle alignments with room for one font line are measured; every other case gets 0.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub SetAutoTextAdjust()
        '高さを考慮し、且つTextAlignプロパティを利用して太字約物画素記録で上下移動幅を決定
        Dim w As Integer = Me.Width - _TextPadding.Horizontal - _InternalPadding
        Dim h As Integer = Me.Height - _TextPadding.Vertical - _InternalPadding
        If ((Me.TextAlign And (ContentAlignment.MiddleCenter Or ContentAlignment.MiddleLeft _
           Or ContentAlignment.MiddleRight)) <> 0) AndAlso (h >= Me.Font.Height) AndAlso (w > 1) Then
            Dim bmp As New Bitmap(w, h)
            Dim gg As Graphics = Graphics.FromImage(bmp)
            ' This colour is read before drawing, so it is the bitmap's blank colour, and any
            ' pixel that differs afterwards is ink.
            Dim bc As Color = bmp.GetPixel(0, 0)
            Dim sf As New StringFormat
            ' Horizontal alignment mirrors OnPaint so that lines wrap the same way; vertical
            ' alignment is always centred, since that is the case being corrected.
            If (TextAlign And (ContentAlignment.BottomLeft Or ContentAlignment.MiddleLeft _
               Or ContentAlignment.TopLeft)) <> 0 Then
                sf.Alignment = StringAlignment.Near
            ElseIf (TextAlign And (ContentAlignment.BottomCenter Or ContentAlignment.MiddleCenter _
               Or ContentAlignment.TopCenter)) <> 0 Then
                sf.Alignment = StringAlignment.Center
            Else
                sf.Alignment = StringAlignment.Far
            End If
            sf.LineAlignment = StringAlignment.Center
            sf.FormatFlags = StringFormatFlags.LineLimit
            sf.HotkeyPrefix = Me.HotkeyPrefix
            gg.DrawString(Me.Text, Me.Font, Brushes.White, New RectangleF(0.0F, 0.0F, w, h), sf)
            Dim bc2 As Integer = bc.ToArgb
            Dim u_first As Integer = -1
            Dim u_end As Integer = -1
            Dim xx, yy, pp, qq As Integer
            ' The scan reads pixels one at a time, which is why it runs only on resize, text,
            ' font, TextAlign or TextPadding changes and never inside OnPaint.
            For yy = 0 To h - 1
                For xx = 0 To w - 1
                    If (bmp.GetPixel(xx, yy).ToArgb = bc2) = False Then u_first = yy : Exit For
                Next
                If u_first >= 0 Then Exit For
            Next
            ' No pixel changed, so there is no ink to centre.
            If u_first = -1 Then
                _AutoTextAdjust = 0
            Else
                For yy = h - 1 To u_first Step -1
                    For xx = 0 To w - 1
                        If (bmp.GetPixel(xx, yy).ToArgb = bc2) = False Then u_end = yy : Exit For
                    Next
                    If u_end >= 0 Then Exit For
                Next
                ' pp is the ink height and qq the top row that would centre it. Example: h 19 with
                ' ink on rows 5 to 15 gives pp 11, qq = Ceiling(8 / 2) = 4 and an adjustment of
                ' -1. With h 20, the same ink gives qq = Ceiling(4.5) = 5 and an adjustment of 0.
                pp = u_end - u_first + 1
                qq = Convert.ToInt32(Math.Ceiling((h - pp) / 2))
                _AutoTextAdjust = qq - u_first
            End If
            'GDIオブジェクトの解放。
            sf.Dispose()
            gg.Dispose()
            bmp.Dispose()
            sf = Nothing
            gg = Nothing
            bmp = Nothing
        Else
            _AutoTextAdjust = 0
        End If
    End Sub

    'デザイナーにて公開するプロパティ。
    <Category("表示"), Description("ボタンの背景色のグラデーションの強さを指定します。"), _
    DefaultValue(Gradation.Normal)> _
    Public Property GradationEffect() As Gradation
        Get
            Return _GradationEffect
        End Get
        Set(ByVal value As Gradation)
            ' Undefined values fall back to Normal. The face bitmaps are rebuilt at once, even
            ' before creation, but repainting waits until creation.
            If Not [Enum].IsDefined(GetType(Gradation), value) Then value = Gradation.Normal
            _GradationEffect = value
            SetGradationImage()
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _GradationEffect As Gradation

    <Category("表示"), Description("ボタン上にマウスカーソルがある時のホバーの明るさを指定します。"), _
    DefaultValue(Hover.Normal)> _
    Public Property HoverEffect() As Hover
        Get
            Return _HoverEffect
        End Get
        Set(ByVal value As Hover)
            ' Undefined values fall back to Normal. The hover factor lives in the cached bitmap,
            ' so the bitmaps are rebuilt instead of the factor being applied at paint time.
            If Not [Enum].IsDefined(GetType(Hover), value) Then value = Hover.Normal
            _HoverEffect = value
            SetGradationImage()
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _HoverEffect As Hover

    'Enabledプロパティが設定されている時に表示されるテキストの色。
    <Category("表示"), Description("Enabled が False 時のラベルの色を指定します。（DisabledColorState が False の時のみ有効です。）"), _
    DefaultValue(GetType(Color), "GrayText")> _
    Public Property DisabledColor() As Color
        Get
            Return _DisabledColor
        End Get
        Set(ByVal value As Color)
            ' Color.Empty restores GrayText instead of storing an empty colour. No repaint is
            ' requested, so the change shows at the next paint.
            If value.IsEmpty Then _DisabledColor = SystemColors.GrayText Else _DisabledColor = value
        End Set
    End Property
    Private _DisabledColor As Color

    <Category("表示"), Description("Enabled が False 時のラベル表示状態を変更します。Flase 時には DisabledColor の値が適用されます。"), _
    DefaultValue(True)> _
    Public Property DisabledColorState() As Boolean
        Get
            Return _DisabledColorState
        End Get
        Set(ByVal value As Boolean)
            _DisabledColorState = value
            ' Only the disabled paint reads this flag, so an enabled button is not repainted.
            If _onCreate AndAlso Not Me.Enabled Then Me.Invalidate()
        End Set
    End Property
    Private _DisabledColorState As Boolean

    <DefaultValue(ContentAlignment.MiddleCenter), Category("表示"), _
    Description("コントロールに表示される文字列の配置です。")> _
    Public Shadows Property TextAlign() As ContentAlignment
        Get
            Return _TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            _TextAlign = value
            ' Alignment changes move the measured ink, so the correction is recomputed before
            ' repainting. Because this property shadows the base one, the base TextAlign is left
            ' unchanged.
            If _onCreate Then SetAutoTextAdjust() : Me.Invalidate()
        End Set
    End Property
    Private _TextAlign As ContentAlignment


    <DefaultValue(GetType(Color), "Highlight"), Category("表示"), _
         Description("ボタン上にマウスカーソルがある時のホバー色を指定します。")> _
         Public Property HoverColor() As Color
        Get
            Return _HoverColor
        End Get
        Set(ByVal value As Color)
            ' Color.Empty restores Highlight. The hover colour is drawn only while the cursor is
            ' over the button, so only then is a repaint needed.
            If value.IsEmpty Then _HoverColor = SystemColors.Highlight Else _HoverColor = value
            If _onCreate AndAlso _onMouse Then Me.Invalidate()
        End Set
    End Property
    Private _HoverColor As Color

#Region "デザイナー不参照プロパティ"


    ''' <summary>
    ''' These shadowed auto-properties hide the base ones from the designer and keep their own
    ''' values, so setting them through a ButtonEx reference does not reach Button. OnCreateControl
    ''' reads this Padding.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property AutoEllipsis() As Boolean
    <Browsable(False)> _
    Public Shadows Property UseCompatibleTextRendering() As Boolean
    <Browsable(False)> _
    Public Shadows Property Padding() As Padding
    <Browsable(False)> _
    Public Shadows Property BackgroundImage() As Image
    <Browsable(False), DefaultValue(ImageLayout.None)> _
    Public Overloads Property BackgroundImageLayout() As ImageLayout
    <Browsable(False)> _
    Public Shadows Property RightToLeft() As RightToLeft
    <Browsable(False)> _
    Public Shadows Property TextImageRelation() As TextImageRelation
    <Browsable(False), DefaultValue(False)> _
    Public Overloads Property UseVisualStyleBackColor() As Boolean

#End Region

    <Category("動作"), Description("ボタンの２度押しを許可するかを決定します。"), DefaultValue(True)> _
    Public Property AllowDoubleClick() As Boolean
        Get
            Return _AllowDoubleClick
        End Get
        Set(ByVal value As Boolean)
            ' OnClick reads this on each click, so no repaint is needed.
            _AllowDoubleClick = value
        End Set
    End Property
    Private _AllowDoubleClick As Boolean

    <Category("表示"), Description("ホット キー プリフィックスの表示の種類を指定します。"), _
         DefaultValue(System.Drawing.Text.HotkeyPrefix.None)> _
         Public Shadows Property HotkeyPrefix() As System.Drawing.Text.HotkeyPrefix
        Get
            Return _HotkeyPrefix
        End Get
        Set(ByVal value As System.Drawing.Text.HotkeyPrefix)
            ' Undefined values fall back to None; both OnPaint and SetAutoTextAdjust pass this
            ' value to StringFormat.
            If Not [Enum].IsDefined(GetType(System.Drawing.Text.HotkeyPrefix), value) Then value = _
            System.Drawing.Text.HotkeyPrefix.None
            _HotkeyPrefix = value
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _HotkeyPrefix As System.Drawing.Text.HotkeyPrefix

    <Category("配置"), Description("コントロールの内部スペース（対象：イメージ）を指定します。"), _
          DefaultValue(GetType(Padding), "0,0,0,0")> _
    Public Property ImagePadding() As Padding
        Get
            Return _ImagePadding
        End Get
        Set(ByVal value As Padding)
            ' Padding is a structure, so these clamps change the local copy, and any negative side
            ' is stored as 0.
            If value.Left < 0 Then value.Left = 0
            If value.Top < 0 Then value.Top = 0
            If value.Right < 0 Then value.Right = 0
            If value.Bottom < 0 Then value.Bottom = 0
            _ImagePadding = value
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _ImagePadding As Padding

    <Category("配置"), Description("コントロールの内部スペース（対象：テキスト）を指定します。"), _
         DefaultValue(GetType(Padding), "0,0,0,0")> _
         Public Property TextPadding() As Padding
        Get
            Return _TextPadding
        End Get
        Set(ByVal value As Padding)
            If value.Left < 0 Then value.Left = 0
            If value.Top < 0 Then value.Top = 0
            If value.Right < 0 Then value.Right = 0
            If value.Bottom < 0 Then value.Bottom = 0
            _TextPadding = value
            ' Text padding changes the measured area, so the ink correction is recomputed before
            ' repainting.
            If _onCreate Then SetAutoTextAdjust() : Me.Invalidate()
        End Set
    End Property
    Private _TextPadding As Padding

    <Category("配置"), Description("行の開始位置補正値（対象：テキスト）を指定します。"), DefaultValue(0)> _
      Public Property TextLineAdjust() As Integer
        Get
            Return _TextLineAdjust
        End Get
        Set(ByVal value As Integer)
            ' Clamped to the range -2 to 2, so 5 becomes 2 and -7 becomes -2. Only OnPaint reads
            ' it, so no re-measure is needed.
            If value < -2 Then
                value = -2
            ElseIf value > 2 Then
                value = 2
            End If
            _TextLineAdjust = value
            If _onCreate Then Me.Invalidate()
        End Set
    End Property
    Private _TextLineAdjust As Integer



    '初期発生現象のリサイズや、デザイナーでのサイズ再指定は、拾わないよう努める。
    <DebuggerStepThrough()> _
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs)
        ' Every cache that depends on size is rebuilt; the palette depends only on colours and is
        ' kept.
        SetRegion()
        SetDrawPoint()
        SetGradationImage()
        SetAutoTextAdjust()
    End Sub

    <DebuggerStepThrough()> _
    Private Sub Me_System_BackColorChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' System colour and BackColor changes both rebuild the palette and then the face bitmaps,
        ' in that order because the bitmaps use the palette.
        SetButtonColor()
        SetGradationImage()
    End Sub

    <DebuggerStepThrough()> _
    Private Sub Me_Font_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Font and text affect only the ink measurement.
        SetAutoTextAdjust()
    End Sub

    Private Sub Me_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' When the button is re-enabled with the cursor already inside it, hover is set, one frame
        ' is painted at once through CreateGraphics, and a mouse move at (0,0) with no buttons is
        ' raised. Disabling always clears hover.
        If Me.Enabled Then
            If Not _onMouse Then
                If Me.ClientRectangle.Contains(Me.PointToClient(Windows.Forms.Cursor.Position)) Then
                    _onMouse = True
                    Dim g As Graphics = Me.CreateGraphics
                    OnPaint(New PaintEventArgs(g, Me.Bounds))
                    g.Dispose()
                    Me.OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
                End If
            End If
        Else
            _onMouse = False
        End If
    End Sub


    <DebuggerStepThrough()> _
    Private Sub ButtonEx_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Losing focus clears the pressed state; this handler requests no repaint of its own.
        _onClick = False
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseEnter
        ' Enter and leave only flip the hover flag, which OnPaint reads to choose the face bitmap,
        ' border pen and text colour.
        _onMouse = True
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
        _onMouse = False
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles Me.MouseDown
        ' Only the left button presses, while MouseUp clears the pressed state for any button and
        ' repaints.
        If e.Button = MouseButtons.Left Then _onClick = True
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        _onClick = False
        Me.Invalidate()
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' KeyData must equal Space exactly, so Space with a modifier does not press; KeyUp of any
        ' key clears the pressed state and repaints.
        If e.KeyData = Keys.Space Then _onClick = True
    End Sub
    <DebuggerStepThrough()> _
    Private Sub Me_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        _onClick = False
        Me.Invalidate()
    End Sub

End Class
