' A GroupBox that paints its own two-tone border and shows its caption in a child Label. The label
' is placed to the pixel by rendering text into scratch bitmaps and scanning for inked rows and
' columns. The first OnCreateControl runs SetTrimText, SetRegion and SetDrawPoint in that order
' and only then attaches the Text, Font, Resize and RightToLeft handlers that rerun parts of the
' chain. Property setters check _onCreate so they do not act before that setup. OnPaint draws the
' polylines SetDrawPoint computed, and the label's mouse events are passed on as the group box's
' own, with optional hover colouring.
Imports System.ComponentModel
Imports System.Windows.Forms

<DebuggerStepThrough()> Partial Public Class GroupBoxEx
    Inherits GroupBox

#Region "イベント"
    ''' <summary>
    ''' These extra rows go above and below the caption in GetTopMargin's scratch bitmap.
    ''' </summary>
    Private Const _LabelPadding As Integer = 2
    ''' <summary>
    ''' Set by the first OnCreateControl. Until then _DrawText and the line points do not exist, so
    ''' setters skip layout work.
    ''' </summary>
    Private _onCreate As Boolean
#End Region

#Region "描画"
    ''' <summary>
    ''' Records whether the cursor is over the caption while HoverEffect is on. It is used to
    ''' restore the colour only when a hover had been shown.
    ''' </summary>
    Private _onMouse As Boolean
    ''' <summary>
    ''' A dark line and a light line drawn one pixel apart give the etched look. Each point array is
    ''' an open polyline that runs round the box and stops at the caption gap.
    ''' </summary>
    Private _pn_Dark As New Pen(SystemColors.ControlDark)
    Private _pn_Light As New Pen(SystemColors.ControlLightLight)
    Private _pt_DarkLine() As Point
    Private _pt_LightLine() As Point
#End Region

#Region "フィールド"
    ''' <summary>
    ''' The caption after line-ending normalisation. An empty value means no caption, which changes
    ''' the region and the top line's height.
    ''' </summary>
    Private _DrawText As String
#End Region

#Region "プロパティフィールド"
    Private _BorderEraseWidth As Integer
    Private _LabelRectangle As Rectangle
    Private _HoverColor As Color = SystemColors.Highlight
    Private _HoverEffect As Boolean
#End Region

    Public Event LabelMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

    Public WithEvents Label As New Label

#Region "プロパティ"
    <Category("表示")> _
     <DefaultValue(0)> _
     <Description("ラベル位置の枠線を消すサイズを指定します。")> _
    Public Property BorderEraseWidth As Integer
        Get
            Return _BorderEraseWidth
        End Get
        Set(value As Integer)
            ' Negative widths are clamped to 0. A width of 0 leaves no gap, and the line runs
            ' behind the label.
            If value < 0 Then value = 0
            _BorderEraseWidth = value
            If _onCreate = True Then
                SetDrawPoint()
                Invalidate()
            End If
        End Set
    End Property

    <Category("表示")> _
     <DefaultValue(GetType(Color), "Highlight")> _
     <Description("ラベル上にマウスカーソルがある時のホバー色を指定します。")> _
    Public Property HoverColor As Color
        Get
            Return _HoverColor
        End Get
        Set(value As Color)
            ' Color.Empty resets to Highlight. The new colour is applied at the next hover and
            ' does not repaint a label that is already hovered.
            If value.IsEmpty() = True Then
                _HoverColor = SystemColors.Highlight
            Else
                _HoverColor = value
            End If
        End Set
    End Property

    <Category("表示")> _
     <DefaultValue(False)> _
     <Description("ラベル上にマウスカーソルがある時のホバー効果を使用するかを指定します。")> _
    Public Property HoverEffect As Boolean
        Get
            Return _HoverEffect
        End Get
        Set(value As Boolean)
            _HoverEffect = value
            If _onCreate = False Then Exit Property
            If Enabled = True Then
                If value = True Then
                    ' _LabelRectangle is in group box client coordinates, so the cursor is
                    ' converted to match. If the cursor is already over the caption, it is
                    ' coloured at once and a MouseMove with zeroed arguments is raised.
                    Dim b As Boolean = _LabelRectangle.Contains(PointToClient(Cursor.Position))
                    _onMouse = b
                    If b = True Then
                        Dim c As New MouseEventArgs(Windows.Forms.MouseButtons.None, 0, 0, 0, 0)
                        Label.ForeColor = _HoverColor
                        OnMouseMove(c)
                    End If
                Else
                    ' On turning hover off, the colour is restored only if a hover was in effect.
                    If _onMouse = True Then
                        _onMouse = False
                        Label.ForeColor = ForeColor
                    End If
                End If
            Else
                _onMouse = False
                Label.ForeColor = ForeColor
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property LabelRectangle As Rectangle
        Get
            Return _LabelRectangle
        End Get
    End Property
#End Region

    <DebuggerStepThrough()> Private Function GetFontHeight() As Integer
        Dim iw As Integer = Font.Height
        Dim ih As Integer = Font.Height
        ' A single thin bar glyph is drawn into a Font.Height square. The untouched pixel (0,0)
        ' serves as the background colour for the scans.
        Dim ib As New Bitmap(iw, ih)
        Dim ig As Graphics = Graphics.FromImage(ib)
        Dim bc As Color = ib.GetPixel(0, 0)
        Dim sf As New StringFormat
        ig.DrawString("▏", Font, Brushes.White, New RectangleF(0, 0, iw, ih), sf)
        Dim bci As Integer = bc.ToArgb()
        Dim ti As Integer = -1
        Dim bi As Integer = -1
        ' A top-down scan finds the first inked row, and a bottom-up scan finds the last. The
        ' result is their inclusive distance: ink on rows 3..14 gives 12.
        For i As Integer = 0 To ih - 1
            For j As Integer = 0 To iw - 1
                If ib.GetPixel(j, i).ToArgb() <> bci Then
                    ti = i
                    Exit For
                End If
            Next
            If ti >= 0 Then Exit For
        Next
        For i As Integer = ih - 1 To ti Step -1
            For j As Integer = 0 To iw - 1
                If ib.GetPixel(j, i).ToArgb() <> bci Then
                    bi = i
                    Exit For
                End If
            Next
            If bi >= 0 Then Exit For
        Next
        sf.Dispose() : ig.Dispose() : ib.Dispose()
        sf = Nothing : ig = Nothing : ib = Nothing
        Return bi - ti + 1
    End Function

    <DebuggerStepThrough()> Private Function GetTopMargin() As Integer
        Dim iw As Integer = Label.Width
        Dim ih As Integer = Label.Height + _LabelPadding * 2
        If iw > 0 Then
            ' The caption is rendered at the label's size, and the first inked row is found.
            ' SetDrawPoint raises the label by that much so the ink starts at row 0.
            Dim ib As New Bitmap(iw, ih)
            Dim ig As Graphics = Graphics.FromImage(ib)
            Dim bc As Color = ib.GetPixel(0, 0)
            Dim sf As New StringFormat
            ig.DrawString(Text, Font, Brushes.White, New RectangleF(0, 0, iw, ih), sf)
            Dim bci As Integer = bc.ToArgb()
            Dim ti As Integer = -1
            For i As Integer = 0 To ih - 1
                For j As Integer = 0 To iw - 1
                    If ib.GetPixel(j, i).ToArgb() <> bci Then
                        ti = i
                        Exit For
                    End If
                Next
                If ti >= 0 Then Exit For
            Next
            sf.Dispose() : ig.Dispose() : ib.Dispose()
            sf = Nothing : ig = Nothing : ib = Nothing
            Dim eucJp As System.Text.Encoding = System.Text.Encoding.GetEncoding("EUC-JP")
            ' When the text takes as many EUC-JP bytes as it has characters (every character
            ' single-byte there), one row is taken off: ti = 4 becomes 3. A negative result and a
            ' zero-width label both give 0.
            If Text.Length = eucJp.GetByteCount(Text) Then ti = -(1 - ti)
            If ti >= 0 Then Return ti
        End If
        Return 0
    End Function

    <DebuggerStepThrough()> Private Function GetSideMargin() As Integer
        Dim iw As Integer = Label.Width
        Dim ih As Integer = Label.Height
        Dim tl As Integer = 0
        If iw > 0 Then
            Dim ib As New Bitmap(iw, ih)
            Dim ig As Graphics = Graphics.FromImage(ib)
            Dim bc As Color = ib.GetPixel(0, 0)
            Dim sf As New StringFormat
            If RightToLeft = Windows.Forms.RightToLeft.Yes Then sf.FormatFlags = StringFormatFlags.DirectionRightToLeft
            ig.DrawString(Text, Font, Brushes.White, New RectangleF(tl, 0, iw, ih), sf)
            Dim bci As Integer = bc.ToArgb()
            tl = -1
            ' With RightToLeft, the left-to-right column scan returns the number of blank columns
            ' before the ink.
            If RightToLeft = Windows.Forms.RightToLeft.Yes Then
                For i As Integer = 0 To iw - 1
                    For j As Integer = 0 To ih - 1
                        If ib.GetPixel(i, j).ToArgb() <> bci Then
                            tl = i
                            Exit For
                        End If
                    Next
                    If tl >= 0 Then Exit For
                Next
            Else
                ' Otherwise the scan runs from the right and returns iw - i for the last inked
                ' column: width 50 with ink ending at column 44 gives 6. A caption with no ink
                ' gives -1.
                For i As Integer = iw - 1 To 0 Step -1
                    For j As Integer = 0 To ih - 1
                        If ib.GetPixel(i, j).ToArgb() <> bci Then
                            tl = (iw - i)
                            Exit For
                        End If
                    Next
                    If tl >= 0 Then Exit For
                Next
            End If
            sf.Dispose() : ig.Dispose() : ib.Dispose()
            sf = Nothing : ig = Nothing : ib = Nothing
            Return tl
        End If
        Return 0
    End Function

    ''' <summary>
    ''' キャプションのラベルを文字の上端が 0 になる位置（RightToLeft 時は右側）に置き、枠線の座標と
    ''' ラベルの文字部分の矩形を求めます。上辺の線は文字の高さの中央を通り、ラベルの位置から
    ''' BorderEraseWidth の幅だけ途切れます。キャプションが無い時は外周の 2 ドットに描きます。
    ''' </summary>
    Private Sub SetDrawPoint()
        Dim w As Integer = Width
        Dim h As Integer = Height
        ' The label is sized to its preferred size first, because the margin scans use its current
        ' size for their bitmaps.
        Label.Size = Label.PreferredSize
        Dim fh As Integer = GetFontHeight()
        Dim sm As Integer = GetSideMargin()
        ' The top line runs at half the inked glyph height, so fh = 13 gives y = 6.
        Dim y As Integer = fh \ 2
        If _DrawText.Length = 0 Then y = 0
        If RightToLeft = Windows.Forms.RightToLeft.Yes Then
            Label.Location = New Point(w - 8 - Label.Width, -GetTopMargin())
            _LabelRectangle = New Rectangle(Label.Left + sm, 0, Label.Width - sm, fh)
        Else
            Label.Location = New Point(8, -GetTopMargin())
            ' The label rectangle starts at the label's left edge with height fh. Its width drops
            ' the trailing margin measured by GetSideMargin.
            _LabelRectangle = New Rectangle(8, 0, Label.Width - sm, fh)
        End If
        Dim x0 As Integer = Label.Left
        Dim x1 As Integer = Label.Left + _BorderEraseWidth
        ' In RightToLeft the gap ends at the label's right edge instead of starting at its left
        ' edge.
        If RightToLeft = Windows.Forms.RightToLeft.Yes Then x0 = Label.Right - _BorderEraseWidth : x1 = Label.Right
        ' The dark line starts after the gap at x1, goes right, down, left and up, and ends at x0.
        ' The light line repeats the path one pixel right and down, inside the w by h bounds.
        _pt_DarkLine = New Point() {New Point(x1, y), New Point(w - 2, y), New Point(w - 2, h - 2), New Point(0, h - 2), New Point(0, y), New Point(x0, y)}
        _pt_LightLine = New Point() {New Point(x1, y + 1), New Point(w - 1, y + 1), New Point(w - 1, h - 1), New Point(1, h - 1), New Point(1, y + 1), New Point(x0, y + 1)}
    End Sub

    Private Sub SetTrimText()
        ' Trailing whitespace is trimmed, and CRLF and lone CR become LF, then every LF becomes
        ' CRLF. "A" CR "B " CRLF becomes "A" CRLF "B".
        _DrawText = Text.TrimEnd()
        _DrawText = _DrawText.Replace(vbCrLf, vbLf).TrimEnd()
        _DrawText = _DrawText.Replace(vbCr, vbLf)
        _DrawText = _DrawText.Replace(vbLf, vbCrLf)
        If _DrawText.EndsWith(vbCrLf) = True Then _DrawText = _DrawText.Substring(0, _DrawText.Length - 2)
        Label.Text = _DrawText
    End Sub

    <DebuggerStepThrough()> Private Sub SetRegion()
        Dim w As Integer = Width
        Dim h As Integer = Height
        Dim gp As New Drawing2D.GraphicsPath
        ' These rectangles build a region with corners clipped by one and two pixels.
        gp.AddRectangle(New Rectangle(2, 0, w - 4, 1))
        gp.AddRectangle(New Rectangle(1, 1, w - 2, 1))
        gp.AddRectangle(New Rectangle(0, 2, w, h - 4))
        gp.AddRectangle(New Rectangle(1, h - 2, w - 2, 1))
        gp.AddRectangle(New Rectangle(2, h - 1, w - 4, 1))
        ' With no caption, the inner rectangle is added a second time. Under the path's default
        ' alternate fill mode the doubly covered interior is left out, so only the two-pixel frame
        ' remains.
        If _DrawText.Length = 0 Then gp.AddRectangle(New Rectangle(2, 2, w - 4, h - 4))
        Region = New Region(gp)
        gp.Dispose()
        gp = Nothing
    End Sub

    Public Sub New()
        SuspendLayout()
        ' Compatible rendering makes the label draw with GDI+ like the Graphics.DrawString calls
        ' in the margin scans, so the measured ink matches what appears.
        Label.UseCompatibleTextRendering = True
        Controls.Add(Label)
        ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnCreateControl()
        ' Later calls only pass through to the base class. The setup and the AddHandler calls run
        ' once, so handlers are never attached twice.
        If _onCreate = True Then
            MyBase.OnCreateControl()
            Exit Sub
        Else
            _onCreate = True
        End If
        ' SetTrimText must run first, because SetRegion and SetDrawPoint read _DrawText.Length.
        ' Attaching the handlers only afterwards keeps them from firing before that.
        SetTrimText()
        SetRegion()
        SetDrawPoint()
        AddHandler ControlAdded, AddressOf Me_ControlAdded
        AddHandler RightToLeftChanged, AddressOf Me_RightToLeftChanged
        AddHandler Resize, AddressOf Me_Resize
        AddHandler FontChanged, AddressOf Me_FontChanged
        AddHandler TextChanged, AddressOf Me_TextChanged
        MyBase.OnCreateControl()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The base class is not called, so GroupBox draws no border or text of its own. The
        ' caption shows only through the Label.
        e.Graphics.DrawLines(_pn_Dark, _pt_DarkLine)
        e.Graphics.DrawLines(_pn_Light, _pt_LightLine)
    End Sub

    Private Sub Me_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
        ' The label goes to the back each time, so controls added later are drawn over it.
        Label.SendToBack()
    End Sub

    Private Overloads Sub Me_RightToLeftChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetDrawPoint()
    End Sub

    Private Sub Me_FontChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetDrawPoint()
    End Sub

    Private Overloads Sub Me_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetTrimText()
        SetRegion()
        SetDrawPoint()
    End Sub

    Private Overloads Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs)
        ' Region and line points are not recomputed while the owning form is minimized.
        If FindForm().WindowState = FormWindowState.Minimized Then Exit Sub
        SetRegion()
        SetDrawPoint()
    End Sub

    Private Sub Label_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Label.EnabledChanged
        If _HoverEffect = False Then Exit Sub
        ' This mirrors the HoverEffect setter. When disabled, ForeColor is set to Color.Empty,
        ' which lets the label take its parent's colour.
        If Enabled = True Then
            Dim b As Boolean = _LabelRectangle.Contains(PointToClient(Cursor.Position))
            _onMouse = b
            If b = True Then
                Dim c As New MouseEventArgs(Windows.Forms.MouseButtons.None, 0, 0, 0, 0)
                Label.ForeColor = _HoverColor
                OnMouseMove(c)
            End If
        Else
            _onMouse = False
            Label.ForeColor = Nothing
        End If
    End Sub

    Private Sub Label_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Label.MouseEnter
        If _HoverEffect = False Then Exit Sub
        _onMouse = True
        Label.ForeColor = _HoverColor
    End Sub

    Private Sub Label_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Label.MouseLeave
        If _HoverEffect = False Then Exit Sub
        _onMouse = False
        ' Color.Empty drops the hover colour so the label shows the group box's ForeColor again.
        Label.ForeColor = Nothing
    End Sub

    Private Sub Label_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label.MouseDown
        ' The forwarded args are moved into group box coordinates, where LabelRectangle lies.
        ' LabelMouseDown keeps the label's own and is raised only with HoverEffect on.
        OnMouseDown(New MouseEventArgs(e.Button, e.Clicks, e.X + Label.Left, e.Y + Label.Top, e.Delta))
        If _HoverEffect = True Then RaiseEvent LabelMouseDown(sender, e)
    End Sub

    Private Overloads Sub Label_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label.Click
        ' Click and double-click are raised as the group box's own. MouseClick and
        ' MouseDoubleClick pass the arguments unchanged, so their coordinates stay relative to the
        ' label, unlike MouseDown.
        OnClick(e)
    End Sub

    Private Overloads Sub Label_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label.MouseClick
        OnMouseClick(e)
    End Sub

    Private Overloads Sub Label_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Label.DoubleClick
        OnDoubleClick(e)
    End Sub

    Private Overloads Sub Label_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label.MouseDoubleClick
        OnMouseDoubleClick(e)
    End Sub
End Class
