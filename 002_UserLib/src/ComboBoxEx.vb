' Gives a combo box a flat two-tone border by overlaying a child PictureBox whose Region is a
' 2-pixel ring showing a frame bitmap, and by clipping the control's own Region to cut off its
' corner pixels. Setup happens on the first OnCreateControl. After that, Resize and
' SystemColorsChanged rebuild the points with SetDrawPoint before DrawFrame reads them, and that
' order must hold. The empty mouse enter, hover and leave overrides keep those events from being
' raised.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

<System.Diagnostics.DebuggerStepThrough()> _
Public Class ComboBoxEx
	Inherits System.Windows.Forms.ComboBox

	Private WithEvents Frame As System.Windows.Forms.PictureBox
	Private _onCreate, _onStyleChange As Boolean
	Private _FramePoint() As Drawing.Point

	''' <summary>
	''' Traces the dark outline clockwise as twelve points, stepping one pixel in at each corner so
	''' the outline matches the notched Region set in DrawFrame.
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
		' A zero width or height would make Bitmap throw, so nothing is redrawn in that case.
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
			' Frame gets a copy, so bmp can be disposed below. The old image is released only
			' after it has been replaced.
			Frame.Image = CType(bmp.Clone, Image)
			If Not oldImage Is Nothing Then oldImage.Dispose()

			gp.Dispose()
			gp = New GraphicsPath()
			gp.AddRectangle(New Rectangle(0, 0, bw, bh))
			' GraphicsPath fills in Alternate mode by default, so this inner rectangle becomes a
			' hole. Only a 2-pixel ring of Frame shows, and the combo box stays visible inside it.
			gp.AddRectangle(New Rectangle(2, 2, bw - 4, bh - 4))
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
		Frame = New PictureBox
		CType(Frame, System.ComponentModel.ISupportInitialize).BeginInit()
		SuspendLayout()

		Controls.Add(Frame)
		' Mono ignores the hole in Frame.Region, so there the frame would cover the combo box.
		Frame.Visible = Type.GetType("Mono.Runtime") Is Nothing
		' Mono draws an item's text only when a whole line of it fits the item, which text with
		' Japanese glyphs at some sizes (10.5pt) does not; there OnDrawItem draws the items.
		If Type.GetType("Mono.Runtime") IsNot Nothing Then DrawMode = DrawMode.OwnerDrawFixed

		CType(Frame, System.ComponentModel.ISupportInitialize).EndInit()
		ResumeLayout(False)
	End Sub

	Protected Overrides Sub OnCreateControl()
		If Application.RenderWithVisualStyles Then
			_onStyleChange = True
			ThemeEx.SetWindowTheme(Handle, "", "")
		End If

		' The flag limits setup and handler registration to the first call; later calls only reach
		' the base.
		If _onCreate Then
			MyBase.OnCreateControl()
			Return
		End If

		_onCreate = True

		Frame.Size = Size
		SetDrawPoint()
		DrawFrame()

		AddHandler Me.Resize, AddressOf Me_Resize
		AddHandler Me.SystemColorsChanged, AddressOf Me_SystemColorsChanged

		MyBase.OnCreateControl()
	End Sub

	Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
		e.DrawBackground()
		' Index is -1 when there is no item to draw, so only the background and focus rectangle
		' are painted. Text is grey while the control is disabled.
		If e.Index >= 0 Then e.Graphics.DrawString(GetItemText(Items(e.Index)), e.Font, New SolidBrush(If(Enabled, e.ForeColor, SystemColors.GrayText)), e.Bounds)
		e.DrawFocusRectangle()
		MyBase.OnDrawItem(e)
	End Sub

	Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
	End Sub

	Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
	End Sub
	Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
	End Sub

	Private Sub Me_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If Application.RenderWithVisualStyles Then
			' The flag limits the theme call to once per period with visual styles on. It is
			' cleared when styles are off, so turning them on later applies the call again.
			If _onStyleChange = False Then
				_onStyleChange = True
				ThemeEx.SetWindowTheme(Handle, "", "")
			End If
		Else
			_onStyleChange = False
		End If

		If Not Frame.Size = Size Then

			Frame.Size = Size
			SetDrawPoint()
		End If
		DrawFrame()
	End Sub

	Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
		Frame.Size = Size
		SetDrawPoint()
		DrawFrame()
		' A DropDown-style box without focus has its edit-text selection cleared after each
		' resize.
		If DropDownStyle = ComboBoxStyle.DropDown AndAlso Not Focused Then SelectionLength = 0
	End Sub

End Class
