Public Class FormMainRulesTests
    Private Const Ini As String = "[Form]" & vbLf & "LogWriting=True" & vbLf

    ''' <summary>
    ''' Each rule of Cmb_File on "my fiLE name one.Txt", with "n" / "N" in the two text boxes, 2
    ''' characters for the count rules, the extension left as it is and the modified time
    ''' 2020-01-02 03:04:05; "" for the creation time, whose value comes from the file system.
    ''' </summary>
    <Theory>
    <InlineData(0, "my fiLE name one.Txt")>
    <InlineData(1, "MY FILE NAME ONE.Txt")>
    <InlineData(2, "my file name one.Txt")>
    <InlineData(4, "My file name one.Txt")>
    <InlineData(3, "My File Name One.Txt")>
    <InlineData(10, "nmy fiLE name one.Txt")>
    <InlineData(11, "my fiLE name onen.Txt")>
    <InlineData(20, "my fiLE Name one.Txt")>
    <InlineData(21, "my fiLE ame one.Txt")>
    <InlineData(30, "my fiLE Name oNe.Txt")>
    <InlineData(31, "my fiLE ame oe.Txt")>
    <InlineData(40, "my.Txt")>
    <InlineData(41, "fiLE name one.Txt")>
    <InlineData(50, "ne.Txt")>
    <InlineData(51, "my fiLE name o.Txt")>
    <InlineData(5, "")>
    <InlineData(6, "20200102-030405.Txt")>
    Public Sub Rule_RenamesTheSampleName(ByVal rule As Integer, ByVal expected As String)
        Using m As New MainForm(Ini)
            m.Drop("my fiLE name one.Txt")
            File.SetLastWriteTime(m.Item("my fiLE name one.Txt"), New Date(2020, 1, 2, 3, 4, 5))
            If rule = 5 Then expected = File.GetCreationTime(m.Item("my fiLE name one.Txt")).ToString("yyyyMMdd-HHmmss") & ".Txt"
            m.Frm.Cmb_Ext.SelectedIndex = 0
            m.Frm.Cmb_File.SelectedValue = rule
            m.Frm.Cmb_Text_1.Text = "n"
            m.Frm.Cmb_Text_2.Text = "N"
            m.Frm.Cmb_Num.SelectedIndex = 1
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
            End Using
            Assert.Equal({expected}, Directory.GetFiles(m.Work).Select(Function(f) Path.GetFileName(f)).ToArray())
        End Using
    End Sub

    ''' <summary>A keep rule with a count as large as the name keeps the whole name.</summary>
    <Theory>
    <InlineData(40)>
    <InlineData(50)>
    Public Sub Rule_KeepingAsManyAsTheNameHasKeepsIt(ByVal rule As Integer)
        Using m As New MainForm(Ini)
            m.Drop("ab.txt")
            m.Frm.Cmb_File.SelectedValue = rule
            m.Frm.Cmb_Num.SelectedIndex = 1
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
            End Using
            Assert.Equal({"ab.txt"}, Directory.GetFiles(m.Work).Select(Function(f) Path.GetFileName(f)).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' A taken name: Mono reports it with HRESULT 0x11, not ERROR_ALREADY_EXISTS (0x800700B7), so the
    ''' 名前修正 question is not reached; the error is shown and logged and the run stops (2).
    ''' </summary>
    <Fact>
    Public Sub NameUpdate_NameTaken()
        Using m As New MainForm(Ini)
            m.Drop("a.txt", "b.txt")
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.Close())
                Assert.Equal(2, CInt(Invoke(m.Frm, "NameUpdate", m.Item("a.txt"), m.Item("b.txt"), True)))
            End Using
            Assert.Equal("a.txt", File.ReadAllText(m.Item("a.txt")))
            Assert.Contains("NameUpdate" & vbTab, m.FileText("UserLib_Error.log"))
        End Using
    End Sub

    ''' <summary>
    ''' A missing file: with checks on, Yes skips (1) and No stops (2); with checks off (/c0) it is
    ''' skipped without a question.
    ''' </summary>
    <Fact>
    Public Sub NameUpdate_FileMissing()
        Using m As New MainForm(Ini)
            For Each answer As DialogResult In {DialogResult.Yes, DialogResult.No}
                Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = answer)
                    Assert.Equal(CInt(answer) - 5, CInt(Invoke(m.Frm, "NameUpdate", m.Item("gone.txt"), m.Item("x.txt"), True)))
                End Using
            Next
            SetField(m.Frm, "_List_ChckMode", 0)
            Assert.Equal(1, CInt(Invoke(m.Frm, "NameUpdate", m.Item("gone.txt"), m.Item("x.txt"), True)))
        End Using
    End Sub
End Class
