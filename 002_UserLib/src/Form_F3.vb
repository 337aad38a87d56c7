' A dialog that edits the read-only, hidden and system bits of a file attribute value. Show stores
' the name and value, runs the form modally, and writes back the new bits only when the result is
' OK. Load sets the check boxes before it attaches their handlers, so the starting values raise no
' change. It also records the starting bits and sets the resize limits. Resize then keeps the
' window between sizes built from the client size plus frame and caption.
Partial Public Class Form_F3

  Private _FormResizeFlag As Boolean '再設定中にResizeイベントが発生する為
  Private _MinClientWidth As Integer
  Private _MaxClientWidth As Integer
  Private _FixClientHeight As Integer
  Private _MinClientSize As Size
  Private _MaxClientSize As Size
  Private _Fname As String
  Private _Fattr As Integer
  Private _ChangeAttributes As Integer
  Private _BeforeAttributes As Integer

  Public Sub New()
    InitializeComponent()
    AddHandler Me.Load, AddressOf Me_Load
  End Sub

  Public Overloads Sub Show(ByVal Owner As IWin32Window, ByVal FileName As String, ByRef FileAttr As Integer)

    _Fname = FileName
    _Fattr = FileAttr

    Me.ShowDialog(Owner)
    If Me.DialogResult = Windows.Forms.DialogResult.OK Then
      ' Only bits 1, 2 and 4 come back. A caller value of 33 with Hidden then checked returns 3,
      ' so any other bits are replaced.
      FileAttr = _ChangeAttributes
    End If

  End Sub

  Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    Lbl_FileName.Text = _Fname
    ' -1 (several items) checks all three boxes; the first change then clears them.
    Chk_R.Checked = CBool(_Fattr And IO.FileAttributes.ReadOnly)
    Chk_H.Checked = CBool(_Fattr And IO.FileAttributes.Hidden)
    Chk_S.Checked = CBool(_Fattr And IO.FileAttributes.System)
    ' The mask keeps just the three shown bits, so 33 is stored as 1 and compares evenly with the
    ' value rebuilt from the boxes.
    _BeforeAttributes = If(_Fattr = -1, -1, _Fattr And 7)
    Btn_Ok.Visible = False
    AddHandler Chk_R.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
    AddHandler Chk_H.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
    AddHandler Chk_S.CheckedChanged, AddressOf Chk_RHS_CheckedChanged

    ' The height is fixed; the width runs from the design width to the screen width.
    _MinClientWidth = Me.ClientSize.Width
    _MaxClientWidth = Screen.GetWorkingArea(Me).Width
    _FixClientHeight = Me.ClientSize.Height
    _MinClientSize = New Size(_MinClientWidth, _FixClientHeight)
    _MaxClientSize = New Size(_MaxClientWidth, _FixClientHeight)
    ' Run once by hand before the handler is attached, so the limits hold from the opening size.
    Me_Resize(Me, e)
    AddHandler Me.Resize, AddressOf Me_Resize
    Me.Opacity = 1

  End Sub

  Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
    If _FormResizeFlag = True Then Exit Sub


    Dim ToCaption As Integer
    Dim ToFrame As Integer
    ' The frame is counted on both sides; the caption adds only to height.
    ToFrame = System.Windows.Forms.SystemInformation.FrameBorderSize.Width * 2
    ToCaption = System.Windows.Forms.SystemInformation.CaptionHeight + ToFrame
    Dim MinW, MinH, MaxW, MaxH As Integer
    MinW = _MinClientSize.Width + ToFrame
    MinH = _MinClientSize.Height + ToCaption
    ' A window sitting at the old minimum is moved to the new one. Setting Size raises Resize
    ' again, which the flag makes return at once.
    If Me.Size = Me.MinimumSize Then
      If MinW = Me.MinimumSize.Width AndAlso MinH = Me.MinimumSize.Height Then
      Else
        _FormResizeFlag = True
        Me.MinimumSize = New Size(MinW, MinH)
        Me.Size = Me.MinimumSize
        _FormResizeFlag = False
      End If
    Else
      If MinW = Me.MinimumSize.Width AndAlso MinH = Me.MinimumSize.Height Then
      Else
        Me.MinimumSize = New Size(MinW, MinH)
      End If
    End If

    MaxW = _MaxClientSize.Width + ToFrame
    MaxH = _MaxClientSize.Height + ToCaption
    ' Same pinning for a window sitting at the maximum.
    If Me.Size = Me.MaximumSize Then
      If MaxW = Me.MaximumSize.Width AndAlso MaxH = Me.MaximumSize.Height Then
      Else
        _FormResizeFlag = True
        Me.MaximumSize = New Size(MaxW, MaxH)
        Me.Size = Me.MaximumSize
        _FormResizeFlag = False
      End If
    Else
      If MaxW = Me.MaximumSize.Width AndAlso MaxH = Me.MaximumSize.Height Then
      Else
        Me.MaximumSize = New Size(MaxW, MaxH)
      End If
    End If
  End Sub

  Private Sub Chk_RHS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    If _BeforeAttributes = -1 Then
      ' -2 lets the clearing run only once, and it can never equal a rebuilt value of 0 to 7, so
      ' OK shows after the first change.
      _BeforeAttributes = -2
      ' Detached so that clearing the boxes does not re-enter this handler.
      RemoveHandler Chk_R.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
      RemoveHandler Chk_H.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
      RemoveHandler Chk_S.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
      Chk_R.Checked = False
      Chk_H.Checked = False
      Chk_S.Checked = False
      AddHandler Chk_R.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
      AddHandler Chk_H.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
      AddHandler Chk_S.CheckedChanged, AddressOf Chk_RHS_CheckedChanged
    End If
    ' Read-only, hidden and system weigh 1, 2 and 4, so R and S checked gives 5.
    _ChangeAttributes = Convert.ToInt32(Chk_R.Checked) + 2 * Convert.ToInt32(Chk_H.Checked) + 4 * Convert.ToInt32(Chk_S.Checked)
    Btn_Ok.Visible = _BeforeAttributes <> _ChangeAttributes
  End Sub

End Class
