' Extends the WinForms ListView into a details-view list whose column headers are owner-drawn with
' a fitted, optionally gradient label and a triangular sort marker, while item rows are left to
' default drawing. Clicking a header sorts the items once through ListViewItemComparer, flips that
' column's stored order on a repeat click, records the column as the marker column and forces a
' header repaint through ColumnHeaderDraw. OnDrawColumnHeader then measures the label by rendering
' it into scratch bitmaps, works out text and marker offsets in shared private fields, and paints
' the header. MarkerSet and MarkerClear drive the same marker state from code.
Imports System.ComponentModel
Imports System.Windows.Forms

<Global.System.Diagnostics.DebuggerStepThrough()> _
Public Class ListViewEx
    Inherits ListView

    ''' <summary>オーナードロー方法</summary>
    Public Enum DrawMode
        ''' <summary>単純な省略表示</summary>
        Simple
        ''' <summary>非デザイン選択時のみラベルを全表示</summary>
        Detail
    End Enum
    ''' <summary>ヘッダーの概観</summary>
    Public Enum Header
        ''' <summary>window標準</summary>
        Normal
        ''' <summary>縦方向自動グラデーション</summary>
        Gradation
    End Enum
    ''' <summary>マーカーの相対的サイス</summary>
    Public Enum Marker
        ''' <summary>小</summary>
        Small
        ''' <summary>標準</summary>
        Normal
        ''' <summary>大</summary>
        Large
    End Enum
    ''' <summary>ソート順</summary>
    Public Enum SortOrder
        ''' <summary>昇順</summary>
        Ascending
        ''' <summary>降順</summary>
        Descending
    End Enum

#Region "Property"
    Private _DoubleBuffering As Boolean
    <Browsable(True)> _
    <Category("動作")> _
    <DefaultValue(False)> _
    <Description("ダブルバッファリングの有効／無効を設定します。")> _
    Public Property DoubleBuffering() As Boolean
        Get
            Return _DoubleBuffering
        End Get
        Set(ByVal value As Boolean)
            ' The value is also copied into the inherited DoubleBuffered, so the two stay in step
            ' when changed through this property.
            _DoubleBuffering = value
            DoubleBuffered = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Detail, and _DrawTextFormatFlags is initialised on its own to the matching flags,
    ''' so the two must be changed together.
    ''' </summary>
    Private _LabelDrawingMode As ListViewEx.DrawMode = ListViewEx.DrawMode.Detail
    <Browsable(True)> _
    <Category("動作")> _
    <DefaultValue(ListViewEx.DrawMode.Detail)> _
    <Description("ラベルの描画方法を設定します。")> _
    Public Property LabelDrawingMode() As ListViewEx.DrawMode
        Get
            Return _LabelDrawingMode
        End Get
        Set(ByVal value As ListViewEx.DrawMode)
            ' Undefined values, such as a cast integer, fall back to Detail instead of being
            ' stored.
            If Not [Enum].IsDefined(GetType(ListViewEx.DrawMode), value) Then
                _LabelDrawingMode = ListViewEx.DrawMode.Detail
            Else
                _LabelDrawingMode = value
            End If
            ' Detail mode cuts the label and appends "..." itself in OnDrawColumnHeader, so no
            ' EndEllipsis is asked of TextRenderer; Simple mode leaves the ellipsis to
            ' TextRenderer.
            If _LabelDrawingMode = ListViewEx.DrawMode.Detail Then
                _DrawTextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine
            Else
                _DrawTextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            End If
        End Set
    End Property

    ''' <summary>
    ''' Index of the column that carries the sort marker, or -1 when there is none; set by MarkerSet
    ''' and header clicks, reset by MarkerClear.
    ''' </summary>
    Private _MarkerIndex As Int32 = -1
    <Browsable(False)> _
    Public ReadOnly Property MarkerIndex() As Int32
        Get
            Return _MarkerIndex
        End Get
    End Property

    Private _MarkerSize As ListViewEx.Marker = ListViewEx.Marker.Normal
    <Browsable(True)> _
    <Category("表示")> _
    <DefaultValue(ListViewEx.Marker.Normal)> _
    <Description("マーカーの大きさを設定します。")> _
    Public Property MarkerSize() As ListViewEx.Marker
        Get
            Return _MarkerSize
        End Get
        Set(ByVal value As ListViewEx.Marker)
            ' Out-of-range values fall back to Normal.
            If Not [Enum].IsDefined(GetType(ListViewEx.Marker), value) Then
                _MarkerSize = ListViewEx.Marker.Normal
            Else
                _MarkerSize = value
            End If
            ' The enum value picks the row of _ArrowSize, so Small, Normal and Large map to rows
            ' 0, 1 and 2; with Normal and the default padding 8, _MarkerWidth becomes 9 + 8 * 2 =
            ' 25.
            _Arrow_Width = _ArrowSize(_MarkerSize, 0)
            _ArrowHeight = _ArrowSize(_MarkerSize, 1)
            _MarkerWidth = _Arrow_Width + _MarkerPaddingWidth * 2
        End Set
    End Property

    Private _HeaderAdjust As Int32
    <Browsable(True)> _
    <Category("表示")> _
    <DefaultValue(0)> _
    <Description("ヘッダーのラベル位置(y)の補正値を設定します。")> _
    Public Property HeaderAdjust() As Int32
        Get
            Return _HeaderAdjust
        End Get
        Set(ByVal value As Int32)
            ' Added to the computed label y in OnDrawColumnHeader; the setter does not repaint, so
            ' the change shows on the next header draw.
            _HeaderAdjust = value
        End Set
    End Property

    Private _HeaderVisual As ListViewEx.Header = ListViewEx.Header.Normal
    <Browsable(True)> _
    <Category("表示")> _
    <DefaultValue(ListViewEx.Header.Normal)> _
    <Description("ヘッダーの表示形態を設定します。")> _
    Public Property HeaderVisual() As ListViewEx.Header
        Get
            Return _HeaderVisual
        End Get
        Set(ByVal value As ListViewEx.Header)
            ' Repaints only on a real change.
            If value = _HeaderVisual Then Return
            _HeaderVisual = value
            ColumnHeaderDraw()
        End Set
    End Property

    Private Const _Default_ColumnPaddingWidth As Int32 = 6
    Private _ColumnPaddingWidth As Int32 = _Default_ColumnPaddingWidth
    <Browsable(False)> _
    Public Property ColumnPaddingWidth() As Int32
        Get
            Return _ColumnPaddingWidth
        End Get
        Set(ByVal value As Int32)
            ' Values below 4 reset to the default 6, not to 4.
            If value < 4 Then
                _ColumnPaddingWidth = _Default_ColumnPaddingWidth
            Else
                _ColumnPaddingWidth = value
            End If
        End Set
    End Property

    Private Const _Default_MarkerPaddingWidth As Int32 = 8
    Private _MarkerPaddingWidth As Int32 = _Default_MarkerPaddingWidth
    <Browsable(False)> _
    Public Property MarkerPaddingWidth() As Int32
        Get
            Return _MarkerPaddingWidth
        End Get
        Set(ByVal value As Int32)
            ' Values below 4 reset to 8, and the marker width is recomputed because it holds this
            ' padding on both sides of the arrow.
            If value < 4 Then
                _MarkerPaddingWidth = _Default_MarkerPaddingWidth
            Else
                _MarkerPaddingWidth = value
            End If
            _MarkerWidth = _Arrow_Width + _MarkerPaddingWidth * 2
        End Set
    End Property

    Private Const _Default_MinDrawTextWidth As Int32 = 4
    Private _MinDrawTextWidth As Int32 = _Default_MinDrawTextWidth
    <Browsable(False)> _
    Public Property MinDrawTextWidth() As Int32
        Get
            Return _MinDrawTextWidth
        End Get
        Set(ByVal value As Int32)
            ' Values below 2 reset to 4. Labels narrower than this are not drawn at all, and the
            ' marker needs at least the arrow width plus this value.
            If value < 2 Then
                _MinDrawTextWidth = _Default_MinDrawTextWidth
            Else
                _MinDrawTextWidth = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Appended by hand to cut labels in Detail mode, and included when measuring them.
    ''' </summary>
    Private Const _EllipsisTxt As String = "..."
#End Region

    Public Sub MarkerSet(ByVal column As Int32, ByVal order As ListViewEx.SortOrder)
        ' Sets the marker column and its order from code and sorts the items once by that column.
        ' An out-of-range column only removes the marker and leaves stored orders intact;
        ' undefined orders become Ascending.
        If column < 0 OrElse column > Columns.Count - 1 Then
            _MarkerIndex = -1
        Else
            If Not [Enum].IsDefined(GetType(ListViewEx.SortOrder), order) Then order = ListViewEx.SortOrder.Ascending
            _MarkerIndex = column
            ' Grows the per-column order array when columns were added after creation, keeping
            ' existing entries.
            If _SortingState.Length < Columns.Count Then ReDim Preserve _SortingState(Columns.Count - 1)
            _SortingState(column) = order
            ' Assigning the comparer makes the ListView sort its items with it; clearing it
            ' straight after leaves that order in place without a sorter for later changes.
            ListViewItemSorter = New ListViewItemComparer(column, order)
            ListViewItemSorter = Nothing
        End If
        ColumnHeaderDraw()
    End Sub

    ''' <param name="StateClear">1項目毎の状態</param>
    Public Sub MarkerCheck(Optional ByVal StateClear As Boolean = False)
        ' Removes the marker once the list has no items, so an emptied list shows no stale sort
        ' arrow; OnDrawColumnHeader calls this with StateClear True while drawing headers.
        If _MarkerIndex <> -1 AndAlso Items.Count = 0 Then MarkerClear(StateClear)
    End Sub

    ''' <param name="StateClear">1項目毎の状態</param>
    Public Sub MarkerClear(Optional ByVal StateClear As Boolean = False)
        _MarkerIndex = -1
        ' With StateClear every column falls back to Ascending, the zero value of SortOrder.
        If StateClear Then [Array].Clear(_SortingState, 0, _SortingState.Length)
        ColumnHeaderDraw()
    End Sub

    ''' <summary>文字列の幅を求める</summary>
    ''' <param name="text">測定文字列</param>
    ''' <returns>測定結果</returns>
    Private Function GetMeasureTextWidth(ByVal text As String, ByVal font As Font) As Int32
        ' Returns the ink width of text: the x of its rightmost drawn pixel plus one, found by
        ' rendering it white into a scratch bitmap and scanning columns from the right. The bitmap
        ' is (length + 1) font heights wide, for example 75 pixels for a 4-character label at
        ' height 15. Only the height comes from the font argument; drawing and measuring use the
        ' control's Font. Returns -1 when nothing is drawn.
        Dim h As Int32 = font.Height
        Dim w As Int32 = (text.Length + 1) * h
        '-- BackColor(after DrawText) Check Image '--
        Dim img As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(img)
        Dim calW As Int32 = TextRenderer.MeasureText(g, text, Me.Font, New Size(w, h), TextFormatFlags.Default).Width
        TextRenderer.DrawText(g, text, Me.Font, New Rectangle(0, 0, calW, h), Color.White, Color.Empty, TextFormatFlags.NoPadding)
        ' Pixel (0,0) is taken as the background; any other colour counts as ink.
        Dim backColor As Int32 = img.GetPixel(0, 0).ToArgb
        Dim resultW As Int32 = -1
        ' Scans only up to the measured width calW, column by column from the right, and stops at
        ' the first column holding ink.
        For x As Int32 = calW - 1 To 0 Step -1
            For y As Int32 = 0 To h - 1
                If img.GetPixel(x, y).ToArgb <> backColor Then
                    resultW = x + 1
                    Exit For
                End If
            Next
            If resultW >= 0 Then Exit For
        Next
        g.Dispose()
        img.Dispose()
        g = Nothing
        img = Nothing
        Return resultW
    End Function

    ''' <summary>文字列上下のパディング値を求める</summary>
    ''' <param name="text">測定文字列</param>
    ''' <param name="width">幅</param>
    ''' <returns>測定結果</returns>
    Private Function GetMeasureTextPadding(ByVal text As String, ByVal width As Int32) As VerticalPadding

        ' Counts the blank pixel rows above and below the ink of text drawn into a bitmap one font
        ' height tall; for example ink on rows 3 to 12 of a 15-row bitmap gives Top 3 and Bottom
        ' 2. Whitespace-only text returns zero padding without rendering, and either value stays
        ' -1 when no ink is found.
        If text.Trim.Length = 0 Then Return New VerticalPadding

        Dim h As Int32 = Font.Height
        '-- BackColor(after DrawText) Check Image '--
        Dim img As New Bitmap(width, h)
        Dim g As Graphics = Graphics.FromImage(img)
        TextRenderer.DrawText(g, text, Me.Font, New Rectangle(0, 0, width, h), Color.White, Color.Empty, TextFormatFlags.NoPadding)
        Dim backColor As Int32 = img.GetPixel(0, 0).ToArgb
        Dim top As Int32 = -1
        Dim bottom As Int32 = -1
        For y As Int32 = 0 To h - 1
            For x As Int32 = 0 To width - 1
                If img.GetPixel(x, y).ToArgb <> backColor Then
                    top = y
                    Exit For
                End If
            Next
            If top >= 0 Then Exit For
        Next
        For y As Int32 = h - 1 To 0 Step -1
            For x As Int32 = 0 To width - 1
                If img.GetPixel(x, y).ToArgb <> backColor Then
                    ' Stored as the count of blank rows under the ink, not as a row index.
                    bottom = h - 1 - y
                    Exit For
                End If
            Next
            If bottom >= 0 Then Exit For
        Next
        g.Dispose()
        img.Dispose()
        g = Nothing
        img = Nothing
        Return New VerticalPadding(top, bottom)
    End Function


    ''' <summary>ColumnHeaderのDraw予約</summary>
    Private Sub ColumnHeaderDraw()
        ' Re-assigning column 0's TextAlign to its own value is used to get the header repainted,
        ' and the flag drops any OnColumnWidthChanged raised meanwhile. Needs at least one column.
        _EventCancelFlag = True
        Columns(0).TextAlign = Columns(0).TextAlign
        _EventCancelFlag = False
    End Sub


#Region "Control"
    Public Sub New()
        ' Details view and OwnerDraw are both needed for OnDrawColumnHeader to be called.
        View = View.Details
        OwnerDraw = True
        ' Windows 8 以降の判定
        Dim os As OperatingSystem = Environment.OSVersion
        ' Major plus Minor / 10, so 6.1 gives 6.1 (False), while 6.2, 6.3 and 10.0 give values
        ' above 6.1 (True).
        Dim v As Single = Convert.ToSingle(os.Version.Major + os.Version.Minor / 10.0)
        _OsType = v > 6.1F
    End Sub
    Protected Overrides Sub OnCreateControl()
        ' One entry per column present when the control is created; with no columns the array is
        ' empty. A column added later gets its entry on its first click or MarkerSet.
        _SortingState = New ListViewEx.SortOrder(Columns.Count - 1) {}
        ' Width-change events are dropped until the control is created, since the flag starts
        ' True.
        _EventCancelFlag = False
        MyBase.OnCreateControl()
    End Sub

    ''' <summary>Designのカラムヘッダー枠のDrag無視(再Draw外し)</summary>
    ''' <param name="e"></param>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overloads Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs)
        ' Skips the base handler, and with it the ColumnWidthChanged event, while the flag is set.
        If _EventCancelFlag Then Exit Sub
        MyBase.OnColumnWidthChanged(e)
    End Sub

    ''' <summary>列ヘッダークリック</summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        ' With no items, a click neither sorts, moves the marker nor raises ColumnClick.
        If Items.Count = 0 Then Return

        '-- ソート --'
        If _SortingState.Length < Columns.Count Then ReDim Preserve _SortingState(Columns.Count - 1)
        ' Only a repeat click on the marker column flips its order: Ascending is 0 and Descending
        ' 1, so Xor with Descending toggles between them. A different column sorts with whatever
        ' order it stored last, Ascending at first.
        If e.Column = _MarkerIndex Then _SortingState(e.Column) = (_SortingState(e.Column) Xor ListViewEx.SortOrder.Descending)
        ListViewItemSorter = New ListViewItemComparer(e.Column, _SortingState(e.Column))
        ListViewItemSorter = Nothing
        _MarkerIndex = e.Column
        '-- マーカー描画 --'
        ColumnHeaderDraw()

        MyBase.OnColumnClick(e)
    End Sub


    ''' <summary>ヘッダーセルのDraw</summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnDrawColumnHeader(ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)
        ' Draws one header cell in four stages: label width, horizontal offsets, vertical
        ' position, then background, border, label and marker. The stages pass results through
        ' private fields shared by all columns, so each draw recomputes them. Zero-width columns
        ' are skipped.
        With e.Bounds
            If .Width = 0 Then Return
            Dim h As Int32 = Me.Font.Height
            Dim text As String = e.Header.Text.Trim

            Dim x As Int32 = .X
            Dim y As Int32 = .Y
            Dim w As Int32 = .Width
            Dim height As Int32 = .Height

            If e.ColumnIndex = _MarkerIndex Then
                ' The marker column reserves padding on the left only and the whole marker width
                ' on the right; other columns reserve padding on both sides. With defaults this is
                ' 6 + 25 = 31 against 12.
                _ExceptWidth = _ColumnPaddingWidth + _MarkerWidth
            Else
                _ExceptWidth = _ColumnPaddingWidth * 2
            End If

            '-- テキスト幅の決定 --'
            If w < _ExceptWidth OrElse text.Length = 0 Then
                ' A column narrower than its reserved space, or an empty label, gets width 0,
                ' which also keeps the label from being drawn later.
                _DrawStringWidth = 0
            Else
                ' For example, a 100-pixel marker column with defaults leaves 100 - 31 = 69 pixels
                ' for the label.
                _PossibleWidth = w - _ExceptWidth
                _DefaultMeasureText = GetMeasureTextWidth(text, Me.Font)
                ' A label whose ink fits is drawn at its ink width, unchanged.
                If _DefaultMeasureText <= _PossibleWidth Then
                    _DrawStringWidth = _DefaultMeasureText
                Else
                    '-- Width を超える場合 --'
                    If _LabelDrawingMode = ListViewEx.DrawMode.Detail Then
                        ' Grows the label one character at a time until its ink width with "..."
                        ' reaches the space left. Every step renders a bitmap.
                        For i As Int32 = 1 To text.Length
                            Dim subText As String = text.Substring(0, i)
                            Dim resultW As Int32 = GetMeasureTextWidth(subText + _EllipsisTxt, Me.Font)
                            If resultW < _PossibleWidth Then
                                _DrawStringWidth = resultW
                            Else
                                _DrawStringWidth = _PossibleWidth
                                ' An exact fit keeps "..." after this character, and a single
                                ' character that does not fit is kept alone. Otherwise the last
                                ' character is dropped and "..." appended, and drawing is clipped
                                ' to _PossibleWidth.
                                If resultW = _PossibleWidth OrElse i = 1 Then
                                    text = If(resultW = _PossibleWidth, subText + _EllipsisTxt, subText)
                                Else
                                    text = subText.Substring(0, i - 1) + _EllipsisTxt
                                End If
                                Exit For
                            End If
                        Next
                    Else
                        ' Simple mode asks TextRenderer for the width with the current flags,
                        ' EndEllipsis included, and clamps it to the space left.
                        Dim resultW As Int32 = TextRenderer.MeasureText(e.Graphics, text, Me.Font, New Size(_PossibleWidth, h), _DrawTextFormatFlags).Width
                        If resultW <= _PossibleWidth Then
                            _DrawStringWidth = resultW
                        Else
                            _DrawStringWidth = _PossibleWidth
                        End If
                    End If
                End If
            End If

            '-- 描画オフセット決定 --'
            If e.ColumnIndex = _MarkerIndex Then
                ' _L_offset is the label's left edge and _M_offset the start of the marker area,
                ' both relative to the cell. Centred example: w 100, label 40, marker 25, padding
                ' 6 gives _L_offset (100 - 40 - 25 + 6) \ 2 = 20 and _M_offset 60.
                Select Case e.Header.TextAlign
                    Case HorizontalAlignment.Left
                        _L_offset = _ColumnPaddingWidth
                        _M_offset = _ColumnPaddingWidth + _DrawStringWidth
                    Case HorizontalAlignment.Center
                        _L_offset = ((w - _DrawStringWidth - _MarkerWidth) + _ColumnPaddingWidth) \ 2
                        _M_offset = _L_offset + _DrawStringWidth
                    Case HorizontalAlignment.Right
                        ' Right alignment puts the marker area flush with the cell's right edge
                        ' and the label just before it.
                        _L_offset = w - _DrawStringWidth - _MarkerWidth
                        _M_offset = w - _MarkerWidth
                End Select
            Else
                Select Case e.Header.TextAlign
                    Case HorizontalAlignment.Left
                        _L_offset = _ColumnPaddingWidth
                    Case HorizontalAlignment.Center
                        ' Integer division, so an odd remainder leaves the extra pixel on the
                        ' right.
                        _L_offset = (w - _DrawStringWidth) \ 2
                    Case HorizontalAlignment.Right
                        _L_offset = w - _DrawStringWidth - _ColumnPaddingWidth
                End Select
            End If

            '-- テキストy座標 --'
            Dim ty As Int32
            ' ty is computed, and used, only when the label will be drawn.
            If _DrawStringWidth >= _MinDrawTextWidth Then
                Dim pd As VerticalPadding = GetMeasureTextPadding(text, _DrawStringWidth + h)
                ' yo centres the font height in the header, and ad shifts by half the difference
                ' between the blank rows above and below the ink so the ink itself is centred.
                ' Example: height 24, font 15, Top 3, Bottom 1 gives 4.5 - 1 = 3.5, truncated to
                ' 3, plus _HeaderAdjust.
                Dim yo As Single = (height - h) / 2.0F
                Dim ad As Single = (0 - (pd.Top - pd.Bottom)) / 2.0F
                ty = Convert.ToInt32(Math.Truncate(yo + ad)) + _HeaderAdjust
            End If

            '--' ボタンカラー '--'
            Dim labelColor As Color = SystemColors.ControlText

            If _HeaderVisual = ListViewEx.Header.Gradation Then

                ' Vertical gradient from ControlLightLight to Control. The first colour is held
                ' down to half the height with visual styles and to 40% without, and the blend
                ' replaces the constructor colours.
                Dim backBrush As New Drawing2D.LinearGradientBrush(e.Bounds, Color.Black, Color.White, Drawing2D.LinearGradientMode.Vertical)
                Dim BackgroundColors As New Drawing2D.ColorBlend
                If Application.RenderWithVisualStyles Then
                    BackgroundColors.Positions = {0.0F, 0.5F, 1.0F}
                Else
                    BackgroundColors.Positions = {0.0F, 0.4F, 1.0F}
                End If

                BackgroundColors.Colors = {SystemColors.ControlLightLight, SystemColors.ControlLightLight, SystemColors.Control}
                backBrush.InterpolationColors = BackgroundColors

                Dim ew As Int32 = x + w - 1
                '-- Border --'
                Dim outPts As Point() = {New Point(x, height - 1), New Point(ew, height - 1), New Point(ew, 0)}
                e.Graphics.FillRectangle(backBrush, e.Bounds)
                e.Graphics.DrawLines(SystemPens.ControlDarkDark, outPts)
                ' Pressed state: a dark line on the top and left edges, and the label moved one
                ' pixel right and down, giving a sunken look.
                If (e.State And ListViewItemStates.Selected) = ListViewItemStates.Selected Then
                    outPts = {New Point(x, height - 2), New Point(x, -1), New Point(ew - 1, -1)}
                    e.Graphics.DrawLines(SystemPens.ControlDark, outPts)
                    '-- テキスト --'
                    If _DrawStringWidth >= _MinDrawTextWidth Then
                        TextRenderer.DrawText(e.Graphics, text, Me.Font, New Rectangle(x + _L_offset + 1, ty + 1, _DrawStringWidth, h), labelColor, _DrawTextFormatFlags)
                    End If
                Else
                    ' Normal state: light top and left lines with dark inner bottom and right
                    ' lines, giving a raised look.
                    outPts = {New Point(x, height - 2), New Point(x, 0), New Point(ew - 2, 0)}
                    e.Graphics.DrawLines(SystemPens.ControlLightLight, outPts)
                    outPts = {New Point(x + 1, height - 2), New Point(ew - 1, height - 2), New Point(ew - 1, 1)}
                    e.Graphics.DrawLines(SystemPens.ControlDark, outPts)
                    '-- テキスト --'
                    If _DrawStringWidth >= _MinDrawTextWidth Then
                        TextRenderer.DrawText(e.Graphics, text, Me.Font, New Rectangle(x + _L_offset, ty, _DrawStringWidth, h), labelColor, _DrawTextFormatFlags)
                    End If
                End If
                backBrush.Dispose()
                backBrush = Nothing
            Else
                ' The system background is used here. Only before Windows 8 does a pressed cell
                ' get a dark rectangle, and from Windows 8 each cell drawn here gets a light
                ' bottom line.
                e.DrawBackground()
                If (e.State And ListViewItemStates.Selected) = ListViewItemStates.Selected Then
                    '-- Border --'
                    If Not _OsType Then
                        e.Graphics.DrawRectangle(SystemPens.ControlDark, New Rectangle(x, y, w - 1, height - 2))
                    End If
                    '-- テキスト --'
                    If _DrawStringWidth >= _MinDrawTextWidth Then
                        TextRenderer.DrawText(e.Graphics, text, Me.Font, New Rectangle(x + _L_offset + 1, ty + 1, _DrawStringWidth, h), labelColor, _DrawTextFormatFlags)
                    End If
                Else
                    '-- テキスト --'
                    If _DrawStringWidth >= _MinDrawTextWidth Then
                        TextRenderer.DrawText(e.Graphics, text, Me.Font, New Rectangle(x + _L_offset, ty, _DrawStringWidth, h), labelColor, _DrawTextFormatFlags)
                    End If
                End If
                '-- Border --'
                If _OsType Then
                    e.Graphics.DrawLines(SystemPens.ControlLight, New Point() {New Point(x, height - 1), New Point(x + w - 1, height - 1)})
                End If
            End If


            '-- マーカー --'
            MarkerCheck(True)
            ' MarkerCheck(True) just above drops the marker and all stored orders once the list is
            ' empty. The arrow is drawn only for the marker column, and only when the cell is at
            ' least the arrow width plus _MinDrawTextWidth wide.
            If e.ColumnIndex = _MarkerIndex AndAlso w >= _Arrow_Width + _MinDrawTextWidth Then
                ' Rounded up, so an odd difference puts the arrow half a pixel low: height 24 and
                ' arrow height 5 give 10.
                Dim intGap As Int32 = Convert.ToInt32(Math.Ceiling(((height - _ArrowHeight) / 2.0F)))
                ' When the reserved space fits, the arrow sits one marker padding past the start
                ' of the marker area; otherwise it is centred in the cell.
                Dim px As Int32 = If(w >= _ExceptWidth, x + _M_offset + _MarkerPaddingWidth, x + ((w - _Arrow_Width - 1) \ 2))
                Dim pol As Point()
                ' Ascending draws an upward triangle whose apex is one pixel above intGap;
                ' Descending draws a downward one whose apex is at the bottom.
                If _SortingState(e.ColumnIndex) = ListViewEx.SortOrder.Ascending Then
                    pol = {New Point(px - 1, intGap + _ArrowHeight), New Point(px + _Arrow_Width \ 2, intGap - 1), New Point(px + _Arrow_Width, intGap + _ArrowHeight)}
                Else
                    pol = {New Point(px, intGap), New Point(px + _Arrow_Width \ 2, intGap + _ArrowHeight), New Point(px + _Arrow_Width, intGap)}
                End If
                e.Graphics.FillPolygon(SystemBrushes.GrayText, pol, Drawing2D.FillMode.Winding)
            End If
        End With

        MyBase.OnDrawColumnHeader(e)
    End Sub

    Protected Overrides Sub OnDrawSubItem(ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs)
        ' Sub items are left to the system drawing; the custom drawing here covers only headers.
        e.DrawDefault = True
        MyBase.OnDrawSubItem(e)
    End Sub
#End Region

#Region "Private Variable"

    ''' <summary> OS種別 'True: Windows 8 以降 '</summary>
    Private _OsType As Boolean
    ''' <summary> ソートの状態 </summary>
    Private _SortingState As SortOrder() = New SortOrder(0) {}
    ''' <summary>
    ''' Arrow width and height for each Marker value, one row each for Small, Normal and Large.
    ''' </summary>
    Private _ArrowSize As Int32(,) = New Int32(2, 1) {{7, 4}, {9, 5}, {11, 6}}
    ''' <summary>
    ''' Field initialisers run in declaration order, so _MarkerSize and _MarkerPaddingWidth already
    ''' hold their defaults here.
    ''' </summary>
    Private _Arrow_Width As Int32 = _ArrowSize(_MarkerSize, 0)
    Private _ArrowHeight As Int32 = _ArrowSize(_MarkerSize, 1)
    Private _MarkerWidth As Int32 = _Arrow_Width + _MarkerPaddingWidth * 2

    ''' <summary>
    ''' Ink width of the full label from the last header draw; like the fields below it, this is
    ''' scratch state of OnDrawColumnHeader, overwritten for each column.
    ''' </summary>
    Private _DefaultMeasureText As Int32
    ''' <summary>
    ''' SingleLine, because Mono otherwise wraps a label's last character out of a rectangle only
    ''' as wide as its ink.
    ''' </summary>
    Private _DrawTextFormatFlags As TextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine
    Private _DrawStringWidth As Int32
    Private _ExceptWidth As Int32
    Private _PossibleWidth As Int32
    Private _L_offset As Int32
    Private _M_offset As Int32
    ''' <summary> カンセル操作フラグ </summary>
    Private _EventCancelFlag As Boolean = True
#End Region

End Class

#Region "Class"
''' <summary>
''' Blank pixel rows above and below a label's ink, as returned by GetMeasureTextPadding; the
''' parameterless form means no padding.
''' </summary>
<Global.System.Diagnostics.DebuggerStepThrough()> _
Friend Class VerticalPadding
    Public Top As Int32
    Public Bottom As Int32
    Public Sub New()
        Top = 0
        Bottom = 0
    End Sub
    Public Sub New(ByVal top As Int32, ByVal bottom As Int32)
        Me.Top = top
        Me.Bottom = bottom
    End Sub
End Class


''' <summary>
''' Orders ListView items by the text of one sub item, reversed when Order is Descending; the
''' ListView calls Compare while it sorts. The parameterless form uses column 0, ascending.
''' </summary>
<Global.System.Diagnostics.DebuggerStepThrough()> _
Friend Class ListViewItemComparer
    Implements IComparer

    Private Column As Int32
    ''' <summary>
    ''' Holds the SortOrder value as an integer, 0 for ascending and 1 for descending.
    ''' </summary>
    Private Order As Int32

    Public Sub New()
        Column = 0
        Order = 0
    End Sub
    Public Sub New(ByVal column As Int32, ByVal order As ListViewEx.SortOrder)
        Me.Column = column
        Me.Order = order
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Int32 Implements IComparer.Compare
        ' Get the SubItems of each item.
        Dim itemx As String = If(Column < CType(x, ListViewItem).SubItems.Count, CType(x, ListViewItem).SubItems(Column).Text, "")
        Dim itemy As String = If(Column < CType(y, ListViewItem).SubItems.Count, CType(y, ListViewItem).SubItems(Column).Text, "")

        ' Compare the two items and return the results.
        Dim currResult As Int32 = String.Compare(itemx, itemy)

        ' Plain String.Compare on the text, so "10" sorts before "9". An item without a sub item
        ' at Column sorts as an empty text.
        If Order = ListViewEx.SortOrder.Descending Then currResult = -currResult

        Return currResult
    End Function
End Class
#End Region
