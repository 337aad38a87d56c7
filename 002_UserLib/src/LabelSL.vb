' A single-line label control that draws its own text. Text is cleaned into a drawn string, sized
' to fit when AutoSize is on, centred vertically on the pixels the glyphs actually cover, and
' optionally trimmed horizontally to the inked columns. Layout changes run the same steps in
' order: SetTextRectangle places the text, SetRegion clips the control to that area with one-pixel
' cut corners, and Invalidate makes OnPaint redraw it. SetAutoSize and OnResize share the
' _onResize and _ResizeHandler flags to tell sizes set by the code from sizes set from outside,
' and to let AutoSize snap back without re-entering. Most property setters only store their values
' until OnCreateControl has run the first layout and set _onCreate.
Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Applied to the class, the attribute makes the debugger step over the members of this class
''' instead of into them.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class LabelSL
    Inherits UserControl

    ''' <summary>
    ''' The members are distinct single bits, so an alignment can be tested with And; 16 is Left,
    ''' the value TextAlign's DefaultValue(16) refers to.
    ''' </summary>
    Public Enum Alignment
        Left = 16
        Center = 32
        Right = 64
    End Enum

    ''' <summary>
    ''' Horizontal trim from AutoTrim, reset to zero on each SetTextRectangle. Left and Right are
    ''' columns that SetRegion cuts from the clip region's edges. Shift is how far the text
    ''' rectangle moves left, so a negative Shift moves it right.
    ''' </summary>
    Private Structure Trim
        Public Left As Integer
        Public Right As Integer
        Public Shift As Integer
    End Structure

#Region ""

    ''' <summary>
    ''' The Text setter cuts the drawn string to this many characters, while the raw Text keeps its
    ''' full length.
    ''' </summary>
    Private Const _TextLimitLength As Integer = 128

    Private Const _SideMargin As Integer = 2 '実文字列の左右側の余白
    Private Const _MinFixHeight As Integer = 6   '表示可能な最小のフォントサイズ

    ''' <summary>
    ''' Becomes True once OnCreateControl has done the first layout; before that the property
    ''' setters only store values and return.
    ''' </summary>
    Private _onCreate As Boolean
    ''' <summary>
    ''' Cleared just before the code sets Size itself. OnResize reads a cleared flag as an internal
    ''' resize, sets it back to True and only lays out. A True flag marks a resize from outside,
    ''' which AutoSize must undo.
    ''' </summary>
    Private _onResize As Boolean
    Private _onMouse As Boolean
    Private _onFocus As Boolean
    ''' <summary>
    ''' While False, OnResize returns at once; it is cleared around size changes made inside
    ''' OnResize and GetAutoTrim so they do not re-enter the layout.
    ''' </summary>
    Private _ResizeHandler As Boolean
    ''' <summary>
    ''' DPI scale set in OnCreateControl as DpiX / 96, e.g. 1.25 at 120 dpi. Multiplied by about 4/3
    ''' it gives pixels per point, and _FontPixelSize is the font's point size times that: a 9 pt
    ''' font at 96 dpi comes to about 12 px.
    ''' </summary>
    Private _FontSizeMpf As Single
    Private _FontSizeInPointsMpf As Single
    Private _FontPixelSize As Single
    ''' <summary>
    ''' Size taken at creation or last set from outside while AutoSize is off; turning AutoSize off
    ''' restores it.
    ''' </summary>
    Private _PushSize As Size
    ''' <summary>
    ''' Size AutoSize wants: the measured text plus Padding, with FixHeight replacing the height
    ''' when set; OnResize forces the control back to it.
    ''' </summary>
    Private _PushAutoSize As Size
    ''' <summary>
    ''' Measured text size rounded up, without Padding; kept so a Padding change can resize without
    ''' measuring again.
    ''' </summary>
    Private _BaseAutoSize As Size
    Private _Trim As Trim
    ''' <summary>
    ''' Vertical offset added to the text rectangle so the inked rows sit centred; computed by
    ''' GetAutoVerticalAdjust.
    ''' </summary>
    Private _AutoVerticalAdjust As Integer
    ''' <summary>
    ''' Width of the inked columns plus _SideMargin on each side, set by GetAutoTrim.
    ''' </summary>
    Private _TextWidth As Integer

    ''' <summary>
    ''' Text as drawn: trimmed, without CR or LF, and cut to _TextLimitLength. When empty, nothing
    ''' is painted and no trim or vertical adjust is computed.
    ''' </summary>
    Private _DrawText As String = ""
    ''' <summary>
    ''' TextAlign mirrored for RightToLeft by SetDrawTextAlign; layout and painting read this, not
    ''' _TextAlign.
    ''' </summary>
    Private _DrawTextAlign As Alignment = Alignment.Left
    ''' <summary>
    ''' Where OnPaint draws the text: the area inside Padding, moved by the trim shift and the
    ''' vertical adjust. The RectangleF copy is what DrawString receives.
    ''' </summary>
    Private _DrawTextRectangle As Rectangle
    Private _DrawTextRectangleF As RectangleF

    ''' <summary>
    ''' Backing fields of the hidden properties below; their setters keep the value here only and do
    ''' not pass it to the base control.
    ''' </summary>
    Private _AutoValidate As Windows.Forms.AutoValidate
    Private _ImeMode As Windows.Forms.ImeMode
    Private _AutoScroll As Boolean
    Private _AutoScrollMargin As Size
    Private _AutoScrollMinSize As Size
    Private _AutoSizeMode As Windows.Forms.AutoSizeMode
    Private _MinimumSize As Size
    Private _MaximumSize As Size
    Private _BorderStyle As Windows.Forms.BorderStyle
    Private _TabStop As Boolean
    Private _AllowClipboard As Boolean

    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    Overloads Property AutoValidate As Windows.Forms.AutoValidate
        Get
            Return Me._AutoValidate
        End Get
        Set(ByVal value As Windows.Forms.AutoValidate)
            Me._AutoValidate = value
        End Set
    End Property
    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    Overloads Property ImeMode As Windows.Forms.ImeMode
        Get
            Return Me._ImeMode
        End Get
        Set(ByVal value As Windows.Forms.ImeMode)
            Me._ImeMode = value
        End Set
    End Property


    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    Overloads Property AutoScroll As Boolean
        Get
            Return Me._AutoScroll
        End Get
        Set(ByVal value As Boolean)
            Me._AutoScroll = value
        End Set
    End Property

    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DefaultValue(GetType(Size), "0, 0")> _
    Overloads Property AutoScrollMargin As Size
        Get
            Return Me._AutoScrollMargin
        End Get
        Set(ByVal value As Size)
            Me._AutoScrollMargin = value
        End Set
    End Property

    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DefaultValue(GetType(Size), "0, 0")> _
    Overloads Property AutoScrollMinSize As Size
        Get
            Return Me._AutoScrollMinSize
        End Get
        Set(ByVal value As Size)
            Me._AutoScrollMinSize = value
        End Set
    End Property

    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DefaultValue(System.Windows.Forms.AutoSizeMode.GrowAndShrink)> _
    Overloads Property AutoSizeMode As Windows.Forms.AutoSizeMode
        Get
            Return Me._AutoSizeMode
        End Get
        Set(ByVal value As Windows.Forms.AutoSizeMode)
            Me._AutoSizeMode = value
        End Set
    End Property

    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DefaultValue(GetType(Size), "0, 0")> _
    Overloads Property MinimumSize As Size
        Get
            Return Me._MinimumSize
        End Get
        Set(ByVal value As Size)
            Me._MinimumSize = value
        End Set
    End Property

    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
        <System.ComponentModel.DefaultValue(GetType(Size), "0, 0")> _
    Overloads Property MaximumSize As Size
        Get
            Return Me._MaximumSize
        End Get
        Set(ByVal value As Size)
            Me._MaximumSize = value
        End Set
    End Property


    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    Overloads Property BorderStyle As Windows.Forms.BorderStyle
        Get
            Return Me._BorderStyle
        End Get
        Set(ByVal value As Windows.Forms.BorderStyle)
            Me._BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' (API) 非表示プロパティ―
    ''' </summary>
    ''' <remarks>ユーザーが設定する機能を実装していません</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    Overloads Property TabStop As Boolean
        Get
            ' The constructor sets the base TabStop to False and makes the control unselectable;
            ' this property only reads and writes _TabStop.
            Return Me._TabStop
        End Get
        Set(ByVal value As Boolean)
            Me._TabStop = value
        End Set
    End Property

    ''' <summary>
    ''' (Original) 文字列プロパティ
    ''' </summary>
    ''' <remarks>対象プロパティ―のTextアクセスをフックするために設けられたプロパティ</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    Overloads Property TextValue As String
        Get
            ' Returns the raw Text, not the cleaned drawn string; setting goes through Text so the
            ' same cleanup, relayout and TextChanged apply.
            Return Me._Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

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

#End Region

#Region "[Property] 表示 - AutoEllipsis プロパティ"
    <System.ComponentModel.Category("動作")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("ラベル コントロールの幅を超えるテキストの自動処理を有効にします。")> _
    Public Property AutoEllipsis As Boolean
        Get
            Return Me._AutoEllipsis
        End Get
        Set(ByVal value As Boolean)
            Me._AutoEllipsis = value
            ' Only a repaint follows, since SetStringFormat reads the flag on each paint; the text
            ' rectangle is not recomputed.
            If Not Me._onCreate Then
                Return
            End If
            Me.Invalidate()
        End Set
    End Property
    Private _AutoEllipsis As Boolean
#End Region

#Region "[Poperty] 動作 - DoubleBuffering プロパティ"
    Private _DoubleBuffering As Boolean = True
    ''' <summary><para>
    ''' コントロールの再描画処理をバッファリングするかを決定します。
    '''</para></summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("ダブルバッファリングの有効／無効を設定します。")> _
    <System.ComponentModel.Category("動作")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DoubleBuffering As Boolean
        Get
            Return Me._DoubleBuffering
        End Get
        Set(ByVal value As Boolean)
            Me._DoubleBuffering = value
            ' Also sets the inherited DoubleBuffered, so the value reaches the base control's
            ' painting and not only this field.
            Me.DoubleBuffered = value
        End Set
    End Property
#End Region

#Region "[Property] 配置 - LockedCorrection プロパティー"
    Private _LockedCorrection As Boolean
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("動作")> _
    Public Property LockedCorrection As Boolean
        Get
            Return Me._LockedCorrection
        End Get
        Set(ByVal value As Boolean)
            ' When True, a Text change only repaints and keeps the current size and text
            ' rectangle; see the Text setter.
            Me._LockedCorrection = value
        End Set
    End Property
#End Region

#Region "[Property] 配置 - AutoSize プロパティ"
    Private _AutoSize As Boolean = True
    ''' <summary><para>
    ''' コントロールの自動サイズ変更機能が有効の場合は True、それ以外の場合は False です。既定値は True です。 
    ''' </para></summary>
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("コントロールが、その内容に合わせて自動的にサイズを変更するかどうかを指定します。")> _
    <System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.Repaint)> _
    <System.ComponentModel.Category("配置")> _
    Public Overrides Property AutoSize As Boolean
        Get
            Return Me._AutoSize
        End Get
        Set(ByVal value As Boolean)
            Me._AutoSize = value
            ' Before creation only the flag is stored; OnCreateControl sizes the control from it.
            If Not Me._onCreate Then
                Return
            End If

            If Me._AutoSize Then
                ' Measures the text again and sets Size to the fitted size; if the size changes,
                ' OnResize does the layout and sets _onResize back to True.
                Me.SetAutoSize(True)
            Else
                ' Clearing the flag first makes OnResize treat the restore as internal, so it does
                ' not overwrite _PushSize.
                Me._onResize = False
                Me.Size = Me._PushSize
            End If
            ' The flag is still False only if setting Size raised no resize, e.g. when the new
            ' size equals the current one; then the layout is done here and the flag is set back.
            If Not Me._onResize Then
                Me._onResize = True
                Me.SetTextRectangle(True)
                Me.SetRegion()
            End If

            ' Raises AutoSizeChanged through the base class after the new size and layout are in
            ' place.
            MyBase.OnAutoSizeChanged(New System.EventArgs())
        End Set
    End Property
#End Region

#Region "[Property] 配置 - AutoTrim プロパティ"
    Private _AutoTrim As Boolean
    <System.ComponentModel.Category("配置")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("AutoSize が True, TextAlign が Left の時、または、AutoSize が False, TextAlign が Right の時、ラベル先頭および末尾の余白を自動的にトリムするかどうかを指定します。")> _
    Public Property AutoTrim As Boolean
        Get
            Return Me._AutoTrim
        End Get
        Set(ByVal value As Boolean)
            Me._AutoTrim = value

            If Not Me._onCreate Then
                Return
            End If

            ' False reuses the current vertical adjust, since only the horizontal trim depends on
            ' AutoTrim; SetRegion then rebuilds the clip from the new trim.
            Me.SetTextRectangle(False)
            Me.SetRegion()
            Me.Invalidate()
        End Set
    End Property
#End Region

#Region "[Property] 配置 - FixHeight プロパティ"
    Private _FixHeight As Integer
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Description("AutoSize が True 時のラベルの高さを指定します。")> _
    <System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.Repaint)> _
    <System.ComponentModel.Category("配置")> _
    Public Property FixHeight As Integer
        Get
            Return Me._FixHeight
        End Get
        Set(ByVal value As Integer)
            ' Heights below _MinFixHeight switch the fixed height off, so 4 or -1 become 0 while 6
            ' is kept.
            If value < _MinFixHeight Then
                value = 0
            End If
            Me._FixHeight = value
            ' The fixed height only applies with AutoSize on, so only then is the text measured
            ' and the control resized again.
            If Me._onCreate AndAlso Me._AutoSize Then
                Me.AutoSize_Control(True)
            End If

        End Set
    End Property
#End Region

#Region "[Property] 配置 - Padding プロパティ"
    Private _Padding As Windows.Forms.Padding
    <System.ComponentModel.DefaultValue(GetType(Padding), "0,0,0,0")> _
    <System.ComponentModel.Description("コントロールの内部スペースを指定します。")> _
    <System.ComponentModel.Category("配置")> _
    Public Shadows Property Padding As Padding
        Get
            Return Me._Padding
        End Get
        Set(ByVal value As Padding)
            ' Shadows the base Padding, so the value lives only in _Padding, which is where the
            ' layout code reads it; the base control's Padding is not changed.
            Me._Padding = value
            If Not Me._onCreate Then
                Return
            End If

            ' False keeps the measured text size and only adds the new Padding before laying out
            ' again.
            Me.AutoSize_Control(False)
            ' Calls the base method directly, skipping the override below, which would run
            ' AutoSize_Control a second time.
            MyBase.OnPaddingChanged(New System.EventArgs())
        End Set
    End Property

#End Region

#Region "[Property] 表示 - Text プロパティ"
    Private _Text As String = ""
    Private _TextValue As String = ""
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.Repaint)> _
    <System.ComponentModel.Description("コントロールに関連付けされたテキストです。")> _
    <System.ComponentModel.Category("表示")> _
    <System.ComponentModel.DefaultValue("")> _
    Overloads Property Text As String
        Get
            Return Me._Text
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so the getter never returns Nothing.
            If value Is Nothing Then
                value = ""
            End If

            Me._Text = value
            Me._TextValue = value
            ' Example: "  AB" + CRLF + "CD  " is kept as Text but drawn as "ABCD". Line breaks are
            ' removed, not replaced with spaces, so the label stays on one line.
            Me._DrawText = value.Trim()
            If _DrawText.Length > 0 Then
                Me._DrawText = Me._DrawText.Replace(vbCr, "")
                Me._DrawText = Me._DrawText.Replace(vbLf, "")
            End If
            If Me._DrawText.Length > _TextLimitLength Then
                Me._DrawText = Me._DrawText.Substring(0, _TextLimitLength)
            End If

            ' Before creation nothing is laid out; OnCreateControl measures the text then.
            If Me._onCreate Then
                If Not Me._LockedCorrection Then
                    Me.AutoSize_Control(True)
                Else
                    Me.Invalidate()
                End If
            End If
            ' Raises the shadowing TextChanged on every set, also before creation and when the
            ' value is unchanged.
            RaiseEvent TextChanged(Me, New System.EventArgs())
        End Set
    End Property
    ''' <summary>
    ''' Shared relayout after a content change. With AutoSize on, it resizes first and lays out here
    ''' only if no OnResize did it; with AutoSize off, it keeps the size and redoes the text
    ''' rectangle, region and repaint. state goes to SetAutoSize: True measures the text again,
    ''' False only reapplies Padding and FixHeight.
    ''' </summary>
    Private Sub AutoSize_Control(ByVal state As Boolean)
        If Me._AutoSize Then
            Me.SetAutoSize(state)
            If Not Me._onResize Then
                Me.SetTextRectangle(True)
                Me.SetRegion()
                Me.Invalidate()
            End If
        Else
            Me.SetTextRectangle(True)
            Me.SetRegion()
            Me.Invalidate()
        End If
    End Sub


#End Region

#Region "[Property] 表示 - TextAlign プロパティ"
    <System.ComponentModel.Category("表示")> _
    <System.ComponentModel.DefaultValue(16)> _
    <System.ComponentModel.Description("コントロールに表示される文字列の配置です。")> _
    Overloads Property TextAlign As Alignment
        Get
            Return Me._TextAlign
        End Get
        Set(ByVal value As Alignment)
            Me._TextAlign = value
            ' The mirrored alignment is updated even before creation, so OnCreateControl and
            ' painting see the current value.
            Me.SetDrawTextAlign()
            If Not Me._onCreate Then
                Return
            End If
            ' Alignment only changes the layout through the trim, so without AutoTrim a repaint is
            ' enough; the vertical adjust is kept (False).
            If Me._AutoTrim Then
                Me.SetTextRectangle(False)
                Me.SetRegion()
            End If
            Me.Invalidate()
        End Set
    End Property
    Private _TextAlign As Alignment = Alignment.Left

    ''' <summary>
    ''' RightToLeft を考慮して DrawText 文字列の配置を決定する
    ''' </summary>
    Private Sub SetDrawTextAlign()
        ' In RightToLeft, Left and Right swap and Center stays, so TextAlign Left draws at the
        ' right edge.
        If Me.RightToLeft = Windows.Forms.RightToLeft.Yes Then
            If Me._TextAlign = Alignment.Left Then
                Me._DrawTextAlign = Alignment.Right
            ElseIf Me._TextAlign = Alignment.Right Then
                Me._DrawTextAlign = Alignment.Left
            Else
                Me._DrawTextAlign = Me._TextAlign
            End If
            Return
        End If
        Me._DrawTextAlign = Me._TextAlign
    End Sub

    ''' <summary>
    ''' Fills a StringFormat used by painting and both pixel scans. With state False the horizontal
    ''' alignment keeps the StringFormat default, Near, which is enough for the vertical scan.
    ''' Painting and AutoTrim pass True so the scan sees the text where it will be drawn.
    ''' </summary>
    Private Sub SetStringFormat(ByRef sf As StringFormat, Optional ByVal state As Boolean = False)
        If state Then
            If Me._DrawTextAlign = Alignment.Left Then
                sf.Alignment = StringAlignment.Near
            ElseIf Me._DrawTextAlign = Alignment.Center Then
                sf.Alignment = StringAlignment.Center
            Else
                sf.Alignment = StringAlignment.Far
            End If
        End If
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.Word
        If Me._AutoEllipsis Then
            ' Or-ing Word (2) with EllipsisCharacter (3) gives 3, which is EllipsisCharacter.
            sf.Trimming = sf.Trimming Or System.Drawing.StringTrimming.EllipsisCharacter
        End If
        ' LineLimit lays out only whole lines, so it is set only when the rectangle is at least
        ' one font height tall.
        If Me._DrawTextRectangle.Height >= Me.FontHeight Then
            sf.FormatFlags = StringFormatFlags.LineLimit
        End If
        If Me.RightToLeft = Windows.Forms.RightToLeft.Yes Then
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        End If
        ' An ampersand is not drawn and underlines the next character, and "&&" draws one
        ' ampersand.
        sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
    End Sub
#End Region

#Region "[Property] 表示 - HoverColor プロパティ"
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Highlight")> _
     <System.ComponentModel.Category("表示")> _
     <System.ComponentModel.Description("コントロール上にマウスカーソルがある時のホバー色を指定します。")> _
     Public Property HoverColor As Color
        Get
            Return Me._HoverColor
        End Get
        Set(ByVal value As Color)
            ' An empty colour falls back to the system Highlight colour, which is also the
            ' default.
            If value.IsEmpty Then
                Me._HoverColor = System.Drawing.SystemColors.Highlight
            Else
                Me._HoverColor = value
            End If

        End Set
    End Property
    Private _HoverColor As Color = System.Drawing.SystemColors.Highlight
#End Region

#Region "[Property] 表示 - HoverEffect プロパティ"
    <System.ComponentModel.Description("ラベル上にマウスカーソルがある時のホバー効果を使用するかを指定します。")> _
    <System.ComponentModel.Category("表示")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property HoverEffect As Boolean
        Get
            Return Me._HoverEffect
        End Get
        Set(ByVal value As Boolean)
            Me._HoverEffect = value
            If Not Me._onCreate Then
                Return
            End If
            If Me.Enabled Then
                'マウスポインタがラベル上にある時にプロパティが変更された時の為に
                Me._onMouse = Me.ClientRectangle.Contains(Me.PointToClient(System.Windows.Forms.Cursor.Position))
                If Me._onMouse Then
                    Me.Invalidate()
                End If
            Else
                ' A disabled label never shows the hover colour.
                Me._onMouse = False
            End If

        End Set
    End Property
    Private _HoverEffect As Boolean
#End Region

    ''' <summary>
    ''' Clips the control to the text area, from _Trim.Left across regionWidth columns, with the
    ''' four corner pixels cut off. Example with Trim.Left 0, width 54 and height 20: row 0 covers x
    ''' 1..52, rows 1..18 cover x 0..53, and row 19 covers x 1..52.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SetRegion()
        Dim regionHeight As Integer
        Dim path As System.Drawing.Drawing2D.GraphicsPath
        Dim regionWidth As Integer
        Dim baseWidth As Integer = Me.Width - Me._Trim.Left
        regionHeight = Me.Height
        ' The right trim applies only with both AutoTrim and AutoSize. A negative Right would make
        ' the region wider than the control from Trim.Left, so it is capped at baseWidth.
        If Me._AutoTrim AndAlso Me._AutoSize Then
            regionWidth = baseWidth - Me._Trim.Right
            If regionWidth > baseWidth Then
                regionWidth = baseWidth
            End If
        Else
            regionWidth = baseWidth
        End If
        path = New System.Drawing.Drawing2D.GraphicsPath()
        path.AddRectangle(New Rectangle(Me._Trim.Left + 1, 0, regionWidth - 2, 1))
        path.AddRectangle(New Rectangle(Me._Trim.Left, 1, regionWidth, regionHeight - 2))
        path.AddRectangle(New Rectangle(Me._Trim.Left + 1, regionHeight - 1, regionWidth - 2, 1))
        ' The three rectangles do not overlap, so the path fills as their union.
        Me.Region = New System.Drawing.Region(path)
        path.Dispose()
        path = Nothing
    End Sub

    ''' <summary>
    ''' 描画文字列の大きさに Padding を加えた AutoSize 時のサイズを求め、コントロールをその大きさにします。
    ''' </summary>
    ''' <remarks>state が False の時は文字列を測り直さず、前回の大きさ (_BaseAutoSize) を使います。</remarks>
    Private Sub SetAutoSize(ByVal state As Boolean)
        If state Then
            Dim g As Graphics = Me.CreateGraphics()
            ' Size.Ceiling rounds each dimension up, e.g. 53.2 x 14.6 becomes 54 x 15, so the text
            ' never gets less room than measured.
            Me._BaseAutoSize = Size.Ceiling(g.MeasureString(Me._DrawText, Me.Font))
            g.Dispose()
        End If
        ' Example: text 54 x 15 with Padding 2 on every side gives 58 x 19; a FixHeight of 24
        ' would make it 58 x 24.
        Me._PushAutoSize = New Size(Me._BaseAutoSize.Width + Me._Padding.Horizontal, Me._BaseAutoSize.Height + Me._Padding.Vertical)
        If Me._FixHeight > 0 Then
            Me._PushAutoSize.Height = Me._FixHeight
        End If
        ' OnResize consumes the cleared flag. If the size does not change it stays false, and the
        ' caller does the layout.
        Me._onResize = False
        Me.Size = Me._PushAutoSize
    End Sub

    ''' <summary>
    ''' Padding の内側を描画文字列の範囲とし、縦位置の補正と AutoTrim のトリムを反映します。
    ''' </summary>
    ''' <remarks>state が False の時は縦位置の補正値を求め直しません。</remarks>
    Private Sub SetTextRectangle(ByVal state As Boolean)
        ' Example: a 58 x 19 control with Padding 2 gives the rectangle (2, 2, 54, 15) before trim
        ' and vertical adjust.
        Me._DrawTextRectangle = New Rectangle(Me._Padding.Left, Me._Padding.Top, Me.Width - Me._Padding.Horizontal, Me.Height - Me._Padding.Vertical)
        If state Then
            Me.GetAutoVerticalAdjust(Me._DrawTextRectangle.Width, Me._DrawTextRectangle.Height)
        End If
        ' The trim is reset each time, so turning AutoTrim off or changing the text drops the old
        ' trim.
        Me._Trim = New Trim()
        If Me._AutoTrim Then
            Me.GetAutoTrim(Me._DrawTextRectangle.Width, Me._DrawTextRectangle.Height)
        End If
        ' Shift moves the text left by its value and the vertical adjust moves it down. SetRegion,
        ' called after this by every caller, reads the same _Trim.
        Me._DrawTextRectangle.Offset(-Me._Trim.Shift, Me._AutoVerticalAdjust)
        Me._DrawTextRectangleF = Me._DrawTextRectangle
    End Sub

    ''' <summary>
    ''' 描画文字列の縦方向の位置補正値を求めます。
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub GetAutoVerticalAdjust(ByVal w As Integer, ByVal h As Integer)
        ' Runs only with text and a rectangle over 4 pixels in each direction, and the alignment
        ' test passes for each of the three Alignment values; otherwise the adjust is 0.
        If Me._DrawText.Length > 0 AndAlso (Me._DrawTextAlign And (Alignment.Left Or Alignment.Center Or Alignment.Right)) <> 0 _
               AndAlso w > 4 AndAlso h > 4 Then
            Dim bmp As New Bitmap(w, h)
            Dim g As Graphics = System.Drawing.Graphics.FromImage(bmp)
            ' The blank reference colour is read before drawing, so any pixel that differs
            ' afterwards counts as ink, anti-aliased edge pixels included.
            Dim blankColor As Color = bmp.GetPixel(0, 0)

            Dim sf As New StringFormat
            SetStringFormat(sf)

            ' Drawn with the same font and the same centred line alignment as painting, so the
            ' inked rows found here are where the glyphs land before any adjust.
            g.DrawString(Me._DrawText, Me.Font, Brushes.White, New RectangleF(0, 0, w, h), sf)
            Dim baseColor As Integer = blankColor.ToArgb()
            Dim rw As Integer = -1
            Dim rh As Integer = -1
            ' Scans rows from the top for the first inked row, which goes into rw, with one
            ' GetPixel call per pixel, so the cost grows with w times h.
            For hh As Integer = 0 To h - 1
                For ww As Integer = 0 To w - 1
                    If bmp.GetPixel(ww, hh).ToArgb() <> baseColor Then
                        rw = hh
                        Exit For
                    End If
                Next
                If rw >= 0 Then
                    Exit For
                End If
            Next

            If rw = -1 Then
                Me._AutoVerticalAdjust = 0
            Else
                ' Scans upward from the bottom, stopping at rw, for the last inked row, which goes
                ' into rh.
                For hh As Integer = h - 1 To rw Step -1
                    For ww As Integer = 0 To w - 1
                        If bmp.GetPixel(ww, hh).ToArgb <> baseColor Then
                            rh = hh
                            Exit For
                        End If
                    Next
                    If rh >= 0 Then
                        Exit For
                    End If
                Next

                ' sv is the ink height, and the adjust moves the ink's top to (h - sv + 1) \ 2.
                ' Example: h 20 and ink rows 3..14 give sv 12, free space 8, target top 4 and
                ' adjust 1, leaving 4 blank rows above and below. Ink that fills the height gets
                ' no adjust.
                Dim sv As Integer = rh - rw + 1
                If h <= sv Then
                    Me._AutoVerticalAdjust = 0
                Else
                    Dim i As Integer = h - sv
                    Me._AutoVerticalAdjust = (i + 1) \ 2 - rw
                End If
            End If
            sf.Dispose() : g.Dispose() : bmp.Dispose()
            sf = Nothing : g = Nothing : bmp = Nothing
        Else
            Me._AutoVerticalAdjust = 0
        End If
    End Sub

    ''' <summary>
    ''' Finds the first and last inked columns of the text drawn with the painting alignment and
    ''' turns them into _Trim and _TextWidth. Bitmap needs w and h above zero. With blank text or no
    ''' ink, _Trim stays as SetTextRectangle reset it.
    ''' </summary>
    Private Sub GetAutoTrim(ByVal w As Integer, ByVal h As Integer)
        If Me._DrawText.Trim().Length = 0 Then
            Return
        End If
        Dim bmp As New Bitmap(w, h)

        Dim g As Graphics = System.Drawing.Graphics.FromImage(bmp)
        Dim blankColor As Color = bmp.GetPixel(0, 0)

        Dim sf As New StringFormat()
        SetStringFormat(sf, True)

        g.DrawString(Me._DrawText, Me.Font, Brushes.White, New RectangleF(0, 0, w, h), sf)
        Dim baseColor As Integer = blankColor.ToArgb()
        Dim rangeW0 As Integer = -1
        Dim rangeW1 As Integer = -1
        ' Scans columns from the left, each top to bottom, for the first inked one; the next loop
        ' scans from the right for the last.
        For ww As Integer = 0 To w - 1
            For hh As Integer = 0 To h - 1
                Dim col As Color = bmp.GetPixel(ww, hh)
                If col.ToArgb() <> baseColor Then
                    rangeW0 = ww
                    Exit For
                End If
            Next
            If rangeW0 >= 0 Then
                Exit For
            End If
        Next
        If rangeW0 <> -1 Then
            For ww As Integer = w - 1 To 0 Step -1
                For hh As Integer = 0 To h - 1
                    Dim col As Color = bmp.GetPixel(ww, hh)
                    If col.ToArgb() <> baseColor Then
                        rangeW1 = ww
                        Exit For
                    End If
                Next
                If rangeW1 >= 0 Then
                    Exit For
                End If
            Next
        End If
        sf.Dispose() : g.Dispose() : bmp.Dispose()
        sf = Nothing : g = Nothing : bmp = Nothing

        If rangeW0 = -1 Then
            Return
        End If

        ' Example: w 100 with ink in columns 10..59 gives 50 + 2 + 2 = 54.
        Me._TextWidth = rangeW1 - rangeW0 + 1 + _SideMargin + _SideMargin
        ' Center has no case, so centred text keeps a zero trim and only _TextWidth changes.
        Select Case Me._DrawTextAlign
            Case Alignment.Left
                ' Example with w 100 and ink in columns 10..59: Shift is 10 - 2 = 8, so the ink
                ' starts at column 2. Right is 99 - 59 - 2 + 8 = 46, so the region keeps 100 - 46
                ' = 54 columns and ends two columns after the ink.
                Me._Trim.Shift = rangeW0 - _SideMargin
                Me._Trim.Right = (w - 1) - rangeW1 - _SideMargin + Me._Trim.Shift
                ' A negative Right means the ink plus margin does not fit, so the control is
                ' widened by that amount with OnResize suppressed, and SetRegion caps the region
                ' width.
                If Me._Trim.Right < 0 Then
                    Me._ResizeHandler = False
                    Me.Width -= Me._Trim.Right
                    Me._ResizeHandler = True
                End If
            Case Alignment.Right
                ' Example with w 100 and ink in columns 40..89: Shift is -(99 - 89 - 2) = -8,
                ' which moves the text right so the ink ends at column 97. Left is 40 - 2 + 8 =
                ' 46, so the region starts two columns before the ink. A negative Left is clamped
                ' to 0.
                Me._Trim.Shift = -((w - 1) - rangeW1 - _SideMargin)
                Me._Trim.Left = rangeW0 - _SideMargin - Me._Trim.Shift
                If Me._Trim.Left < 0 Then
                    Me._Trim.Left = 0
                End If
        End Select

    End Sub

    Public Sub New()
        InitializeComponent()
        ' Turns the base TabStop off and makes the control unselectable, so the label is not a
        ' focus target.
        MyBase.TabStop = False
        Me.SetStyle(ControlStyles.Selectable, False)
    End Sub
    ''' <summary>
    ''' Runs the one-time setup: DPI scale, first AutoSize, alignment, text rectangle and region,
    ''' then marks the control created. Later calls only reach the base method.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        If Me._onCreate Then
            MyBase.OnCreateControl()
            Return
        End If
        Dim g As Graphics = Me.CreateGraphics()
        Me._FontSizeMpf = g.DpiX / 96 '（小数表示対応用）
        g.Dispose()
        ' 1.333334 is about 96 / 72, pixels per point at 96 dpi, so at 144 dpi the factor is 1.5 x
        ' 1.333334, about 2.
        Me._FontSizeInPointsMpf = Me._FontSizeMpf * 1.333334F
        Me._FontPixelSize = Me.Font.SizeInPoints * Me._FontSizeInPointsMpf
        ' The size from before AutoSize changes it is kept, so turning AutoSize off later returns
        ' to it.
        Me._PushSize = Me.Size
        If Me._AutoSize Then
            Me.SetAutoSize(True)
        End If
        Me.SetDrawTextAlign()
        Me.SetTextRectangle(True)
        Me.SetRegion()
        ' The flags are set only after the first layout, and _onResize True makes the next resize
        ' count as one from outside.
        Me._onCreate = True
        Me._onResize = True
        Me._ResizeHandler = True

        ' The handlers are added once, behind the _onCreate guard; font and RightToLeft set before
        ' creation are covered by the layout above.
        AddHandler MyBase.FontChanged, AddressOf Me_FontChanged
        AddHandler MyBase.RightToLeftChanged, AddressOf Me_RightToLeftChanged
        MyBase.OnCreateControl()
    End Sub

    ''' <summary>
    ''' Draws only the cleaned text, in the rectangle and format the layout prepared; with no text,
    ''' or a rectangle of 4 pixels or less in either direction, nothing is drawn. Colour is GrayText
    ''' when disabled, HoverColor when the mouse is over and HoverEffect is on, and ForeColor
    ''' otherwise.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim sf As New StringFormat
        Dim b As New SolidBrush(Color.Empty)
        If Me._DrawText.Length > 0 AndAlso Me._DrawTextRectangle.Width > 4 AndAlso Me._DrawTextRectangle.Height > 4 Then
            Me.SetStringFormat(sf, True)
            If Me.Enabled Then
                If Me._onMouse AndAlso Me._HoverEffect Then
                    b.Color = Me._HoverColor
                Else
                    b.Color = Me.ForeColor
                End If
            Else
                b.Color = SystemColors.GrayText
            End If
            e.Graphics.DrawString(Me._DrawText, Me.Font, b, Me._DrawTextRectangleF, sf)
        End If
        b.Dispose() : sf.Dispose()
        b = Nothing : sf = Nothing
    End Sub

    ''' <summary>
    ''' Lays out again after each size change. A cleared _onResize marks a size the code set, which
    ''' is accepted and the flag restored. Otherwise the size came from outside: with AutoSize it is
    ''' forced back to _PushAutoSize, and without AutoSize it becomes the new _PushSize.
    ''' _ResizeHandler is off around that assignment so the nested OnResize returns at once.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        If Not Me._ResizeHandler Then
            Return
        End If
        If Not Me._onResize Then
            Me._onResize = True
        Else
            Me._ResizeHandler = False
            If Me._AutoSize Then
                Me.Size = Me._PushAutoSize
            Else
                Me._PushSize = Me.Size
            End If
            Me._ResizeHandler = True
        End If
        Me.SetTextRectangle(True)
        Me.SetRegion()
        Me.Invalidate()
        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' Handles a change of the base Padding. The layout still reads the shadowing _Padding, and
    ''' False reuses the measured text size.
    ''' </summary>
    Protected Overrides Sub OnPaddingChanged(ByVal e As System.EventArgs)
        If Not Me._onCreate Then
            Return
        End If
        Me.AutoSize_Control(False)
        MyBase.OnPaddingChanged(e)
    End Sub

    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Raises only the shadowing MouseDown, with this control as sender; the base OnMouseDown is
    ''' not called.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseDown(Me, e)
    End Sub


    ''' <summary>
    ''' Mirrors the alignment again and recomputes the text rectangle with a fresh vertical adjust.
    ''' </summary>
    Private Sub Me_RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.SetDrawTextAlign()
        Me.SetTextRectangle(True)
    End Sub
    ''' <summary>
    ''' Recomputes the font's pixel size, then measures the text again, since a new font changes
    ''' both the fitted size and the inked rows.
    ''' </summary>
    Private Sub Me_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me._FontPixelSize = Me.Font.SizeInPoints * Me._FontSizeInPointsMpf
        Me.AutoSize_Control(True)
    End Sub

    ''' <summary>
    ''' Shadows the base event; the Text setter raises this one.
    ''' </summary>
    Public Shadows Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' On enable, _onMouse is set from the cursor position even when HoverEffect is off, and the
    ''' label repaints only if the effect is on; disabling always clears it.
    ''' </summary>
    Private Sub Me_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        If Me.Enabled Then
            If Me.ClientRectangle.Contains(Me.PointToClient(System.Windows.Forms.Cursor.Position)) Then
                Me._onMouse = True
                If Me._HoverEffect Then
                    Me.Invalidate()
                End If
            End If
        Else
            Me._onMouse = False
        End If
    End Sub


    ''' <summary>
    ''' MouseEnter and MouseLeave only track the mouse while HoverEffect is on; otherwise _onMouse
    ''' keeps its value.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        If Me._HoverEffect Then
            Me._onMouse = True
            Me.Invalidate()
        End If
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        If Me._HoverEffect Then
            Me._onMouse = False
            Me.Invalidate()
        End If
    End Sub

    Private Sub Me_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick
        If Me._AllowClipboard AndAlso Me._DrawText.Length > 0 Then
            ' Copies the drawn text, which is trimmed, has no line breaks and is at most 128
            ' characters, rather than the raw Text. A blank text copies nothing.
            System.Windows.Forms.Clipboard.SetText(Me._DrawText)
        End If
    End Sub

End Class
