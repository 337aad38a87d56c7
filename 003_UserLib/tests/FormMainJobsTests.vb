''' <summary>
''' The timestamp program's list jobs, started through Form_Main's handlers as its events start them,
''' on files in a temporary folder.
''' </summary>
Public Class FormMainJobsTests
    Implements IDisposable

    Private ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly Frm As New Form_Main

    Public Sub New()
        File.WriteAllText(CStr(GetField(Frm, "_ini_File")), "[Form]" & vbLf)
        Frm.Show()
        Application.DoEvents()
        SetField(Frm, "_LogFileWriting", True)
        Frm.Lbl_CheckLamp.Visible = False       ' no completion message
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Frm.Close()
        Frm.Dispose()
        For Each name As String In {"_ini_File", "_Log_File", "_UndoFile"}
            File.Delete(CStr(GetField(Frm, name)))
        Next
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>A file in the temporary folder, last written at 2010/01/01 00:00:00.</summary>
    Private Function MakeFile(name As String) As String
        Dim p As String = Path.Combine(Dir, name)
        File.WriteAllText(p, name)
        File.SetLastWriteTime(p, New DateTime(2010, 1, 1))
        Return p
    End Function

    Private Sub Drop(ParamArray paths() As String)
        Invoke(Frm, "Me_DragDrop", Frm, New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Private Sub Exec()
        Frm.Pck_Date.Value = New DateTime(2001, 2, 3)
        Frm.Pck_Time.Value = New DateTime(2001, 2, 3, 4, 5, 6)
        Invoke(Frm, "Me_KeyDown", Frm, New KeyEventArgs(Keys.Enter))      ' Enter: 変換
    End Sub

    ''' <summary>The list's paths, top to bottom.</summary>
    Private Function Items() As String()
        Return Frm.ListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    ''' <summary>Does the action on the modal dialog of type T once it is open.</summary>
    Private Sub OnDialog(Of T As Form)(action As Action(Of T))
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso x IsNot Frm)
                                If f Is Nothing Then Return
                                tm.Dispose()
                                action(f)
                            End Sub
        tm.Start()
    End Sub

    <Fact>
    Public Sub Drop_AddsFilesAndFolderInAllMode()
        Invoke(Frm, "Btn_FileMode_MouseDown", Frm.Btn_FileMode, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
        Dim sub1 As String = Directory.CreateDirectory(Path.Combine(Dir, "sub")).FullName
        Drop(MakeFile("a.txt"), MakeFile("b.txt"), sub1)
        Assert.Equal(3, Frm.ListView.Items.Count)
        Assert.Equal(1, Frm.ListView.Items(2).ImageIndex)
        Assert.True(Frm.Btn_Exec.Enabled)
    End Sub

    ''' <summary>
    ''' 変換: each file gets the picked date and time plus the step times its place, its row the
    ''' success colour and the new times; the undo file and the log block are written.
    ''' </summary>
    <Fact>
    Public Sub Exec_ChangesTimesWithStep_WritesUndoAndLog()
        Dim a As String = MakeFile("a.txt"), b As String = MakeFile("b.txt")
        Drop(a, b)
        Frm.Txt_Time_Ajst.Value = 90
        Exec()
        Assert.Equal(New DateTime(2001, 2, 3, 4, 5, 6), File.GetLastWriteTime(a))
        Assert.Equal(New DateTime(2001, 2, 3, 4, 6, 36), File.GetLastWriteTime(b))
        Assert.Equal("2001/02/03 04:06:36", Frm.ListView.Items(1).SubItems(3).Text)
        Assert.Equal(GetField(Frm, "_BackColorSuccess"), Frm.ListView.Items(0).SubItems(1).BackColor)
        Assert.True(Frm.Btn_Undo.Enabled)
        Dim undo() As String = File.ReadAllLines(CStr(GetField(Frm, "_UndoFile")))(0).Split(ControlChars.Tab)
        Assert.Equal({"0", a, "2010/01/01 00:00:00", "2001/02/03 04:05:06"}, {undo(0), undo(1), undo(3), undo(5)})
        Dim log() As String = File.ReadAllLines(CStr(GetField(Frm, "_Log_File")))
        Assert.Matches("^-- .* : Change 2 items --$", log(0))
        Assert.Equal({a, "  to"}, {log(1), log(3)})
    End Sub

    <Fact>
    Public Sub Undo_PutsOldTimesBack()
        Dim a As String = MakeFile("a.txt")
        Drop(a)
        Exec()
        OnDialog(Of MessageBoxEx)(Sub(f) f.Close())
        Invoke(Frm, "Btn_Undo_Click", Frm.Btn_Undo, EventArgs.Empty)
        Assert.Equal(New DateTime(2010, 1, 1), File.GetLastWriteTime(a))
        Assert.Equal(GetField(Frm, "_BackColorUndo"), Frm.ListView.Items(0).SubItems(1).BackColor)
        Assert.Matches(" : Undo ", File.ReadAllLines(CStr(GetField(Frm, "_Log_File")))(0))
    End Sub

    ''' <summary>Btn_Make: the modified time takes the creation time, whatever the pickers hold.</summary>
    <Fact>
    Public Sub Exec_CopiesCreationTimeOntoModifiedTime()
        Dim a As String = MakeFile("a.txt")
        Drop(a)
        Invoke(Frm, "Btn_Make_Click", Frm.Btn_Make, EventArgs.Empty)
        Exec()
        Assert.Equal(File.GetCreationTime(a), File.GetLastWriteTime(a))
    End Sub

    ''' <summary>F5 drops items whose file is gone (two in a row); Ctrl+A and Delete empty the list.</summary>
    <Fact>
    Public Sub ListKeys_RefreshSelectAllAndDelete()
        Dim b As String = MakeFile("b.txt"), c As String = MakeFile("c.txt")
        Drop(MakeFile("a.txt"), b, c)
        File.Delete(b)
        File.Delete(c)
        For Each key As Keys In {Keys.F5, Keys.Control Or Keys.A, Keys.Delete}
            Invoke(Frm, "ListView_KeyDown", Frm.ListView, New KeyEventArgs(key))
            If key = Keys.F5 Then Assert.Equal(1, Frm.ListView.Items.Count)
        Next
        Assert.Equal(0, Frm.ListView.Items.Count)
        Assert.False(Frm.Btn_Erase.Enabled)
    End Sub

    ''' <summary>Delete with the middle two of four rows selected, the lower one focused, removes just those two.</summary>
    <Fact>
    Public Sub DeleteKey_RemovesPartOfTheList()
        Dim a As String = MakeFile("a.txt"), d As String = MakeFile("d.txt")
        Drop(a, MakeFile("b.txt"), MakeFile("c.txt"), d)
        Frm.ListView.SelectedItems.Clear()
        Frm.ListView.Items(1).Selected = True
        Frm.ListView.Items(2).Selected = True
        Frm.ListView.Items(2).Focused = True
        Invoke(Frm, "ListView_KeyDown", Frm.ListView, New KeyEventArgs(Keys.Delete))
        Assert.Equal({a, d}, Items())
        Assert.Equal({d}, Frm.ListView.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    ''' <summary>A row dragged down lands just before the unselected row it is dropped on.</summary>
    <Fact>
    Public Sub ListDrag_RowLandsBeforeTheTarget()
        Dim p() As String = {"b2", "c3", "e5", "a1", "d4"}.Select(AddressOf MakeFile).ToArray
        Drop(p)
        Frm.ListView.SelectedItems.Clear()
        Frm.ListView.Items(0).Selected = True
        Dim r As Rectangle = Frm.ListView.Items(3).Bounds
        Dim pt As Point = Frm.ListView.PointToScreen(New Point(r.X + 5, r.Y + r.Height \ 2))
        Invoke(Frm, "ListView_DragDrop", Frm.ListView, New DragEventArgs(Nothing, 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Equal({p(1), p(2), p(0), p(3), p(4)}, Items())
    End Sub

    ''' <summary>Ctrl+R drops the unchanged rows (two in a row), Erase's middle button then the changed ones.</summary>
    <Fact>
    Public Sub Results_ShowOnlyThenEraseFinished()
        Dim paths() As String = {"a.txt", "b.txt", "c.txt", "d.txt", "e.txt", "f.txt"}.Select(AddressOf MakeFile).ToArray
        File.SetLastWriteTime(paths(2), New DateTime(2001, 2, 3, 4, 5, 6))
        File.SetLastWriteTime(paths(3), New DateTime(2001, 2, 3, 4, 5, 6))
        Drop(paths)
        Frm.Chk_Make.Checked = False
        Exec()
        Invoke(Frm, "ListView_KeyDown", Frm.ListView, New KeyEventArgs(Keys.Control Or Keys.R))
        Assert.Equal({paths(0), paths(1), paths(4), paths(5)}, Items())
        Invoke(Frm, "Btn_Erase_MouseDown", Frm.Btn_Erase, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
        Assert.Empty(Items())
    End Sub

    ''' <summary>Erase's middle button removes the changed rows above the focused row, which stays the one selected.</summary>
    <Fact>
    Public Sub EraseFinished_KeepsTheFocusedRowSelected()
        Drop(MakeFile("a.txt"), MakeFile("b.txt"), MakeFile("c.txt"))
        Exec()
        Dim d As String = MakeFile("d.txt")
        Drop(d, MakeFile("e.txt"))
        Frm.ListView.SelectedItems.Clear()
        Frm.ListView.Items(3).Selected = True
        Frm.ListView.Items(3).Focused = True
        Invoke(Frm, "Btn_Erase_MouseDown", Frm.Btn_Erase, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
        Assert.Equal({d}, Frm.ListView.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    ''' <summary>Right-click on a file row offers its time menus and 開く; on a program file no 開く.</summary>
    <Fact>
    Public Sub ListMenu_OnAFileRow()
        Drop(MakeFile("a.txt"), MakeFile("a.exe"))
        For Each i As Integer In {0, 1}
            Frm.ListView.SelectedItems.Clear()
            Frm.ListView.Items(i).Selected = True
            Invoke(Frm, "ListView_MouseUp", Frm.ListView, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            Assert.True(Frm.StripMenu_CreationTime.Available AndAlso Frm.StripMenu_DateModified.Available)
            Assert.Equal(i = 0, Frm.StripMenu_Open.Available)
        Next
    End Sub

    ''' <summary>The folder dialog (Open in file-and-folder mode) adds the picked folder in tree mode 0, its file in tree mode 1.</summary>
    <Fact>
    Public Sub FolderDialog_AddsThePickedFolder()
        Dim a As String = MakeFile("a.txt")
        Invoke(Frm, "Btn_FileMode_MouseDown", Frm.Btn_FileMode, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
        SetField(Frm, "_OpenDirectory", Dir)
        For treeMode As Integer = 0 To 1                        ' 0 adds the folder, 1 its file
            OnDialog(Of Form)(Sub(f) f.DialogResult = DialogResult.OK)  ' Mono's dialog form: OK on the path it was opened at
            Invoke(Frm, "Btn_Open_Click", Frm.Btn_Open, EventArgs.Empty)
            Invoke(Frm, "Btn_TreeMode_Click", Frm.Btn_TreeMode, EventArgs.Empty)
        Next
        Assert.Equal({Dir, a}, Items())
    End Sub

    <Fact>
    Public Sub AttributeChange_SetsReadOnly()
        Dim a As String = MakeFile("a.txt")
        Drop(a)
        Frm.ListView.Items(0).Selected = True
        OnDialog(Of Form_F3)(Sub(f)
                                 Invoke(f.Chk_R, "CheckState_Update")    ' as a user tick
                                 f.DialogResult = DialogResult.OK
                             End Sub)
        Invoke(Frm, "StripMenu_AttributeChange_Click", Frm.StripMenu_AttributeChange, EventArgs.Empty)
        ' The row takes the read-only colour once SetAttributes succeeded (run as root, Mono reads no bit back).
        Assert.Equal(Color.FromName(CType(GetField(Frm, "_AttrColorName"), String())(1)), Frm.ListView.Items(0).SubItems(1).ForeColor)
    End Sub

    ''' <summary>
    ''' The attributes dialog starts from the item's bits (several items: all three ticked), with Ok
    ''' hidden until a change; ticking S on a read-only item gives read-only and system.
    ''' </summary>
    <Fact>
    Public Sub AttributeDialog_StartsFromTheAttributes()
        For Each start As Integer In {1, -1}
            Dim attr As Integer = start, seen() As Boolean = Nothing
            Using f As New Form_F3
                OnDialog(Of Form_F3)(Sub(d)
                                         seen = {d.Chk_R.Checked, d.Chk_H.Checked, d.Chk_S.Checked, d.Btn_Ok.Visible}
                                         Invoke(d.Chk_S, "CheckState_Update")    ' as a user tick
                                         d.DialogResult = DialogResult.OK
                                     End Sub)
                f.Show(Frm, "a.txt", attr)
            End Using
            Assert.Equal({True, start = -1, start = -1, False}, seen)
            Assert.Equal(If(start = 1, 5, 0), attr)     ' several items: the first tick clears all three
        Next
    End Sub

    ''' <summary>The settings dialog shows log sizes of three and six 4096-blocks as the smaller step.</summary>
    <Fact>
    Public Sub SettingsDialog_LogSizeTakesTheSmallerStep()
        Dim seen As New List(Of Integer)
        For Each size As Integer In {12288, 24576}
            SetField(Frm, "_LogFileMaxSize", size)
            OnDialog(Of Form_F1)(Sub(f)
                                     seen.Add(f.Cmb_Size.SelectedIndex)
                                     f.DialogResult = DialogResult.Cancel
                                 End Sub)
            Invoke(Frm, "ShowSettings", False)
        Next
        Assert.Equal({1, 2}, seen.ToArray())
    End Sub

    ''' <summary>Tree mode 1 adds a dropped folder's files; the R label turns the read-only filter on.</summary>
    <Fact>
    Public Sub ListModes_TreeModeAndAttributeFilter()
        Directory.CreateDirectory(Path.Combine(Dir, "sub"))
        File.WriteAllText(Path.Combine(Dir, "sub", "x.txt"), "x")
        Invoke(Frm, "Btn_TreeMode_Click", Frm.Btn_TreeMode, EventArgs.Empty)
        Invoke(Frm, "Lbl_Attr_MouseClick", Frm.Lbl_Attr_R, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.Equal(5, Frm.Btn_TreeMode.ImageIndex)
        Assert.Equal(1, GetField(Frm, "_List_AttrType"))
        Drop(Path.Combine(Dir, "sub"))
        Assert.Equal(Path.Combine(Dir, "sub", "x.txt"), Frm.ListView.Items(0).Text)
    End Sub

    ''' <summary>DateUpdate's results: with check mode off no dialog is shown; on, a missing file asks.</summary>
    <Fact>
    Public Sub DateUpdate_Results()
        SetField(Frm, "_List_ChckMode", 0)
        Dim a As String = MakeFile("a.txt")
        Dim c As DateTime = File.GetCreationTime(a), d As New DateTime(2001, 2, 3)
        Assert.Equal(1, Invoke(Frm, "DateUpdate", Path.Combine(Dir, "none"), c, d, False))      ' missing
        Assert.Equal(0, Invoke(Frm, "DateUpdate", Dir, c, d, False))                           ' folder
        Assert.Equal(d, Directory.GetLastWriteTime(Dir))
        Assert.Equal(0, Invoke(Frm, "DateUpdate", a, c, d, False))                             ' done
        Assert.Equal(d, File.GetLastWriteTime(a))
        Frm.Chk_Make.Checked = False
        Assert.Equal(-1, Invoke(Frm, "DateUpdate", a, c, d, False))                            ' unchanged
        SetField(Frm, "_List_ChckMode", 1)
        OnDialog(Of MessageBoxEx)(Sub(f) f.DialogResult = DialogResult.No)
        Assert.Equal(2, Invoke(Frm, "DateUpdate", Path.Combine(Dir, "none"), c, d, True))       ' missing, asked: No breaks
    End Sub

    ''' <summary>
    ''' With the taskbar entry off, tray clicks minimize and restore the window in turn; the tray
    ''' menu shows 設定 only while the window is up.
    ''' </summary>
    <Fact>
    Public Sub TrayClicks_MinimizeAndRestoreInTurn()
        Frm.StripMenu_TaskBar.Checked = False
        For Each state As FormWindowState In {FormWindowState.Minimized, FormWindowState.Normal, FormWindowState.Minimized}
            Invoke(Frm, "Notify_Icon_MouseClick", Frm.Notify_Icon, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            WindowManagerSets(Frm, state)
            Invoke(Frm, "Notify_Icon_MouseDown", Frm.Notify_Icon, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            Assert.Equal(state = FormWindowState.Normal, Frm.StripMenu_Setting.Available)
        Next
    End Sub
End Class
