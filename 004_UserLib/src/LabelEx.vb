' A Label that can switch its text color to a hover color while the pointer is over it, draws its
' own border, cuts off its corner pixels and controls what double-click leaves on the clipboard.
' Its handlers share flags: _onCreate holds back all color work until OnCreateControl has stored
' the starting color, _EventCancel keeps the class's own ForeColor writes from being taken as user
' changes, and _onMouse records hover. Restoring writes _LabelColor, or Nothing when _DefaultColor
' says the label matched its parent, so the color follows the parent again.
Imports System.Drawing.Drawing2D

<System.Diagnostics.DebuggerStepThrough()> _
Public Class LabelEx
    Inherits Label

    Private _LabelColor As Color
    Private _HoverColor As Color = SystemColors.Highlight
    Private _HoverEffect As Boolean
    Private _AllowClipboard As Boolean
    ''' <summary>
    ''' The setter below stores only this field and leaves the base Label's border as it is; OnPaint
    ''' reads it to draw the border itself.
    ''' </summary>
    Private _BorderStyle As BorderStyle
    Private _onCreate As Boolean
    Private _onMouse As Boolean
    Private _EventCancel As Boolean
    Private _DefaultColor As Boolean
    ''' <summary>
    ''' Clipboard text saved on each click when copying is not allowed, so the double-click handler
    ''' can put it back.
    ''' </summary>
    Private _PushClipBoardText As String

    <System.ComponentModel.Description("ダブルクリック時のクリップボードへのコピーを許可するかを決定します。")> _
    <System.ComponentModel.Category("動作")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property AllowClipboard As Boolean
        Get
            Return Me._AllowClipboard
        End Get
        Set(ByVal value As Boolean)
            Me._AllowClipboard = value
        End Set
    End Property

    <System.ComponentModel.Category("表示")> _
    <System.ComponentModel.DefaultValue(0)> _
    Public Shadows Property BorderStyle As BorderStyle
        Get
            Return Me._BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            Me._BorderStyle = value
        End Set
    End Property

    <System.ComponentModel.Description("ボタン上にマウスカーソルがある時のホバー色を指定します。")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "Highlight")> _
    <System.ComponentModel.Category("表示")> _
    Public Property HoverColor As Color
        Get
            Return _HoverColor
        End Get
        Set(ByVal value As Color)
            ' An empty color falls back to Highlight, so the hover color is never Empty.
            If value.IsEmpty Then
                _HoverColor = SystemColors.Highlight
            Else
                _HoverColor = value
            End If
        End Set
    End Property

    <System.ComponentModel.Description("ラベル上にマウスカーソルがある時のホバー効果を使用するかを指定します。")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("表示")> _
    Public Property HoverEffect As Boolean
        Get
            Return Me._HoverEffect
        End Get
        Set(ByVal value As Boolean)
            Me._HoverEffect = value
            ' Before creation only the flag is stored, because _LabelColor has not yet been
            ' captured.
            If Not Me._onCreate Then
                Exit Property
            End If
            Me._EventCancel = True
            If Me.Enabled Then
                If value Then
                    ' Cursor.Position is in screen coordinates; converting it lets hover show at
                    ' once when the effect is switched on while the pointer is already over the
                    ' label.
                    Me._onMouse = Me.ClientRectangle.Contains(Me.PointToClient(Cursor.Position))
                    If Me._onMouse Then
                        Me.ForeColor = Me._HoverColor
                        ' Raises MouseMove with no buttons at client point (0,0).
                        Me.OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
                    End If
                Else
                    Me._onMouse = False
                End If
            Else
                Me._onMouse = False
            End If
            If Not Me._onMouse Then
                If Me._DefaultColor Then
                    Me.ForeColor = Nothing
                Else
                    Me.ForeColor = Me._LabelColor
                End If
            End If
            Me._EventCancel = False
        End Set
    End Property

    <System.ComponentModel.Description("ラベルの色を取得します。")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "ControlText")> _
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("表示")> _
    Public ReadOnly Property LabelColor As Color
        Get
            Return _LabelColor
        End Get
    End Property


    ''' <summary>
    ''' Keeps every pixel except the four corners; for a 100x20 label the top row covers x 1 to 98,
    ''' rows 1 to 18 are full width and row 19 covers x 1 to 98 again.
    ''' </summary>
    Private Sub SetRegion()
        Dim regionWidth As Integer = Me.Width
        Dim regionHeight As Integer = Me.Height
        Dim path As New GraphicsPath
        path.AddRectangle(New Rectangle(1, 0, regionWidth - 2, 1))
        path.AddRectangle(New Rectangle(0, 1, regionWidth, regionHeight - 2))
        path.AddRectangle(New Rectangle(1, regionHeight - 1, regionWidth - 2, 1))
        Me.Region = New Region(path)
        path.Dispose()
        path = Nothing
    End Sub
    Protected Overrides Sub OnCreateControl()
        ' Only the first call captures colors, sets the region and attaches Resize, so later calls
        ' add no second handler.
        If Me._onCreate Then
            MyBase.OnCreateControl()
            Exit Sub
        End If
        Me._onCreate = True
        _LabelColor = Me.ForeColor
        ' A label whose color equals its parent's is treated as inheriting it.
        Me._DefaultColor = (Me.ForeColor = Me.Parent.ForeColor)
        SetRegion()
        AddHandler Me.Resize, AddressOf Me.Me_Resize
        MyBase.OnCreateControl()
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim pen As Pen
        Dim right As Integer = Me.Width - 1
        Dim bottom As Integer = Me.Height - 1
        pen = New Pen(SystemColors.ControlDark)
        If (Me.BorderStyle <> BorderStyle.None) Then
            ' Dark line down the left and across the top, stepping in one pixel at the top-left to
            ' follow the corner cut by SetRegion.
            e.Graphics.DrawLines(pen, New Point() {New Point(0, bottom - 1), New Point(0, 1), New Point(1, 1), New Point(1, 0), New Point(right - 1, 0)})
            ' Fixed3D draws the right and bottom edges light for a sunken look; FixedSingle keeps
            ' the dark pen on all sides.
            If (Me.BorderStyle = BorderStyle.Fixed3D) Then
                pen.Dispose()
                pen = New Pen(SystemColors.ControlLightLight)
            End If
            e.Graphics.DrawLines(pen, New Point() {New Point(right - 1, 1), New Point(right, 1), New Point(right, bottom - 1), New Point(right - 1, bottom - 1), New Point(right - 1, bottom), New Point(1, bottom), New Point(1, bottom - 1)})
        End If
        pen.Dispose()
        pen = Nothing
    End Sub

    Private Sub Me_ForeColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ForeColorChanged
        ' Changes made by this class's own hover or restore code must not overwrite the stored
        ' label color.
        If Me._EventCancel Then Exit Sub
        If Not Me._onCreate Then Exit Sub
        Me._EventCancel = True
        ' A user-set color becomes the new color to restore; while hovered the hover color is put
        ' back at once, so the new color shows after the pointer leaves.
        Me._DefaultColor = (Me.ForeColor = Me.Parent.ForeColor)
        _LabelColor = Me.ForeColor
        If Me._HoverEffect Then
            If Me._onMouse Then
                Me.ForeColor = Me._HoverColor
            Else
                If Me._DefaultColor Then
                    ' Writing Nothing keeps a parent-matching color following the parent.
                    Me.ForeColor = Nothing
                End If
            End If
        Else
            If Me._DefaultColor Then
                Me.ForeColor = Nothing
            End If
        End If
        Me._EventCancel = False
    End Sub

    Private Sub Me_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.EnabledChanged
        ' Without the hover effect ForeColor is never switched, so nothing needs restoring.
        If Not Me._HoverEffect Then Exit Sub
        Me._EventCancel = True
        If Me.Enabled Then
            Me._onMouse = Me.ClientRectangle.Contains(Me.PointToClient(Cursor.Position))
            If Me._onMouse Then
                Me.ForeColor = Me._HoverColor
                Me.OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
            End If
        Else
            Me._onMouse = False
            ' Disabling drops hover and restores the stored color.
            If Me._DefaultColor Then
                Me.ForeColor = Nothing
            Else
                Me.ForeColor = Me._LabelColor
            End If
        End If
        Me._EventCancel = False
    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs)
        SetRegion()
    End Sub

    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseEnter
        If Not Me._HoverEffect Then Exit Sub
        ' Setting _onMouse lets a ForeColor change made during hover keep the hover color showing.
        Me._onMouse = True
        Me._EventCancel = True
        Me.ForeColor = Me._HoverColor
        Me._EventCancel = False
    End Sub

    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
        If Not Me._HoverEffect Then Exit Sub
        ' Restores exactly as the HoverEffect setter does when the pointer is off the label.
        Me._onMouse = False
        Me._EventCancel = True
        If Me._DefaultColor Then
            Me.ForeColor = Nothing
        Else
            Me.ForeColor = Me._LabelColor
        End If
        Me._EventCancel = False
    End Sub

    Private Sub Me_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        ' Only when copying is not allowed is the current clipboard text saved for the
        ' double-click handler.
        If Me._AllowClipboard Then Exit Sub
        _PushClipBoardText = Clipboard.GetText
    End Sub

    Private Sub Me_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        If Me._AllowClipboard Then
            ' Under visual styles the native label already copies its text on double-click, so
            ' this explicit copy only runs without them.
            ' Clipboard.SetText rejects an empty string, so an empty label copies nothing.
            If Not Application.RenderWithVisualStyles AndAlso Me.Text <> "" Then Clipboard.SetText(Me.Text)
            Exit Sub
        End If
        ' Without visual styles nothing was copied, so the clipboard is left as it is.
        If Not Application.RenderWithVisualStyles Then Exit Sub
        ' If no text was saved, the clipboard is cleared rather than left holding the label's
        ' text.
        If String.IsNullOrEmpty(_PushClipBoardText) Then
            Clipboard.Clear()
            Exit Sub
        End If
        Clipboard.SetText(_PushClipBoardText)
    End Sub


End Class
