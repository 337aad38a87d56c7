' Lets a user view and change a file's read-only, hidden and system attributes in a modal dialog
' whose window stretches only sideways. Show stores the name and incoming attribute value in
' fields, and Load fills the label and three check boxes from them. Each box change rebuilds a 0–7
' value and shows the Ok button only when it differs from the starting value. When the dialog
' closes with OK, Show writes that value back through its ByRef argument.
Imports AltTm.UserConst
Partial Public Class Form_F3
    ''' <summary>
    ''' Set while Me_Resize assigns Size itself, so the Resize event this raises returns at once
    ''' instead of re-entering.
    ''' </summary>
    Private _FormResizeFlag As Boolean
    Private _MinClientWidth As Integer
    Private _MaxClientWidth As Integer
    Private _FixClientHeight As Integer
    Private _MinClientSize As Size
    Private _MaxClientSize As Size
    Private _Fname As String
    Private _Fattr As Integer
    Private _ChangeAttributes As Integer
    ''' <summary>
    ''' Baseline compared against _ChangeAttributes; -1 means several items, -2 means the one-time
    ''' clearing has already run.
    ''' </summary>
    Private _BeforeAttributes As Integer

    ''' <summary>モーダルで表示</summary>
    Public Shadows Sub Show(Owner As IWin32Window, FileName As String, ByRef FileAttr As Integer)
        _Fname = FileName
        _Fattr = FileAttr
        Me.ShowDialog(Owner)

        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            FileAttr = _ChangeAttributes
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Call PreSetForm(Me)

        My.Application.ReadWriteModeSetting(Application.CompanyName, Application.ProductName, sender.Name)
        Lbl_FileName.Text = _Fname

        _BeforeAttributes = _Fattr
        Chk_R.Checked = (_Fattr And IO.FileAttributes.ReadOnly) > 0
        Chk_H.Checked = (_Fattr And IO.FileAttributes.Hidden) > 0
        Chk_S.Checked = (_Fattr And IO.FileAttributes.System) > 0
        ' -1 (several items, all three boxes ticked) makes the next tick change take the clearing
        ' path in Chk_RHS_CheckedChanged. A single item keeps its own bits, so Ok shows only on a
        ' change.
        _BeforeAttributes = If(_Fattr = -1, -1, _Fattr And 7)
        Btn_Ok.Visible = False

        ' The height is fixed; the width runs from the design width to the screen width.
        _MinClientWidth = Me.ClientSize.Width
        _MaxClientWidth = Screen.GetWorkingArea(Me).Width
        _FixClientHeight = Me.ClientSize.Height
        _MinClientSize = New Size(_MinClientWidth, _FixClientHeight)
        _MaxClientSize = New Size(_MaxClientWidth, _FixClientHeight)
        ' Applied once directly so the limits hold before the handler is attached; later resizes
        ' reach it through the event.
        Me_Resize(Me, e)
        AddHandler Me.Resize, AddressOf Me_Resize
    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim currentspace As Integer     'クリア領域からクライアント領域の差分
        Dim borderspace As Integer      '外枠幅
        Dim clientw As Integer          'クアアント幅
        Dim clienth As Integer          'クアアント高さ

        If _FormResizeFlag = True Then
            Exit Sub
        End If

        ' The frame border is doubled because it lies on both sides, and the vertical extra adds
        ' the caption height. For example, a 300×120 client with a border of 4 and a caption of 23
        ' gives a minimum outer size of 308×151.
        borderspace = SystemInformation.FrameBorderSize.Width * 2
        currentspace = SystemInformation.CaptionHeight + borderspace

        clientw = _MinClientSize.Width + borderspace
        clienth = _MinClientSize.Height + currentspace
        ' A window sitting at its minimum follows a new minimum. Otherwise only the limit
        ' changes.
        If Me.Size = Me.MinimumSize Then
            If clientw <> Me.MinimumSize.Width Or clienth <> Me.MinimumSize.Height Then
                _FormResizeFlag = True
                Me.MinimumSize = New Size(clientw, clienth)
                Me.Size = Me.MinimumSize
                _FormResizeFlag = False
            End If
        Else
            If clientw <> Me.MinimumSize.Width Or clienth <> Me.MinimumSize.Height Then
                Me.MinimumSize = New Size(clientw, clienth)
            End If
        End If

        clientw = _MaxClientSize.Width + borderspace
        clienth = _MaxClientSize.Height + currentspace
        If Me.Size = Me.MaximumSize Then
            If clientw <> Me.MaximumSize.Width Or clienth <> Me.MaximumSize.Height Then
                _FormResizeFlag = True
                Me.MaximumSize = New Size(clientw, clienth)
                Me.Size = Me.MaximumSize
                _FormResizeFlag = False
            End If
        Else
            If clientw <> Me.MaximumSize.Width Or clienth <> Me.MaximumSize.Height Then
                Me.MaximumSize = New Size(clientw, clienth)
            End If
        End If

    End Sub

    'チェックボックスのOn Off
    Private Sub Chk_RHS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_R.CheckedChanged, Chk_H.CheckedChanged, Chk_S.CheckedChanged
        If _BeforeAttributes = -1 Then
            ' -2 never equals a computed 0–7 value, so the clearing runs only on the first change
            ' and Ok stays visible afterwards.
            _BeforeAttributes = -2
            ' Handlers are detached while the boxes are cleared so those three changes do not
            ' re-enter this method.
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

        ' Convert.ToInt32 of a Boolean is 0 or 1, so the boxes map to bits 1, 2 and 4; for
        ' example, R and S ticked gives 1 + 4 = 5.
        _ChangeAttributes = Convert.ToInt32(Chk_R.Checked) + 2 * Convert.ToInt32(Chk_H.Checked) + 4 * Convert.ToInt32(Chk_S.Checked)
        Btn_Ok.Visible = _BeforeAttributes <> _ChangeAttributes
    End Sub
End Class
