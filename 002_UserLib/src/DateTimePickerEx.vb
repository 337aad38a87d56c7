' Wraps a DateTimePicker in a container that forwards the picker's main properties, mouse events
' and key events, and raises its own TextChanged and ValueChanged. Layout and color members are
' hidden from the property grid. Like ComboBoxEx, it overlays Frame, a 2-pixel ring PictureBox,
' for a flat border; this is set up on the first OnCreateControl and redrawn by SetDrawPoint then
' DrawFrame. The height is derived from the font in Me_Resize. Value and CalendarFont record
' whether they were set explicitly, so the ShouldSerialize and Reset methods persist only those.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Class DateTimePickerEx

	Private Declare Auto Function HideCaret Lib "USER32.DLL" Alias "HideCaret" (ByVal hwnd As IntPtr) As Integer
	Private Declare Auto Function ShowCaret Lib "USER32.DLL" Alias "ShowCaret" (ByVal hwnd As IntPtr) As Integer

	''' <summary>
	''' Raised from the inner picker's handlers below, with this control as sender, after Text has
	''' been copied.
	''' </summary>
	Public Event TextChanged(ByVal sender As Object, ByVal e As EventArgs)
	Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

	''' <summary>
	''' These auto-implemented properties shadow the base members and are hidden from the property
	''' grid. Assigning them through this type stores their own value and leaves the base member
	''' unchanged.
	''' </summary>
	<Browsable(False)> _
	Public Overloads Property AutoValidate() As System.Windows.Forms.AutoValidate
	<Browsable(False)> _
	Public Overloads Property AutoScroll() As Boolean
	<DefaultValue(GetType(System.Drawing.Size), "0, 0")> _
	<Browsable(False)> _
	Public Overloads Property AutoScrollMargin() As System.Drawing.Size
	<DefaultValue(GetType(System.Drawing.Size), "0, 0")> _
	<Browsable(False)> _
	Public Overloads Property AutoScrollMinSize() As System.Drawing.Size
	<Browsable(False)> _
	Public Overloads Property AutoSize() As Boolean
	<DefaultValue(System.Windows.Forms.AutoSizeMode.GrowAndShrink)> _
	<Browsable(False)> _
	Public Overloads Property AutoSizeMode() As System.Windows.Forms.AutoSizeMode

	<Browsable(False)> _
	Public Overloads Property Padding() As System.Windows.Forms.Padding
	<Browsable(False)> _
	Public Overloads Property BackColor() As System.Drawing.Color
	<Browsable(False)> _
	Public Overloads Property BackgroundImage() As System.Drawing.Image
	<DefaultValue(System.Windows.Forms.ImageLayout.None)> _
	<Browsable(False)> _
	Public Overloads Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
	<DefaultValue(System.Windows.Forms.BorderStyle.Fixed3D)> _
	<Browsable(False)> _
	Public Overloads Property BorderStyle() As System.Windows.Forms.BorderStyle
	<Browsable(False)> _
	Public Overloads Property ForeColor() As System.Drawing.Color

	<DefaultValue("")> _
	<Description("コントロールに表示される日付または時間の書式を設定するときに使用するカスタム書式設定文字列です。")> _
	<Category("動作")> _
	Public Property CustomFormat() As String
		Get
			Return DateTimePicker.CustomFormat
		End Get
		Set(ByVal value As String)
			DateTimePicker.CustomFormat = value
		End Set
	End Property

	''' <summary>
	''' True once Value has been assigned. ShouldSerializeValue returns it, so the designer writes
	''' Value only then; ResetValue clears it and sets the picker to the current time.
	''' </summary>
	Private _Set_Value As Boolean
	<Description("このコントロールの現在の日付/時間の値です。")> _
	<Category("動作")> _
	Public Overloads Property Value() As DateTime
		Get
			Return DateTimePicker.Value
		End Get
		Set(ByVal value As DateTime)
			_Set_Value = True
			DateTimePicker.Value = value
		End Set
	End Property
	Private Function ShouldSerializeValue() As Boolean
		Return _Set_Value
	End Function
	Private Sub ResetValue()
		_Set_Value = False
		DateTimePicker.Value = Now
	End Sub

	''' <summary>
	''' True only while a non-null font has been assigned. Otherwise _CalendarFont follows this
	''' control's Font.
	''' </summary>
	Private _Set_CalendarFont As Boolean
	Private _CalendarFont As System.Drawing.Font
	<Category("表示"), _
		Description("カレンダー表示に使用されるフォントです。")> _
	Public Property CalendarFont() As System.Drawing.Font
		Get
			Return _CalendarFont
		End Get
		Set(ByVal Value As System.Drawing.Font)
			' Nothing passes to the inner picker unchanged, while the getter reports this
			' control's Font instead.
			_Set_CalendarFont = IsNothing(Value) = False
			DateTimePicker.CalendarFont = Value
			If Value Is Nothing Then
				Value = Me.Font
			End If
			_CalendarFont = Value
		End Set

	End Property
	Private Function ShouldSerializeCalendarFont() As Boolean
		Return _Set_CalendarFont
	End Function
	Private Sub ResetCalendarFont()
		_Set_CalendarFont = False
		DateTimePicker.CalendarFont = Nothing
		_CalendarFont = Me.Font
	End Sub

	<Category("表示"), _
	Description("標準形式またはカスタム形式のどちらで日付と時間を表示するかを決定します。"), _
DefaultValue(System.Windows.Forms.DateTimePickerFormat.Long)> _
	Public Property Format() As System.Windows.Forms.DateTimePickerFormat
		Get
			Return DateTimePicker.Format
		End Get
		Set(ByVal value As System.Windows.Forms.DateTimePickerFormat)
			DateTimePicker.Format = value
		End Set
	End Property

	<Category("表示"), _
	Description("コントロール値の変更のために、ドロップダウン カレンダーではなく、スピン ボタンを表示するかを示します。"), _
	DefaultValue(False)> _
	Public Property ShowUpDown() As Boolean
		Get
			Return DateTimePicker.ShowUpDown
		End Get
		Set(ByVal value As Boolean)
			DateTimePicker.ShowUpDown = value
		End Set
	End Property
	''' <summary>
	''' Setting the opposite value first makes the inner picker switch modes even when state already
	''' equals the current setting.
	''' </summary>
	Public Sub ReSetShowUpDown(ByVal state As Boolean)
		DateTimePicker.ShowUpDown = Not state
		DateTimePicker.ShowUpDown = state
	End Sub

	''' <summary>
	''' Reads the leading integer of a string. Commas are dropped, then the regex takes optional
	''' whitespace, a sign and digits: "1,234kg" gives 1234 and " -12" gives -12. "abc" matches an
	''' empty string, which TryParse rejects, and values beyond Integer range also fail; both return
	''' 0.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Function StringToInt32(ByVal value As String) As Integer
		If String.IsNullOrEmpty(value) Then Return 0
		value = value.Replace(",", "")
		Dim ret As Integer
		Dim re As New System.Text.RegularExpressions.Regex("^(\s*)?[\+-]?\d*", System.Text.RegularExpressions.RegexOptions.None)
		Dim mc As System.Text.RegularExpressions.Match = re.Match(value)
		If mc.Success AndAlso Integer.TryParse(mc.Value, ret) Then
			Return ret
		Else
			Return 0
		End If
	End Function

	Private _onCreate As Boolean
	Private _FramePoint() As Drawing.Point
	''' <summary>
	''' Builds the same notched outline as ComboBoxEx. It must run after each size change and before
	''' DrawFrame.
	''' </summary>
	Private Sub SetDrawPoint()
		Dim w As Integer = Width, h As Integer = Height
		_FramePoint = New Point() { _
		New Point(1, 0), _
		New Point(w - 2, 0), _
		New Point(w - 2, 1), _
		New Point(w - 1, 1), _
		New Point(w - 1, h - 2), _
		New Point(w - 2, h - 2), _
		New Point(w - 2, h - 1), _
		New Point(1, h - 1), _
		New Point(1, h - 2), _
		New Point(0, h - 2), _
		New Point(0, 1), _
		New Point(1, 1)}
	End Sub

	Private Sub DrawFrame()
		Dim bw As Integer = Width, bh As Integer = Height
		If bw >= 1 AndAlso bh >= 1 Then
			Dim gp As New GraphicsPath()
			gp.AddRectangle(New Rectangle(1, 0, bw - 2, 1))
			gp.AddRectangle(New Rectangle(0, 1, bw, bh - 2))
			gp.AddRectangle(New Rectangle(1, bh - 1, bw - 2, 1))
			Region = New Region(gp)

			Dim bmp As New Bitmap(bw, bh)
			Dim g As Graphics = Graphics.FromImage(bmp)
			g.DrawRectangle(SystemPens.ControlLightLight, 1, 1, bw - 3, bh - 3)
			g.DrawLines(SystemPens.ControlDark, _FramePoint)
			Dim oldImage As Image = Frame.Image
			Frame.Image = CType(bmp.Clone, Image)
			If Not oldImage Is Nothing Then oldImage.Dispose()

			gp.Dispose()
			gp = New GraphicsPath()
			gp.AddRectangle(New Rectangle(0, 0, bw, bh))
			gp.AddRectangle(New Rectangle(2, 2, bw - 4, bh - 4))
			' The inner rectangle is a hole under Alternate fill, leaving a 2-pixel ring of Frame
			' over the picker's edge.
			Frame.Region = New Region(gp)

			gp.Dispose()
			gp = Nothing
			g.Dispose()
			bmp.Dispose()
			g = Nothing
			bmp = Nothing
		End If
	End Sub

	Public Sub New()

		Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D

		InitializeComponent()

		' Keeps Frame above the inner picker so its ring is drawn over the picker's edge.
		Frame.BringToFront()
		' Mono ignores the hole in Frame.Region, so there the frame would cover the picker.
		Frame.Visible = Type.GetType("Mono.Runtime") Is Nothing
		' Mono draws the calendar's days only when a whole line of the font fits a day's cell, which
		' at some sizes (9pt, 10pt) it does not; there that limit is taken off the calendar's format.
		If Type.GetType("Mono.Runtime") IsNot Nothing Then
			' Reads the private month_calendar field and its centered_format StringFormat by
			' reflection. StringFormat is a class, so clearing LineLimit changes the calendar's
			' own instance.
			Dim bf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
			Dim mc As Object = DateTimePicker.GetType.GetField("month_calendar", bf).GetValue(DateTimePicker)
			Dim sf As StringFormat = CType(mc.GetType.GetField("centered_format", bf).GetValue(mc), StringFormat)
			sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.LineLimit
		End If

	End Sub
	Protected Overrides Sub OnCreateControl()
		' Setup and handler registration happen once; later calls only reach the base.
		If _onCreate Then
			MyBase.OnCreateControl()
			Return
		End If

		_onCreate = True

		Frame.Size = Size
		SetDrawPoint()
		DrawFrame()

		AddHandler Me.Resize, AddressOf Me_Resize
		' Font changes also go through Me_Resize, because the height is computed from Font.Height.
		AddHandler Me.FontChanged, AddressOf Me_Resize
		AddHandler Me.SystemColorsChanged, AddressOf Me_SystemColorsChanged

		MyBase.OnCreateControl()
	End Sub

	Private Sub Me_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		' Points are rebuilt only when the size differs. The bitmap is always redrawn because
		' SystemPens colors follow the system colors.
		If Not Frame.Size = Size Then
			Frame.Size = Size
			SetDrawPoint()
		End If
		DrawFrame()
	End Sub

	Private Sub Me_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
		' While CalendarFont has not been set explicitly, its reported value follows Font.
		If Not _Set_CalendarFont Then
			_CalendarFont = Font
		End If
	End Sub
	Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
		' Setting Height raises Resize, so the handler is detached around it to avoid re-entering
		' itself. For example, Font.Height 15 and a border height of 1 give 15 + 2 + 1 = 18.
		RemoveHandler Me.Resize, AddressOf Me_Resize
		Height = Font.Height + SystemInformation.FixedFrameBorderSize.Height * 2 + 1
		Frame.Size = Size
		SetDrawPoint()
		DrawFrame()
		AddHandler Me.Resize, AddressOf Me_Resize

	End Sub

	Private Sub Me_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
		' Focus passes to the inner picker so that keys reach it. Mono raises Enter again while the
		' picker is being selected, so a picker already active is not selected once more.
		If ActiveControl IsNot DateTimePicker Then DateTimePicker.Select()
	End Sub

	''' <summary>
	''' Forwarding the inner picker's mouse and key events lets code attached to this control
	''' receive them as its own.
	''' </summary>
	Private Sub DateTimePicker_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles DateTimePicker.MouseEnter
		Me.OnMouseEnter(e)
	End Sub

	Private Sub DateTimePicker_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles DateTimePicker.MouseLeave
		Me.OnMouseLeave(e)
	End Sub

	Private Sub DateTimePicker_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DateTimePicker.MouseDown
		OnMouseDown(e)
		' A middle click toggles between the drop-down calendar and spin buttons.
		If e.Button = Windows.Forms.MouseButtons.Middle Then
			DateTimePicker.ShowUpDown = Not DateTimePicker.ShowUpDown
		End If
	End Sub
	Private Sub DateTimePicker_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DateTimePicker.MouseWheel
		Me.OnMouseWheel(e)
		' Turns the wheel into Up or Down key presses for the focused picker, which step its
		' selected field. A zero or negative Delta counts as Down.
		If DateTimePicker.Focused Then
			If e.Delta > 0 Then
				SendKeys.SendWait("{UP}")
			Else
				SendKeys.SendWait("{DOWN}")
			End If
		End If
	End Sub

	Private Sub DateTimePicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DateTimePicker.KeyDown
		Me.OnKeyDown(e)
	End Sub

	Private Sub DateTimePicker_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker.KeyPress
		Me.OnKeyPress(e)
	End Sub

	Private Sub DateTimePicker_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker.TextChanged
		' Text mirrors the picker's text before the event is raised, so handlers that read Text
		' see the new value.
		Me.Text = DateTimePicker.Text
		RaiseEvent TextChanged(Me, e)
	End Sub
	Private Sub DateTimePicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker.ValueChanged
		Me.Text = DateTimePicker.Text
		RaiseEvent ValueChanged(Me, e)
	End Sub

End Class
