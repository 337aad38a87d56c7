Imports System.Collections.ObjectModel
Imports System.Reflection

''' <summary>
''' Form_Main as the program starts it, shown, with its INI, log and undo files and the items it
''' works on in a temporary folder.
''' </summary>
Friend Class MainForm
    Implements IDisposable
    ''' <summary>
    ''' Each instance gets its own randomly named folder under the temp path, so two tests do not
    ''' share INI, log or undo files, and Dispose can delete the whole tree at the end.
    ''' </summary>
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The items a test renames live in this subfolder, apart from the INI, log and undo files kept
    ''' directly in Dir; Item and Drop build their paths from here.
    ''' </summary>
    Public ReadOnly Work As String = Path.Combine(Dir, "work")
    ''' <summary>
    ''' Stays Nothing until Start runs, and each Start replaces it, so after a Close and a second
    ''' Start it refers to the new form.
    ''' </summary>
    Public Frm As Form_Main

    ''' <summary>
    ''' Passing Nothing for ini writes no INI file, which the first-run test needs; show = False
    ''' lets a test set the command line or seed files before it calls Start itself.
    ''' </summary>
    Public Sub New(ByVal ini As String, Optional ByVal show As Boolean = True)
        Directory.CreateDirectory(Work)
        If ini IsNot Nothing Then File.WriteAllText(Path.Combine(Dir, "UserLib.ini"), ini)
        ' My.Application is process-wide, so the command line is cleared here to keep switches set
        ' by an earlier test out of this form's load.
        SetCommandLine({})
        If show Then Start()
    End Sub

    ''' <summary>Creates and shows Form_Main; Me_Load reads the INI and the command line.</summary>
    Public Sub Start()
        ' A new form on each call, so a test can Close and Start again to see which settings were
        ' saved and read back.
        Frm = New Form_Main
        ' Each entry is a field name and a file name joined by a colon: "_Log_File:UserLib.log"
        ' sets the form's _Log_File to Dir\UserLib.log.
        For Each f As String In {"_ini_File:UserLib.ini", "_Log_File:UserLib.log", "_TempFile:UserLib.tmp",
                                 "_WorkFile:UserLib.$$$", "_UndoFile:UserLib.Undo", "_Err_File:UserLib_Error.log"}
            SetField(Frm, f.Split(":"c)(0), Path.Combine(Dir, f.Split(":"c)(1)))
        Next
        ' The file paths must be set before Show, because showing runs the load that reads the INI
        ' and the command line.
        Frm.Show()
        ' Lets queued messages run so the form has finished showing before the test goes on.
        Application.DoEvents()
    End Sub

    Public Function Item(ByVal name As String) As String
        Return Path.Combine(Work, name)
    End Function

    ''' <summary>
    ''' Reads from Dir, where the INI, log and undo files are, not from Work.
    ''' </summary>
    Public Function FileText(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(Dir, name))
    End Function

    ''' <summary>Creates the files (and folders, ending in "/") and drops them on the form.</summary>
    Public Sub Drop(ByVal ParamArray names() As String)
        For Each n As String In names
            ' Every file is written with its own name as content, so after renames a test can read
            ' a file to learn which item it was, as the F2 and undo tests do.
            If n.EndsWith("/") Then Directory.CreateDirectory(Item(n)) Else File.WriteAllText(Item(n), n)
        Next
        ' The slash is trimmed, so a folder is dropped as Work\d rather than with a trailing
        ' separator.
        Dim paths() As String = names.Select(Function(n) Item(n.TrimEnd("/"c))).ToArray()
        ' Calls the form's drop handler with a FileDrop data object, as a drag from a file manager
        ' would, without a real drag.
        Invoke(Frm, "Me_DragDrop", Frm, New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0,
                                                           DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Public Function Names() As String()
        ' SubItems(1) is the column the tests compare as the item's name; the order returned is
        ' the list's current row order.
        Return Frm.ListView.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    Public Sub Key(ByVal keyData As Keys)
        ' Calls the list's KeyDown handler directly, so the key arrives whether or not the list
        ' has the focus.
        Invoke(Frm, "ListView_KeyDown", Frm.ListView, New KeyEventArgs(keyData))
    End Sub

    Public Shared Sub SetCommandLine(ByVal args() As String)
        ' Reaches My.Application through the non-public MyProject.Application property, since the
        ' command line it serves is read-only to callers.
        Dim app As Object = GetType(Form_Main).Assembly.GetType("UserLib.My.MyProject") _
            .GetProperty("Application", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        ' Overwrites the collection behind My.Application.CommandLineArgs, so the next load of
        ' Form_Main sees args; being process-wide, it is reset in New and in Dispose.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .SetValue(app, New ReadOnlyCollection(Of String)(args))
    End Sub

    ''' <summary>
    ''' Until disposed, each shown form of type T is handed to answer from a timer, which ticks
    ''' inside the modal loop of the dialog.
    ''' </summary>
    Public Shared Function Answer(Of T As Form)(ByVal act As Action(Of T)) As IDisposable
        ' A Windows Forms timer ticks on the UI thread's message loop, which a modal dialog keeps
        ' pumping, so act runs while ShowDialog is still waiting for input.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                ' ToArray takes a snapshot because act may close a form and change
                                ' OpenForms; a form still visible after act is passed to it again
                                ' on the next tick, 50 ms later.
                                For Each f As T In Application.OpenForms.OfType(Of T)().Where(Function(x) x.Visible).ToArray()
                                    act(f)
                                Next
                            End Sub
        tm.Start()
        ' The timer is returned as the IDisposable, so the caller's Using disposes it and no later
        ' dialog is answered.
        Return tm
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is closed before Dir is deleted, because closing is where the tests expect the
        ' INI to be written.
        If Frm IsNot Nothing AndAlso Not Frm.IsDisposed Then Frm.Close() : Frm.Dispose()
        SetCommandLine({})
        ' Attributes are cleared first because a test may leave a file read-only (the F3 test
        ' does), and a recursive delete can fail on such a file.
        For Each f As String In Directory.GetFiles(Dir, "*", SearchOption.AllDirectories)
            File.SetAttributes(f, FileAttributes.Normal)
        Next
        Directory.Delete(Dir, True)
    End Sub
End Class

Public Class FormMainJobsTests
    ''' <summary>
    ''' Base INI for most tests: log and INI writing on, so tests can read the log and see saved
    ''' settings; lines a test appends, such as TreeMode=1, fall into the last section, [Mode].
    ''' </summary>
    Private Const Ini As String = "[Form]" & vbLf & "LogWriting=True" & vbLf & "IniWriting=True" & vbLf & "[Mode]" & vbLf & "FileMode=2" & vbLf

    <Fact>
    Public Sub LoadItems_DropOfThreeFilesAndAFolderListsFour()
        Using m As New MainForm(Ini)
            m.Drop("a.txt", "b.txt", "c.txt", "d/")
            ' Three files and one folder give four rows, the folder listed by its name without the
            ' slash.
            Assert.Equal({"a.txt", "b.txt", "c.txt", "d"}, m.Names())
            Assert.True(m.Frm.Btn_Erase.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Every switch, then a path: relative, since a Unix path starts like a switch, and starting with
    ''' "." since its first letter is upper-cased (MONO_IOMAP here maps "\" but not case).
    ''' </summary>
    <Fact>
    Public Sub LoadItems_CommandLineSwitchesAndPath()
        Dim cwd As String = Environment.CurrentDirectory
        Using m As New MainForm(Ini, False)
            Directory.CreateDirectory(m.Item("sub"))
            File.WriteAllText(m.Item("a.txt"), "")
            ' The relative path "./work" is resolved against the current directory during Start;
            ' it is process-wide, so it is put back right after Start.
            Environment.CurrentDirectory = m.Dir
            ' The asserts below check the effect of these switches in turn; the path comes last,
            ' after every switch.
            MainForm.SetCommandLine({"/x", "/l", "/c0", "/t1", "/f2", "/b", "/m", "/h", "/st", "/ht", "./work"})
            m.Start()
            Environment.CurrentDirectory = cwd
            ' Sorted ordinally so the row order does not matter; with tree mode 1 the folder
            ' itself and its file and subfolder are expected as rows.
            Assert.Equal({"a.txt", "sub", "work"}, m.Names().OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
            Assert.False(m.Frm.StripMenu_IniSave.Checked)
            Assert.False(m.Frm.StripMenu_LogWrite.Checked)
            ' Read in the order check, tree, file to match /c0, /t1 and /f2.
            Assert.Equal({0, 1, 2}, {CInt(GetField(m.Frm, "_List_ChckMode")), CInt(GetField(m.Frm, "_List_TreeMode")), CInt(GetField(m.Frm, "_List_FileMode"))})
            Assert.False(CBool(GetField(m.Frm, "_DoubleBuffering")))
            Assert.True(CBool(GetField(m.Frm, "_ClipboardMonitor")))
            Assert.True(m.Frm.ListView.HideSelection)
            Assert.Equal(CheckState.Indeterminate, m.Frm.StripMenu_ToolTip.CheckState)
            Assert.False(m.Frm.ToolTip.Active)
            Assert.True(m.Frm.ListView.ShowItemToolTips)
            Assert.False(m.Frm.ShowInTaskbar)
        End Using
    End Sub

    <Fact>
    Public Sub Rename_ByRuleRenamesLogsAndWritesUndo()
        Using m As New MainForm(Ini)
            m.Drop("a.txt", "b.txt")
            ' Rule 10 puts Cmb_Text_1 before the name, as the rules theory shows with "n"; here
            ' a.txt becomes new_a.txt and b.txt becomes new_b.txt.
            m.Frm.Cmb_File.SelectedValue = 10
            m.Frm.Cmb_Text_1.Text = "new_"
            ' The run waits on a confirmation MessageBoxEx; answering OK from the timer lets the
            ' modal wait end and the renames go ahead.
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
            End Using
            Assert.True(File.Exists(m.Item("new_a.txt")) AndAlso File.Exists(m.Item("new_b.txt")))
            Assert.Equal({"new_a.txt", "new_b.txt"}, m.Names())
            Assert.Equal(CType(GetField(m.Frm, "_BackColorSuccess"), Color), m.Frm.ListView.Items(0).SubItems(1).BackColor)
            ' The log entry for the run counts the renamed items, two here.
            Assert.Contains(": Change 2 items --", m.FileText("UserLib.log"))
            ' The undo file records the new paths so a later undo can find the renamed files.
            Assert.Contains(m.Item("new_b.txt"), m.FileText("UserLib.Undo"))
            Assert.True(m.Frm.Btn_Undo.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The run sorts the list by path first: on a list dropped out of that order each row still
    ''' pairs with its own file, in the list, the undo file and the undo.
    ''' </summary>
    <Fact>
    Public Sub Rename_UnsortedListPairsEachRowWithItsFile()
        Using m As New MainForm(Ini)
            m.Drop("zeta.txt", "alpha.txt", "Mid.txt", "beta.txt")
            ' Rule 2 lower-cases the name, so only Mid.txt changes; the other three names are
            ' already lower case.
            m.Frm.Cmb_File.SelectedValue = 2
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
                Assert.Equal({"alpha.txt", "beta.txt", "mid.txt", "zeta.txt"}, m.Names())
                ' A header line and a single tab-separated entry, for the one item that changed,
                ' with its old path before its new one.
                Assert.Equal({"2", "0" & vbTab & m.Item("Mid.txt") & vbTab & m.Item("mid.txt")}, File.ReadAllLines(Path.Combine(m.Dir, "UserLib.Undo")))
                ' Undo runs inside the Using so any confirmation it shows is answered too.
                Invoke(m.Frm, "Btn_Undo_Click", m.Frm.Btn_Undo, EventArgs.Empty)
            End Using
            ' The content is the name Drop wrote, so this shows undo gave Mid.txt back to its own
            ' file and not to another row's.
            Assert.Equal("Mid.txt", File.ReadAllText(m.Item("Mid.txt")))
        End Using
    End Sub

    ''' <summary>With /c0 each renamed row leaves the list as its file is renamed.</summary>
    <Fact>
    Public Sub Rename_NoCheckModeRemovesEachRenamedRow()
        Using m As New MainForm(Ini, False)
            ' Set after the constructor and before Start, since New clears the command line.
            MainForm.SetCommandLine({"/c0"})
            m.Start()
            m.Drop("C.txt", "a.txt", "B.txt")
            m.Frm.Cmb_File.SelectedValue = 2
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
            End Using
            ' a.txt keeps its name under rule 2, so it is the only row left; C.txt and B.txt left
            ' as they were renamed.
            Assert.Equal({"a.txt"}, m.Names())
            ' Each lower-cased file still holds the name Drop wrote, so each rename went to the
            ' right file.
            Assert.Equal({"B.txt", "C.txt"}, {File.ReadAllText(m.Item("b.txt")), File.ReadAllText(m.Item("c.txt"))})
        End Using
    End Sub

    ''' <summary>A folder listed with its file (tree mode): the run and its undo rename both.</summary>
    <Fact>
    Public Sub Rename_FolderAndItsFileInOneRunAndUndo()
        ' Appended under [Mode], so the list is built in tree mode and lists d\x.txt along with
        ' the dropped folder.
        Using m As New MainForm(Ini & "TreeMode=1" & vbLf)
            Directory.CreateDirectory(m.Item("d"))
            File.WriteAllText(m.Item("d/x.txt"), "x")
            m.Drop("d/")
            ' Rule 11 adds Cmb_Text_1 after the name and before the extension: d becomes d_y and
            ' x.txt becomes x_y.txt.
            m.Frm.Cmb_File.SelectedValue = 11
            m.Frm.Cmb_Text_1.Text = "_y"
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
                ' The new file path lies inside the renamed folder, so the folder and its file
                ' were both renamed in one run.
                Assert.True(File.Exists(m.Item("d_y/x_y.txt")))
                Invoke(m.Frm, "Btn_Undo_Click", m.Frm.Btn_Undo, EventArgs.Empty)
            End Using
            ' Undo put both names back, the file found again under the folder's old name.
            Assert.True(File.Exists(m.Item("d/x.txt")))
        End Using
    End Sub

    ''' <summary>Undo restores the names; a double-click on Lbl_Blank2 then offers the undo file again.</summary>
    <Fact>
    Public Sub Undo_RestoresTheNamesOfTheLastRun()
        Using m As New MainForm(Ini)
            m.Drop("a.txt", "d/")
            ' Written after the drop and not in tree mode, so in.txt has no row and moves only
            ' because its folder is renamed.
            File.WriteAllText(m.Item("d/in.txt"), "")
            m.Frm.Cmb_File.SelectedValue = 11
            m.Frm.Cmb_Text_1.Text = "_x"
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
                Assert.True(File.Exists(m.Item("d_x/in.txt")))
                Invoke(m.Frm, "Btn_Undo_Click", m.Frm.Btn_Undo, EventArgs.Empty)
            End Using
            Assert.True(File.Exists(m.Item("a.txt")) AndAlso File.Exists(m.Item("d/in.txt")))
            Assert.Equal({"a.txt", "d"}, m.Names())
            ' Two items were undone: a_x.txt and the folder d_x.
            Assert.Contains(": Undo 2 items --", m.FileText("UserLib.log"))
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.Yes)
                ' The double-click offers the undo file again; answering Yes enables Undo once
                ' more.
                Invoke(m.Frm, "Lbl_Blank2_DoubleClick", m.Frm.Lbl_Blank2, EventArgs.Empty)
            End Using
            Assert.True(m.Frm.Btn_Undo.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' F2 on one item, its extension made editable (the dialog keeps at least its design width); the
    ''' first try fails on an existing name, Retry then succeeds.
    ''' </summary>
    <Fact>
    Public Sub RenameOne_ByF2AfterRetryIsLogged()
        Using m As New MainForm(Ini)
            m.Drop("a.txt")
            ' b.md already exists, so the first rename to that name fails on a taken name.
            File.WriteAllText(m.Item("b.md"), "")
            ' Enabled here so the test can see a single rename turn Undo off.
            m.Frm.Btn_Undo.Enabled = True
            m.Frm.ListView.Items(0).Selected = True
            Dim narrowed As Boolean
            Using f2 As IDisposable = MainForm.Answer(Of Form_F2)(Sub(f)
                                                                       ' Toggling Chk_Ext makes the extension editable,
                                                                       ' which changes the layout of the dialog whose width
                                                                       ' is then checked.
                                                                       Invoke(f.Chk_Ext, "CheckState_Update")
                                                                       narrowed = f.Width < f.MinimumSize.Width
                                                                       f.Txt_AfterName.Text = "b.md"
                                                                       f.Btn_Ok.PerformClick()
                                                                   End Sub),
                  retry As IDisposable = MainForm.Answer(Of MessageBoxEx)(Sub(b)
                                                                              ' The blocking file is deleted before Retry is
                                                                              ' chosen, so the second attempt succeeds.
                                                                              File.Delete(m.Item("b.md"))
                                                                              b.DialogResult = DialogResult.Retry
                                                                          End Sub)
                m.Key(Keys.F2)
            End Using
            Assert.False(narrowed)
            ' b.md now holds "a.txt", the content Drop wrote, so it is the renamed a.txt and not
            ' the removed original.
            Assert.Equal("a.txt", File.ReadAllText(m.Item("b.md")))
            Assert.Equal({"b.md"}, m.Names())
            Assert.Contains(": Rename --", m.FileText("UserLib.log"))
            Assert.False(m.Frm.Btn_Undo.Enabled)
        End Using
    End Sub

    ''' <summary>F2 with the name emptied: Enter (変更 hidden) leaves the focus in the name box.</summary>
    <Fact>
    Public Sub RenameOne_EnterOnAnEmptyNameKeepsTheFocusInTheBox()
        Using m As New MainForm(Ini)
            m.Drop("a.txt")
            m.Frm.ListView.Items(0).Selected = True
            Dim inBox As Boolean
            Using MainForm.Answer(Of Form_F2)(Sub(f)
                                                  f.Txt_AfterName.Text = ""
                                                  ' Enter is sent through ProcessDialogKey, as the
                                                  ' dialog would receive it from the keyboard.
                                                  Invoke(f, "ProcessDialogKey", Keys.Enter)
                                                  inBox = f.Txt_AfterName.ContainsFocus
                                                  ' The empty name performs no rename, so the answer
                                                  ' closes the dialog itself to end the modal wait.
                                                  f.Close()
                                              End Sub)
                m.Key(Keys.F2)
            End Using
            Assert.True(inBox)
        End Using
    End Sub

    <Fact>
    Public Sub Attributes_ByF3SetReadOnly()
        Using m As New MainForm(Ini)
            m.Drop("a.txt")
            m.Frm.ListView.Items(0).Selected = True
            Using MainForm.Answer(Of Form_F3)(Sub(f)
                                                  ' Toggling Chk_R asks for the read-only attribute;
                                                  ' Dispose clears it again before deleting the
                                                  ' folder.
                                                  Invoke(f.Chk_R, "CheckState_Update")
                                                  f.Btn_Ok.PerformClick()
                                              End Sub)
                m.Key(Keys.F3)
            End Using
            Assert.True(File.GetAttributes(m.Item("a.txt")).HasFlag(FileAttributes.ReadOnly))
            ' The row's fore color shows the attribute change.
            Assert.Equal(Color.Magenta.Name, m.Frm.ListView.Items(0).SubItems(1).ForeColor.Name)
        End Using
    End Sub

    ''' <summary>
    ''' Delete removes the selected rows (the focused one among them) and selects the focused row;
    ''' F5 drops the rows of deleted files.
    ''' </summary>
    <Fact>
    Public Sub ManageList_DeleteKeyAndF5()
        Using m As New MainForm(Ini)
            m.Drop("a.txt", "b.txt", "c.txt", "d.txt", "e.txt")
            m.Frm.ListView.Items(1).Focused = True
            m.Frm.ListView.Items(1).Selected = True
            ' Three rows remain and exactly one stays selected, the focused row the summary
            ' describes.
            m.Key(Keys.Delete)
            Assert.Equal({"c.txt", "d.txt", "e.txt"}, m.Names())
            Assert.Equal(1, m.Frm.ListView.SelectedItems.Count)
            m.Frm.ListView.SelectedItems.Clear()
            m.Frm.ListView.Items(0).Focused = True
            m.Frm.ListView.Items(0).Selected = True
            ' Removing c.txt, the first row, leaves d.txt, the row after it, as the selection.
            m.Key(Keys.Delete)
            Assert.Equal("d.txt", m.Frm.ListView.SelectedItems(0).SubItems(1).Text)
            ' Deleting c.txt from disk changes nothing, since its row is already gone; d.txt's row
            ' is dropped by F5 because its file no longer exists.
            File.Delete(m.Item("c.txt"))
            File.Delete(m.Item("d.txt"))
            m.Key(Keys.F5)
            Assert.Equal({"e.txt"}, m.Names())
        End Using
    End Sub

    ''' <summary>The selection is renamed; Ctrl+R keeps the results, Erase's middle button removes them.</summary>
    <Fact>
    Public Sub ManageList_ResultsOnlyThenEraseFinished()
        Using m As New MainForm(Ini)
            m.Drop("a.txt", "b.txt", "c.txt", "d.txt")
            m.Frm.Cmb_File.SelectedValue = 10
            m.Frm.Cmb_Text_1.Text = "X"
            m.Frm.ListView.Items(0).Selected = True
            m.Frm.ListView.Items(1).Selected = True
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                ' Only the two selected rows are renamed, with the X prefix of rule 10.
                Invoke(m.Frm, "StripMenu_SelectConversion_Click", m.Frm.StripMenu_SelectConversion, EventArgs.Empty)
            End Using
            ' Ctrl+R keeps only the rows with a result, so c.txt and d.txt leave the list.
            m.Key(Keys.Control Or Keys.R)
            Assert.Equal({"Xa.txt", "Xb.txt"}, m.Names())
            ' The middle button on Erase removes the finished rows, which here are all that
            ' remain.
            Invoke(m.Frm, "Btn_Erase_MouseDown", m.Frm.Btn_Erase, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
            Assert.Empty(m.Names())
        End Using
    End Sub

    ''' <summary>Erase's middle button removes the renamed rows above the focused row, which stays the one selected.</summary>
    <Fact>
    Public Sub ManageList_EraseFinishedKeepsTheFocusedRowSelected()
        Using m As New MainForm(Ini)
            m.Drop("a.txt", "b.txt", "c.txt")
            m.Frm.Cmb_File.SelectedValue = 10
            m.Frm.Cmb_Text_1.Text = "X"
            Using MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.OK)
                ' All three dropped files are renamed, so rows 0 to 2 are finished before d.txt
                ' and e.txt are added.
                Invoke(m.Frm, "Btn_Exec_Click", m.Frm.Btn_Exec, EventArgs.Empty)
            End Using
            m.Drop("d.txt", "e.txt")
            m.Frm.ListView.SelectedItems.Clear()
            ' Row 3 is d.txt, the first row that was not renamed.
            m.Frm.ListView.Items(3).Selected = True
            m.Frm.ListView.Items(3).Focused = True
            Invoke(m.Frm, "Btn_Erase_MouseDown", m.Frm.Btn_Erase, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
            ' After the three renamed rows above it are removed, d.txt is the only row selected.
            Assert.Equal({"d.txt"}, m.Frm.ListView.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        End Using
    End Sub

    ''' <summary>A row dragged down and dropped on an unselected row lands just before it.</summary>
    <Fact>
    Public Sub ManageList_DraggedRowLandsBeforeTheTarget()
        Using m As New MainForm(Ini)
            m.Drop("b2", "c3", "e5", "a1", "d4")
            m.Frm.ListView.Items(0).Selected = True
            ' Row 3 is a1; the drop point lies 5 pixels in from its left edge, halfway down the
            ' row.
            Dim r As Rectangle = m.Frm.ListView.Items(3).Bounds
            ' Converted to screen coordinates because DragEventArgs carries screen coordinates.
            Dim pt As Point = m.Frm.ListView.PointToScreen(New Point(r.X + 5, r.Y + r.Height \ 2))
            ' No data object is passed, so the rows moved are the selected ones: b2, row 0.
            Invoke(m.Frm, "ListView_DragDrop", m.Frm.ListView, New DragEventArgs(Nothing, 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move))
            ' b2 leaves row 0 and lands just before a1, the unselected row it was dropped on.
            Assert.Equal({"c3", "e5", "b2", "a1", "d4"}, m.Names())
        End Using
    End Sub

    ''' <summary>
    ''' Rows dragged out onto a window that takes them as a move: the rows of the moved files leave
    ''' the list, the folder left where it was keeps its row. A timer inside the drag's own loop
    ''' puts the pointer on the target and lets the button go; Mono hands over the drop only after
    ''' the drag has returned, so the files go as the target is entered.
    ''' </summary>
    <Fact>
    Public Sub ManageList_DragOutKeepsTheRowsOfItemsStillThere()
        ' The target's screen rectangle is fixed so the timer knows where to put the pointer: its
        ' centre is (1175, 925).
        Using m As New MainForm(Ini), target As New Form With {.AllowDrop = True, .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(1100, 850, 150, 150)},
              tm As New Timer With {.Interval = 50}
            m.Frm.Location = Point.Empty
            m.Drop("a.txt", "b.txt", "d/")
            For Each i As ListViewItem In m.Frm.ListView.Items : i.Selected = True : Next
            Dim ticks As Integer, entered As Integer = 97   ' the button goes 3 ticks after the target is entered, or at tick 100
            AddHandler target.DragEnter, Sub(s, e)
                                             e.Effect = DragDropEffects.Move
                                             ' The files are deleted as the target is entered,
                                             ' which is what the list sees of a move; the folder
                                             ' stays where it was.
                                             File.Delete(m.Item("a.txt")) : File.Delete(m.Item("b.txt"))
                                             entered = ticks
                                         End Sub
            ' The four-parameter PostMessage of the platform layer, found by reflection, lets the
            ' timer post a message into the drag's own loop.
            Dim post As MethodInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethods(BindingFlags.Static Or BindingFlags.NonPublic).First(Function(x) x.Name = "PostMessage" AndAlso x.GetParameters().Length = 4)
            AddHandler tm.Tick, Sub()
                                    ticks += 1
                                    If ticks = 1 Then Cursor.Position = New Point(1175, 925)
                                    ' &H202 is WM_LBUTTONUP, posted to the list's window so the
                                    ' drag ends; Enum.ToObject turns it into the parameter's own
                                    ' message type.
                                    If ticks = entered + 3 Then post.Invoke(Nothing, {m.Frm.ListView.Handle, [Enum].ToObject(post.GetParameters()(1).ParameterType, &H202), IntPtr.Zero, IntPtr.Zero})
                                End Sub
            AddHandler target.Shown, Sub()
                                         tm.Start()
                                         ' The drag starts from Shown so the target is visible;
                                         ' ListView_ItemDrag returns only once the button has been
                                         ' let go.
                                         Invoke(m.Frm, "ListView_ItemDrag", m.Frm.ListView, New ItemDragEventArgs(MouseButtons.Left, m.Frm.ListView.Items(0)))
                                         tm.Stop()
                                         ' Closing the target ends its ShowDialog, and the asserts
                                         ' below run after it.
                                         target.Close()
                                     End Sub
            target.ShowDialog()
            ' The rows of the two moved files are gone; the folder still exists, so its row stays.
            Assert.Equal({"d"}, m.Names())
        End Using
    End Sub

    ''' <summary>名前取得 of the extension (rule 3) on a name without one: nothing to copy, and no error.</summary>
    <Fact>
    Public Sub NameAcquisition_OfAMissingExtension()
        Using m As New MainForm(Ini)
            m.Drop("noext")
            ' Index 3 picks the extension rule the summary names.
            m.Frm.Cmb_Ext.SelectedIndex = 3
            m.Frm.ListView.Items(0).Selected = True
            Invoke(m.Frm, "StripMenu_NameAcquisition_Click", m.Frm.StripMenu_NameAcquisition, EventArgs.Empty)
            Assert.Equal("", m.Frm.Cmb_Text_1.Text)
            ' The cancel flag stays off, so no error was raised for the missing extension.
            Assert.False(CBool(GetField(m.Frm, "_ChangeCancelFlag")))
        End Using
    End Sub

    ''' <summary>A double-click on the item count with the recycle-bin sound set to none only beeps.</summary>
    <Fact>
    Public Sub ItemCount_DoubleClickWithNoRecycleBinSound()
        ' The registry key is disposed last, after m, because Using disposes its resources in
        ' reverse order.
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("AppEvents\Schemes\Apps\Explorer\EmptyRecycleBin\.Current"),
              m As New MainForm(Ini)
            Dim old As Object = key.GetValue("")
            key.SetValue("", "")
            Try
                Invoke(m.Frm, "Lbl_Items_DoubleClick", m.Frm.Lbl_Items, EventArgs.Empty)
            Finally
                ' Puts back the user's earlier value, or removes the value if there was none.
                If old Is Nothing Then key.DeleteValue("") Else key.SetValue("", old)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Modes_ButtonsLampsAndColumnResize()
        Using m As New MainForm(Ini)
            ' Each mode button moves its mode on from the value the INI or the defaults gave; the
            ' next assert fixes the three results.
            Invoke(m.Frm, "Btn_TreeMode_Click", m.Frm.Btn_TreeMode, EventArgs.Empty)
            Invoke(m.Frm, "Btn_FileMode_Click", m.Frm.Btn_FileMode, EventArgs.Empty)
            Invoke(m.Frm, "Btn_ChckMode_Click", m.Frm.Btn_ChckMode, EventArgs.Empty)
            Assert.Equal({1, 0, 0}, {CInt(GetField(m.Frm, "_List_TreeMode")), CInt(GetField(m.Frm, "_List_FileMode")), CInt(GetField(m.Frm, "_List_ChckMode"))})
            Invoke(m.Frm, "Btn_Col2Reset_Click", m.Frm.Btn_Col2Reset, EventArgs.Empty)
            ' After Col2Reset, the first column's header is "パス" and the second column is hidden
            ' at width 0.
            Assert.Equal({"パス", "0"}, {m.Frm.ListView.Columns(0).Text, m.Frm.ListView.Columns(1).Width.ToString})
            Assert.True(m.Frm.Lbl_Mode_Lamp_2.Enabled)
            Invoke(m.Frm, "Btn_Col0Reset_Click", m.Frm.Btn_Col0Reset, EventArgs.Empty)
            Assert.Equal(CInt(GetField(m.Frm, "_Lsv_Col0_Width")), m.Frm.ListView.Columns(0).Width)
            ' Narrowing the second column by hand moves the display mode to 0 and turns lamp 1
            ' off.
            m.Frm.ListView.Columns(1).Width -= 10
            Assert.Equal(0, CInt(GetField(m.Frm, "_Lsv_DisplayMode")))
            Assert.False(m.Frm.Lbl_Mode_Lamp_1.Enabled)
        End Using
    End Sub

    ''' <summary>F1's dialog changes settings; iniSave at close and iniLoad at the next start keep them.</summary>
    <Fact>
    Public Sub Settings_ChangedByF1AreFoundAfterRestart()
        Using m As New MainForm(Ini & "[ListView]" & vbLf & "GridLines=True" & vbLf)
            Using MainForm.Answer(Of Form_F1)(Sub(f)
                                                  ' Toggling message sound turns it on; toggling grid
                                                  ' lines turns off what the INI turned on.
                                                  Invoke(f.Chk_MsgSound, "CheckState_Update")
                                                  Invoke(f.Chk_GridLines, "CheckState_Update")
                                                  ' Index 4 of Cmb_Leave is read back after the
                                                  ' restart as a kept log count of 5.
                                                  f.Cmb_Leave.SelectedIndex = 4
                                                  f.Btn_OK.PerformClick()
                                              End Sub)
                Invoke(m.Frm, "Me_KeyDown", m.Frm, New KeyEventArgs(Keys.F1))
            End Using
            Invoke(m.Frm, "Btn_TreeMode_Click", m.Frm.Btn_TreeMode, EventArgs.Empty)
            ' Closing saves the settings to the INI, and the second Start reads them back into a
            ' new form.
            m.Frm.Close()
            m.Start()
            Assert.True(m.Frm.StripMenu_MsgSound.Checked)
            Assert.False(m.Frm.ListView.GridLines)
            ' TreeMode is 1 from the click before closing, and FileMode 2 comes from the base INI.
            Assert.Equal({5, 1, 2}, {CInt(GetField(m.Frm, "_LogFileLeaveCount")), CInt(GetField(m.Frm, "_List_TreeMode")), CInt(GetField(m.Frm, "_List_FileMode"))})
        End Using
    End Sub

    ''' <summary>Without an INI, Yes to the question turns tooltips, log and saving on, and they are saved.</summary>
    <Fact>
    Public Sub Settings_FirstRunYesIsSaved()
        ' The answering timer is created before MainForm, so it is already running when the
        ' first-run question appears during Start.
        Using yes As IDisposable = MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.Yes), m As New MainForm(Nothing)
            Assert.True(m.Frm.ToolTip.Active)
            m.Frm.Close()
            Assert.Contains("ToolTipActive=True", m.FileText("UserLib.ini"))
            Assert.Contains("LogWriting=True", m.FileText("UserLib.ini"))
        End Using
    End Sub

    ''' <summary>A log over its size is trimmed at start to the count kept (整理 = No).</summary>
    <Fact>
    Public Sub LogUpkeep_TrimsAnOversizeLogAtStart()
        ' Six entries of about 4000 characters each, so the log is over the size that triggers
        ' trimming at start.
        Dim log As String = String.Concat(Enumerable.Range(1, 6).Select(Function(i) "-- entry " & i & vbCrLf & New String("x"c, 4000) & vbCrLf & vbCrLf))
        ' The answer No is in place before Start, where the 整理 question is shown.
        Using no As IDisposable = MainForm.Answer(Of MessageBoxEx)(Sub(b) b.DialogResult = DialogResult.No), m As New MainForm(Ini, False)
            File.WriteAllText(Path.Combine(m.Dir, "UserLib.log"), log)
            m.Start()
            ' Entry 3 remains and entry 4 is gone; the trim cuts between them.
            Assert.Contains("-- entry 3", m.FileText("UserLib.log"))
            Assert.DoesNotContain("-- entry 4", m.FileText("UserLib.log"))
        End Using
    End Sub

    ''' <summary>About shows the program's name and version; the taskbar menu and Quit.</summary>
    <Fact>
    Public Sub AboutTaskbarAndQuit()
        Using m As New MainForm(Ini)
            Dim text As String = Nothing
            Using MainForm.Answer(Of AboutBoxEx)(Sub(a)
                                                     ' The box's text is gathered from all its child
                                                     ' controls, since the test does not depend on which
                                                     ' control shows the name or the version.
                                                     text = String.Concat(a.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                                     a.Close()
                                                 End Sub)
                Invoke(m.Frm, "StripMenu_VerInfo_Click", m.Frm.StripMenu_VerInfo, EventArgs.Empty)
            End Using
            Assert.Contains("UserLib", text)
            Assert.Contains(GetType(Form_Main).Assembly.GetName().Version.ToString, text)
            ' Unchecking the taskbar menu item hides the form from the taskbar.
            m.Frm.StripMenu_TaskBar.Checked = False
            Assert.False(m.Frm.ShowInTaskbar)
            Invoke(m.Frm, "StripMenu_Quit_Click", m.Frm.StripMenu_Quit, EventArgs.Empty)
            ' Either outcome counts, as Quit may close and dispose the form or only hide it.
            Assert.True(m.Frm.IsDisposed OrElse Not m.Frm.Visible)
            ' Quitting wrote the INI, as the [Form] section shows.
            Assert.Contains("[Form]", m.FileText("UserLib.ini"))
        End Using
    End Sub
End Class
