' Owner-drawn TabControl that paints each tab with a gradient built from one chosen color,
' highlights the tab under the pointer, and turns on composited painting outside the designer.
' Me_DrawItem stores each tab's drawn rectangle in _TabBounds. The mouse handlers hit-test those
' stored rectangles and repaint only the tabs whose hover state changed, calling Me_DrawItem
' directly on a Graphics from CreateGraphics. Because Me_DrawItem writes _TabBounds(e.Index), the
' list needs one entry per tab index. OnCreateControl fills it for the tabs that exist at
' creation, and BoundsAdd, BoundsInsert and BoundsRemoveAt exist for keeping it in step when pages
' change later.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

<DebuggerStepThrough()> _
 Public Class TabControlEx
    Inherits TabControl

    ''' <summary>
    ''' Set on the first non-design OnCreateControl. It keeps the bounds list from being filled
    ''' twice, and it lets SelectedTabColor skip Invalidate before the control exists.
    ''' </summary>
    Private _onCreate As Boolean

    ''' <summary>
    ''' Shadows hides the base property from the property grid. This auto-property has its own
    ''' storage, so setting it never reaches the base TabControl.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property Appearance() As TabAppearance = TabAppearance.Normal

    'ホットトラックを無効にする
    <Browsable(False)> _
    Public Shadows Property HotTrack() As Boolean = False

    ''' <summary>
    ''' Extended window style that has the system double-buffer painting of the window and its child
    ''' windows, which reduces flicker from the direct hover repaints.
    ''' </summary>
    Private WS_EX_COMPOSITED As Integer = &H2000000
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' In the designer the base parameters are returned unchanged.
            If DesignMode Then Return MyBase.CreateParams

            Dim param As CreateParams = MyBase.CreateParams
            param.ExStyle = param.ExStyle Or WS_EX_COMPOSITED
            Return param
        End Get
    End Property

    <Description("選択されたタブの色を指定します。"), _
     DefaultValue(GetType(Color), "Highlight"), _
     Category("表示")> _
    Public Property SelectedTabColor() As Color
        Get
            Return Me._SelectedTabColor
        End Get
        Set(ByVal value As Color)
            ' An empty color, such as one produced by a property reset, falls back to Highlight,
            ' matching the DefaultValue attribute.
            If value.IsEmpty Then
                Me._SelectedTabColor = SystemColors.Highlight
            Else
                Me._SelectedTabColor = value
            End If
            ' The derived shades must be rebuilt before any repaint, because Me_DrawItem reads
            ' only the shades and never this color.
            SetTabColor(Me._SelectedTabColor)
            If _onCreate Then
                Me.Invalidate()
            End If
        End Set
    End Property
    Private _SelectedTabColor As Color = SystemColors.Highlight

    ''' <summary>
    ''' Four shades of the selected color. Bright, Light and Dark fill the selected tab, and Hover
    ''' with Light fills a hovered unselected tab.
    ''' </summary>
    Private _Tab_BrightColor As Color
    Private _Tab_HoverColor As Color
    Private _Tab_LightColor As Color
    Private _Tab_DarkColor As Color
    ''' <summary>
    ''' _Tab_onMouse becomes True when the pointer first lands on a tab and becomes False on
    ''' MouseLeave. _Tab_onMouseIndex holds the hovered tab, with -1 meaning none.
    ''' </summary>
    Private _Tab_onMouse As Boolean
    Private _Tab_onMouseIndex As Integer = -1
    ''' <summary>
    ''' Raised by Deselected so that the following SelectedIndexChanged knows to resume the layout
    ''' that Deselected suspended.
    ''' </summary>
    Private _Tab_onDeSelected As Boolean
    ''' <summary>
    ''' One rectangle per tab index, as last passed to Me_DrawItem. Placeholders stay empty until
    ''' the tab is first drawn.
    ''' </summary>
    Private _TabBounds As New List(Of Rectangle)

    ''' <summary>
    ''' Appends an empty placeholder. The real bounds arrive on the tab's next DrawItem.
    ''' </summary>
    Public Sub BoundsAdd()
        _TabBounds.Add(New Rectangle(0, 0, 0, 0))
    End Sub
    ''' <summary>
    ''' An index equal to TabCount is accepted, which appends. The check uses TabCount at the moment
    ''' of the call.
    ''' </summary>
    Public Sub BoundsInsert(ByVal index As Integer)
        If index < 0 OrElse index > Me.TabCount Then Throw New IndexOutOfRangeException
        _TabBounds.Insert(index, New Rectangle(0, 0, 0, 0))
    End Sub
    ''' <summary>
    ''' Valid range is 0 to TabCount - 1. For example, with 3 tabs the indexes 0, 1 and 2 pass.
    ''' </summary>
    Public Sub BoundsRemoveAt(ByVal index As Integer)
        If index < 0 OrElse index > (Me.TabCount - 1) Then Throw New IndexOutOfRangeException
        _TabBounds.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Each shade comes from ColorEx.IncreaseBrightness with a factor from 0.95 down to 0.75.
    ''' </summary>
    Private Sub SetTabColor(ByVal c As Color)
        _Tab_BrightColor = ColorEx.IncreaseBrightness(c, 0.95F)
        _Tab_HoverColor = ColorEx.IncreaseBrightness(c, 0.925F)
        _Tab_LightColor = ColorEx.IncreaseBrightness(c, 0.9F)
        _Tab_DarkColor = ColorEx.IncreaseBrightness(c, 0.75F)
    End Sub


    <DebuggerStepThrough()> _
    Public Sub New()
        ' OwnerDrawFixed makes DrawItem fire for every tab. With Multiline several rows can
        ' appear, which the first-tab test in Me_DrawItem accounts for.
        DrawMode = TabDrawMode.OwnerDrawFixed
        Multiline = True
        ' The field initializer does not pass through the property setter, so the shades are built
        ' here.
        SetTabColor(Me._SelectedTabColor)
    End Sub

    ''' <summary>
    ''' In the designer this returns without calling the base method. Otherwise, on the first call
    ''' only, it adds one placeholder per existing tab, so 3 pages give entries 0 to 2.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        If Me.DesignMode Then Exit Sub
        If _onCreate Then MyBase.OnCreateControl() : Exit Sub
        _onCreate = True
        For i As Integer = 1 To Me.TabCount
            _TabBounds.Add(New Rectangle(0, 0, 0, 0))
        Next i
        MyBase.OnCreateControl()
    End Sub


    ''' <summary>
    ''' Only the first tab whose stored rectangle contains the pointer is handled. If no rectangle
    ''' contains it, the hover state is left unchanged.
    ''' </summary>
    Private Sub Me_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If Me.DesignMode Then Exit Sub
        Dim pos As Point = e.Location
        For i As Integer = 0 To Me.TabCount - 1
            If _TabBounds(i).Contains(pos) Then
                ' The old index is kept in m because the field is cleared to -1 first, so that tab
                ' repaints as not hovered.
                Dim m As Integer = _Tab_onMouseIndex
                If _Tab_onMouse Then
                    If _Tab_onMouseIndex = i Then Exit Sub
                    If _Tab_onMouseIndex <> -1 Then
                        ' Convert.ToInt32(True) is 1, which equals DrawItemState.Selected, so the
                        ' selected tab is redrawn as selected. False gives 0, which is None.
                        Dim d As DrawItemState = CType(Convert.ToInt32(_Tab_onMouseIndex = Me.SelectedIndex), DrawItemState)
                        _Tab_onMouseIndex = -1
                        Dim gm As Graphics = CreateGraphics
                        Me_DrawItem(Me, New DrawItemEventArgs(gm, Font, _TabBounds(m), m, d))
                        gm.Dispose()
                    End If
                Else
                    _Tab_onMouse = True
                End If
                ' The new index is stored before drawing so that Me_DrawItem paints this tab with
                ' the hover colors.
                Dim ds As DrawItemState = CType(Convert.ToInt32(i = Me.SelectedIndex), DrawItemState)
                _Tab_onMouseIndex = i
                Dim g As Graphics = Me.CreateGraphics
                Me_DrawItem(Me, New DrawItemEventArgs(g, Me.Font, _TabBounds(i), i, ds))
                g.Dispose()
                Exit For
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Repaints the hovered tab as normal, clearing the index first just as MouseMove does.
    ''' </summary>
    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
        If _Tab_onMouseIndex <> -1 Then
            Dim d As DrawItemState = CType(Convert.ToInt32(_Tab_onMouseIndex = Me.SelectedIndex), DrawItemState)
            Dim i As Integer = _Tab_onMouseIndex
            _Tab_onMouseIndex = -1
            Dim g As Graphics = Me.CreateGraphics
            Me_DrawItem(Me, New DrawItemEventArgs(g, Me.Font, _TabBounds(i), i, d))
            g.Dispose()
        End If
        _Tab_onMouse = False
    End Sub

    ''' <summary>
    ''' Key presses with Alt held are marked handled and their character suppressed.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.Alt Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Me_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
        If _Tab_onDeSelected Then
            _Tab_onDeSelected = False
            Me.ResumeLayout(False)
        End If
    End Sub
    ''' <summary>
    ''' Layout is suspended only when the switch happens while the pointer is over the tabs. The
    ''' flag pairs this suspend with exactly one ResumeLayout(False) in SelectedIndexChanged.
    ''' </summary>
    Private Sub Me_Deselected(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles Me.Deselected
        If Not _Tab_onMouse Then Exit Sub
        _Tab_onDeSelected = True
        Me.SuspendLayout()
    End Sub


    ''' <summary>
    ''' Runs from the DrawItem event and also directly from the mouse handlers. It records the
    ''' bounds, computes the frame, fill and text rectangles for the alignment and state, then fills
    ''' a gradient, draws the edge and centers the trimmed page text.
    ''' </summary>
    Private Sub Me_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles Me.DrawItem

        Dim tc As TabControl = DirectCast(sender, TabControl)
        Dim bounds As Rectangle = e.Bounds
        Dim x As Integer = bounds.X, y As Integer = bounds.Y, w As Integer = bounds.Width, h As Integer = bounds.Height
        Dim bline As Rectangle, br1 As Rectangle, textRect As Rectangle
        Dim cl As Color, isline As Boolean
        Dim cb As New ColorBlend
        Dim b1 As LinearGradientBrush, lgm As LinearGradientMode, b2 As Brush, sf As StringFormat, first As Boolean, pn As Pen

        If Not Me.DesignMode Then
            _TabBounds(e.Index) = e.Bounds
        End If

        ' The selected tab first overdraws the edge line next to the page with SystemPens.Control,
        ' so the tab appears joined to its page.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            'タブが選択されている場合

            'タブの上辺の罫線を消す
            Select Case Me.Alignment
                Case TabAlignment.Top
                    bline = New Rectangle(x + 1, y + h - 2, w - 4, 1)
                Case TabAlignment.Bottom
                    bline = New Rectangle(x + 1, y, w - 4, 1)
                Case TabAlignment.Left
                    bline = New Rectangle(x + w - 2, y + 2, 1, h - 5)
                Case TabAlignment.Right
                    bline = New Rectangle(x, y + 1, 1, h - 4)
            End Select
            e.Graphics.DrawRectangle(SystemPens.Control, bline)

            'コントロールの背景色に近い適当な色の罫線を引く
            '選択されているタブの一つ左隣のタブの罫線を消す
            first = e.Index = 0
            If Not first AndAlso Me.RowCount > 1 Then
                ' Top and Bottom are 0 and 1 in TabAlignment, so this test means horizontal tabs.
                If Me.Alignment < TabAlignment.Left Then
                    first = x = 0
                Else
                    first = y = 0
                End If
            End If
            ' The first tab's frame is inset 2 pixels more. For Top, the frame starts at x + 4
            ' with width w - 7, against x + 2 and w - 5 otherwise.
            If first Then
                Select Case Me.Alignment
                    Case TabAlignment.Top
                        bline = New Rectangle(x + 4, y + 2, w - 7, h - 3)
                        br1 = New Rectangle(x + 5, y + 3, w - 9, h - 4)
                        textRect = New Rectangle(x + 1, y + 3, w, h)
                    Case TabAlignment.Bottom
                        bline = New Rectangle(x + 4, y, w - 7, h - 3)
                        br1 = New Rectangle(x + 5, y, w - 9, h - 4)
                        textRect = New Rectangle(x + 1, y, w, h)
                    Case TabAlignment.Left
                        bline = New Rectangle(x + 2, y + 4, w - 3, h - 7)
                        br1 = New Rectangle(x + 3, y + 5, w - 4, h - 9)
                        textRect = New Rectangle(x - 1, y, w, h)
                    Case TabAlignment.Right
                        bline = New Rectangle(x, y + 4, w - 3, h - 7)
                        br1 = New Rectangle(x, y + 5, w - 4, h - 9)
                        textRect = New Rectangle(x - 4, y, w, h)
                End Select
            Else
                Select Case Me.Alignment
                    Case TabAlignment.Top
                        bline = New Rectangle(x + 2, y + 2, w - 5, h - 3)
                        br1 = New Rectangle(x + 3, y + 3, w - 7, h - 4)
                        textRect = New Rectangle(x, y + 3, w, h)
                    Case TabAlignment.Bottom
                        bline = New Rectangle(x + 2, y, w - 5, h - 3)
                        br1 = New Rectangle(x + 3, y, w - 7, h - 4)
                        textRect = New Rectangle(x, y, w, h)
                    Case TabAlignment.Left
                        bline = New Rectangle(x + 2, y + 2, w - 3, h - 5)
                        br1 = New Rectangle(x + 3, y + 3, w - 4, h - 7)
                        textRect = New Rectangle(x - 1, y, w, h)
                    Case TabAlignment.Right
                        bline = New Rectangle(x, y + 2, w - 3, h - 5)
                        br1 = New Rectangle(x, y + 3, w - 4, h - 7)
                        textRect = New Rectangle(x - 4, y, w, h)
                End Select
            End If

            ' A tab reaching the far edge is narrowed. In Normal mode with Width 300, a tab at x
            ' 250 with w 49 gives 299 >= 299, so the frame shrinks by 1. In FillToRight it shrinks
            ' by 2 and the text moves back 1.
            If Not Me.SizeMode = TabSizeMode.Fixed Then
                If Me.Alignment < TabAlignment.Left Then
                    'SizeMode=FillToRightのTabAppearance=Flat時に右端のページを選択すると
                    '2ドットずれるのを補正する
                    If Me.SizeMode = TabSizeMode.Normal Then
                        If x + w >= Me.Width - 1 Then
                            bline.Width -= 1
                            br1.Width -= 1
                        End If
                    Else
                        If x + w >= Me.Width Then
                            bline.Width -= 2
                            br1.Width -= 2
                            textRect.X -= 1
                        End If
                    End If
                Else
                    If Me.SizeMode = TabSizeMode.Normal Then
                        If y + h >= Me.Height - 1 Then
                            bline.Height -= 1
                            br1.Height -= 1
                        End If
                    Else
                        If y + h >= Me.Height Then
                            bline.Height -= 2
                            br1.Height -= 2
                            textRect.Y -= 1
                        End If
                    End If
                End If
            End If

            ' The frame is drawn in the page's back color.
            pn = New Pen(tc.TabPages(e.Index).BackColor)
            e.Graphics.DrawRectangle(pn, bline)
            pn.Dispose()

            ' Three stops for the selected tab: Bright at the top, Light at 40% and Dark at the
            ' bottom.
            cb.Positions = New Single() {0.0F, 0.4F, 1.0F}
            cb.Colors = New Color() {(_Tab_BrightColor), (_Tab_LightColor), (_Tab_DarkColor)}
        Else
            'タブが選択されていない場合

            Select Case Me.Alignment
                Case TabAlignment.Top
                    br1 = New Rectangle(x, y + 2, w - 1, h - 1)
                    textRect = New Rectangle(x, y + 3, w, h)
                Case TabAlignment.Bottom
                    br1 = New Rectangle(x, y - 1, w - 1, h - 1)
                    textRect = New Rectangle(x, y, w, h)
                Case TabAlignment.Left
                    br1 = New Rectangle(x + 2, y, w - 1, h - 1)
                    textRect = New Rectangle(x - 1, y - 1, w, h)
                Case TabAlignment.Right
                    br1 = New Rectangle(x - 1, y, w - 2, h - 1)
                    textRect = New Rectangle(x - 4, y - 1, w, h)
            End Select
            ' Unselected tabs get a single line along the top of their fill, in cl.
            isline = True

            cb.Positions = New Single() {0.0F, 1.0F}

            ' The hovered tab uses the Hover-to-Light gradient, and all other unselected tabs use
            ' the system control colors.
            If Me._Tab_onMouse AndAlso e.Index = Me._Tab_onMouseIndex Then
                cl = _Tab_HoverColor
                cb.Colors = New Color() {(_Tab_HoverColor), (_Tab_LightColor)}
            Else
                cl = SystemColors.ControlLightLight
                cb.Colors = New Color() {(SystemColors.ControlLightLight), (SystemColors.Control)}
            End If
        End If
        ' Side tabs use diagonal gradients and horizontal tabs use vertical ones.
        Select Case Me.Alignment
            Case TabAlignment.Left
                lgm = LinearGradientMode.ForwardDiagonal
            Case TabAlignment.Right
                lgm = LinearGradientMode.BackwardDiagonal
            Case Else
                lgm = LinearGradientMode.Vertical
        End Select
        ' Black and White are placeholders. InterpolationColors replaces them with the blend
        ' above.
        b1 = New LinearGradientBrush(br1, Color.Black, Color.White, lgm)
        b1.InterpolationColors = cb
        e.Graphics.FillRectangle(b1, br1)

        ' Selected tabs are outlined in the selected color. Unselected tabs draw a line across the
        ' top row of br1 only.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            pn = New Pen(Me._SelectedTabColor)
            e.Graphics.DrawRectangle(pn, br1)
            pn.Dispose()
        Else
            If isline Then
                pn = New Pen(cl)
                e.Graphics.DrawLine(pn, br1.X, br1.Y, br1.X + br1.Width - 1, br1.Y)
                pn.Dispose()
            End If
        End If

        sf = New StringFormat
        ' Side tabs draw their text vertically, and all tabs draw it on one line, centered in
        ' textRect.
        If Me.Alignment < TabAlignment.Left Then
            sf.FormatFlags = StringFormatFlags.NoWrap
        Else
            sf.FormatFlags = StringFormatFlags.DirectionVertical Or StringFormatFlags.NoWrap
        End If
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center

        ' Hovered tab text is drawn in the selected color, and all other tab text in ControlText.
        If Me._Tab_onMouse AndAlso e.Index = Me._Tab_onMouseIndex Then
            b2 = New SolidBrush(Me._SelectedTabColor)
        Else
            b2 = New SolidBrush(SystemColors.ControlText)
        End If
        e.Graphics.DrawString(tc.TabPages(e.Index).Text.Trim, e.Font, b2, textRect, sf)

        b2.Dispose()
        sf.Dispose()
        b1.Dispose()
        b2 = Nothing
        sf = Nothing
        b1 = Nothing

    End Sub
End Class
