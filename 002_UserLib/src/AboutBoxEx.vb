''' <summary>
''' プログラムの名前、バージョン、著作権をアセンブリから読んで表示するバージョン情報フォームです。
''' </summary>
''' <remarks></remarks>
Public Class AboutBoxEx
    Inherits Form

    Private WithEvents Lbl_text As New Label
    Private WithEvents Btn_Ok As New ButtonEx

    Public Sub New()
        Lbl_text.AutoSize = True
        Lbl_text.BackColor = SystemColors.Window
        Lbl_text.Padding = New Padding(16)
        Btn_Ok.Text = "OK"
        Btn_Ok.Size = New Size(72, 26)
        Btn_Ok.HoverEffect = ButtonEx.Hover.Light
        Btn_Ok.DialogResult = DialogResult.OK
        Me.Controls.Add(Lbl_text)
        Me.Controls.Add(Btn_Ok)
        ' Enter and Esc both press the OK button, whose DialogResult closes the form when it is
        ' shown as a dialog.
        Me.AcceptButton = Btn_Ok
        Me.CancelButton = Btn_Ok
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.None
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'このクラスをコンパイルしたプログラムのアセンブリ
        Dim info As New ApplicationServices.AssemblyInfo(GetType(AboutBoxEx).Assembly)
        Me.Text = info.ProductName & " のバージョン情報"
        Lbl_text.Text = info.ProductName & vbCrLf & vbCrLf & "Version " & info.Version.ToString & vbCrLf & info.Copyright
        '本文の下に、ボタンの下段 (高さ 39) を置く
        Dim sz As Size = Lbl_text.PreferredSize
        ' The client width is at least 240. For example, a 180×90 label gives a 240×129 client
        ' area.
        Me.ClientSize = New Size(Math.Max(sz.Width, 240), sz.Height + 39)
        ' AutoSize must be turned off first. Otherwise the Size below would be replaced by the
        ' preferred size, and the window-colored background would not span the full width.
        Lbl_text.AutoSize = False
        Lbl_text.Size = New Size(Me.ClientSize.Width, sz.Height)
        ' The button sits 7 px from the right and 7 px below the text. At width 240, x is 240 - 72
        ' - 7 = 161.
        Btn_Ok.Location = New Point(Me.ClientSize.Width - Btn_Ok.Width - 7, Lbl_text.Height + 7)
    End Sub

End Class
