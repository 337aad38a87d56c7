' Handles the main form's pointer and menu input: dragging list rows out to other programs or back
' into the list to reorder them, the settings and tray menus, the attribute labels, and the name
' and extension combo boxes. A drag starts in ListView_ItemDrag, whose DoDragDrop call blocks
' while ListView_QueryContinueDrag, ListView_DragOver and ListView_DragDrop run. Those handlers
' report back through the shared fields _Lsv_InnerDrop, _Lsv_DragCancel, _Lsv_DragState and
' _Lsv_PrevIndex, which ItemDrag reads once the call returns. The combo box handlers set
' _ChangeCancelFlag around any text they assign so that Cmb_Text_TextChanged skips its filtering.
' They use _OnMouseWheelFlag to restore colours after a wheel change made without focus.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts a drag of the selected rows as a file-drop list. After a drop outside the list, it
    ''' removes the rows whose paths are gone.
    ''' </summary>
    Private Sub ListView_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListView.ItemDrag
        Lsv_BackColor_Clear()
        Dim DropList As New List(Of String)
        ' Rows whose path no longer exists are deselected and marked with the failure colour, so
        ' they are neither dragged nor removed afterwards.
        For Each sel As ListViewItem In ListView.SelectedItems
            If File.Exists(sel.Text) OrElse Directory.Exists(sel.Text) Then
                DropList.Add(sel.Text)
            Else
                sel.Selected = False
                Lsv_BackColor_Set(sel, _BackColorFailure)
            End If
        Next
        ' With nothing valid to drag, a warning is shown and no drag starts.
        If DropList.Count = 0 Then
            ShowWarningMessage("Drop 可能なアイテムがありません。", "", _Msg_Cap)
            Return
        End If

        ' Number of whole rows below the header, read by ListView_DragOver to decide whether
        ' auto-scroll is needed; for example a client height of 300, a header of 20 and a row
        ' height of 20 give (300 - 20) \ 20 = 14.
        _Lsv_DisplayRows = (ListView.ClientRectangle.Height - _Lsv_LabelHeight) \ _Lsv_Row_Height
        _Lsv_InnerDrop = False
        ' For the length of the drag the form stops taking drops and the list view takes them, so
        ' a drop back on the list reaches ListView_DragDrop as a reorder; both settings are
        ' restored once DoDragDrop returns.
        AllowDrop = False
        ListView.AllowDrop = True
        Dim dataObj As New DataObject(DataFormats.FileDrop, DropList.ToArray())
        ' DoDragDrop blocks until the drop or cancel; during it ListView_QueryContinueDrag sets
        ' _Lsv_InnerDrop and _Lsv_DragCancel, which are read below.
        Dim effect As DragDropEffects = _
            ListView.DoDragDrop(dataObj, DragDropEffects.Copy Or DragDropEffects.Move)

        ' Pruning is done only for a drop that landed outside the list and was not cancelled.
        If Not (_Lsv_DragCancel Or _Lsv_InnerDrop) Then
            ' After a move, or when no effect is reported, items whose path no longer exists are
            ' dropped from the list. The pause lets the target finish first.
            If effect = DragDropEffects.None OrElse (effect And DragDropEffects.Move) = DragDropEffects.Move Then
                Threading.Thread.Sleep(_DropDelay)
                With ListView
                    .BeginUpdate()
                    For Each sel As ListViewItem In .SelectedItems
                        ' Only selected rows whose path is gone are removed, so rows the target
                        ' left in place stay listed.
                        If Not PathExists(sel.Text) Then sel.Remove()
                    Next
                    ' An empty list resets _Lsv_DupCheckFlg before the display mode, the item
                    ' count label and the execute button are refreshed.
                    If .Items.Count = 0 Then _Lsv_DupCheckFlg = False
                    Lsv_DisplayMode_Control(False)
                    Lbl_Items.Text = String.Format(_LblItemsFormat, .Items.Count)
                    Btn_Exec_Control()
                    .EndUpdate()
                End With
            End If
        End If
        ' _Lsv_DragState is set by ListView_DragOver while it highlights rows; if it is still set
        ' when the drag ends, a message box is shown and a timestamped line is appended in UTF-8
        ' to _Err_File.
        If _Lsv_DragState Then
            MsgBox("Error (DragState: True)")
            Using err As New StreamWriter(_Err_File, True, Encoding.UTF8)
                err.WriteLine(Now & vbTab & "ItemDrag (_Lsv_DragState: True)")
            End Using
        End If
        ListView.AllowDrop = False
        AllowDrop = True
    End Sub

    ''' <summary>
    ''' Decides at each drag step whether a drop goes ahead. A drop inside the form but outside the
    ''' list view is cancelled. A drop on the list view is marked as inner and its highlight is
    ''' cleared. A drop outside the form proceeds as an external drop.
    ''' </summary>
    Private Sub ListView_QueryContinueDrag(sender As Object, e As QueryContinueDragEventArgs) Handles ListView.QueryContinueDrag
        If e.Action = DragAction.Drop Then
            Dim clientPoint As Point = PointToClient(System.Windows.Forms.Cursor.Position)
            If ClientRectangle.Contains(clientPoint) Then
                clientPoint = ListView.PointToClient(System.Windows.Forms.Cursor.Position)
                If Not ListView.ClientRectangle.Contains(clientPoint) Then
                    e.Action = DragAction.Cancel
                Else
                    _Lsv_InnerDrop = True
                    Lsv_DragColor_Control()
                End If
            End If
        Else
            ' Bit &H2 of KeyState is the right mouse button, so pressing it during the drag
            ' cancels it.
            If (e.KeyState And &H2) = &H2 Then e.Action = DragAction.Cancel
        End If
        ' Recorded for ListView_ItemDrag, which skips pruning after a cancel.
        _Lsv_DragCancel = (e.Action = DragAction.Cancel)
    End Sub

    Private Sub ListView_DragEnter(sender As Object, e As DragEventArgs) Handles ListView.DragEnter
        ' Any drag over the list view is offered as a move, which ListView_DragDrop handles as a
        ' reorder.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListView_DragLeave(sender As Object, e As EventArgs) Handles ListView.DragLeave
        ' Clears the drag highlight when the cursor leaves the list.
        Lsv_DragColor_Control()
    End Sub

    ''' <summary>
    ''' Highlights the row under the cursor and auto-scrolls when the cursor is in the header band
    ''' or the last visible row. clr is never assigned, so Lsv_Dragcolor_Change receives the default
    ''' Color whenever a highlight is undone.
    ''' </summary>
    Private Sub ListView_DragOver(sender As Object, e As DragEventArgs) Handles ListView.DragOver
        Dim Index As Integer
        Dim scroll As Boolean, toBottom As Boolean
        Dim clr As Color
        Dim pt As New Point(e.X, e.Y)
        With ListView
            Dim clientPoint As Point = .PointToClient(pt)
            ' Auto-scroll is only tried when the list holds more rows than fit, using the row
            ' count taken in ListView_ItemDrag.
            If _Lsv_DisplayRows < .Items.Count Then
                If clientPoint.Y < _Lsv_LabelHeight Then
                    Index = .TopItem.Index
                    If Index <> _Lsv_PrevIndex Then
                        Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
                    End If
                    If Index > 0 Then
                        scroll = True
                        ' toBottom is true in the lower half of the header band, the half nearer
                        ' the rows, and it adds a 200 ms pause per step below; with a header of
                        ' 20, Y = 15 scrolls slowly and Y = 5 scrolls without a pause.
                        toBottom = (clientPoint.Y > _Lsv_LabelHeight \ 2)
                        ' The row above the top row becomes the target to scroll into view.
                        _Lsv_PrevIndex = Index - 1
                    End If
                ElseIf clientPoint.Y > .ClientRectangle.Height - _Lsv_Row_Height Then
                    ' Index is the last fully visible row; for example a top row of 10 with 14
                    ' display rows gives 23, and row 24 is scrolled into view unless 23 is already
                    ' the last item.
                    Index = .TopItem.Index + _Lsv_DisplayRows - 1
                    If Index <> _Lsv_PrevIndex Then
                        Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
                    End If
                    If Index < .Items.Count - 1 Then
                        scroll = True
                        toBottom = (clientPoint.Y < .ClientRectangle.Height - _Lsv_Row_Height \ 2)
                        _Lsv_PrevIndex = Index + 1
                    End If
                End If
                ' A scroll step clears the old highlight, brings the new target into view,
                ' highlights it and returns without the hover handling below.
                If scroll Then
                    .BeginUpdate()
                    _Lsv_DragState = True
                    Lsv_Dragcolor_Change(Index, clr)
                    .EnsureVisible(_Lsv_PrevIndex)
                    Lsv_Dragcolor_Change(_Lsv_PrevIndex, _BackColorSuccess)
                    .EndUpdate()
                    .Update()
                    If toBottom Then Threading.Thread.Sleep(200)
                    Exit Sub
                End If
            End If
            Dim sel As ListViewItem
            sel = .GetItemAt(clientPoint.X, clientPoint.Y)
            If sel IsNot Nothing Then
                ' The first highlighted row sets _Lsv_DragState; after that, moving to another row
                ' clears the colour of the previous one.
                If Not _Lsv_DragState Then
                    _Lsv_DragState = True
                ElseIf _Lsv_PrevIndex <> sel.Index Then
                    Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
                End If
                _Lsv_PrevIndex = sel.Index
                Lsv_Dragcolor_Change(_Lsv_PrevIndex, _BackColorSuccess)
            ' Over an empty part of the list the previous highlight is cleared; outside the client
            ' area nothing changes.
            ElseIf .ClientRectangle.Contains(clientPoint) Then
                Lsv_Dragcolor_Change(_Lsv_PrevIndex, clr)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves the selected rows as one block to the drop point, keeping their relative order.
    ''' </summary>
    Private Sub ListView_DragDrop(sender As Object, e As DragEventArgs) Handles ListView.DragDrop
        ' With every row selected there is nothing to reorder.
        If ListView.SelectedItems.Count = ListView.Items.Count Then Return

        With ListView
            Dim pt As New Point(e.X, e.Y)
            Dim clientPoint As Point = .PointToClient(pt)
            Dim sel As ListViewItem = .GetItemAt(clientPoint.X, clientPoint.Y)
            Dim Spos As Integer
            If sel IsNot Nothing Then
                ' When the target row is itself selected, Spos is worked out now, because the
                ' target is removed along with the selection.
                If .SelectedIndices.Contains(sel.Index) Then
                    Dim d As Integer = .SelectedItems.Count - 1
                    Dim s As Integer = .SelectedItems(0).Index
                    Dim e2 As Integer = .SelectedItems(d).Index
                    ' d equals the last index minus the first only for a contiguous selection;
                    ' dropping such a block onto itself changes nothing.
                    If d = e2 - s Then Return
                    For i As Integer = 0 To d
                        s = .SelectedItems(i).Index
                        If s = sel.Index Then e2 = i : Exit For
                    Next
                    ' e2 now holds the target's position within the selection, so Spos is the
                    ' number of unselected rows above it, which is its index once the selection is
                    ' removed. For example, selected rows 1, 3 and 6 with target 3 give position 1
                    ' and Spos 2.
                    Spos = sel.Index - e2
                Else
                    Spos = sel.Index - 1
                End If
            End If
            .BeginUpdate()
            Lsv_DragColor_Control()
            ' Rows are removed in selection order and kept in selset, so the block is reinserted
            ' in the same order.
            Dim selcnt As Integer = .SelectedItems.Count
            Dim selset As New List(Of ListViewItem)
            For Each lvi As ListViewItem In .SelectedItems
                selset.Add(lvi)
                .Items.Remove(lvi)
            Next
            Dim index As Integer
            If sel Is Nothing Then
                ' A drop on empty space inserts at the top when it falls in the header band, and
                ' at the end otherwise.
                If clientPoint.Y < _Lsv_LabelHeight Then
                    index = 0
                Else
                    index = .Items.Count
                End If
            Else
                ' A selected target was removed above and now reports index -1, so the precomputed
                ' Spos is used. An unselected target keeps its place, and inserting at its index
                ' puts the moved block just before it. IndexOf, as Mono does not renumber sel.Index
                ' inside BeginUpdate after the removal.
                If .Items.IndexOf(sel) = -1 Then
                    index = Spos
                Else
                    index = .Items.IndexOf(sel)
                End If
            End If
            ' The block is inserted consecutively from index, so with index 2 and three rows they
            ' land at 2, 3 and 4.
            For i As Integer = 0 To selcnt - 1
                .Items.Insert(index + i, selset(i))
            Next
            ' The first moved row gets focus and selection.
            .Items(index).Focused = True
            .Items(index).Selected = True
            If Not .MarkerIndex = -1 Then .MarkerClear(True)
            .EndUpdate()
        End With
    End Sub

    Private Sub ContextMenu_Setting_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles ContextMenu_Setting.Opening
        ' Each open item is enabled only if its file exists, and the font size box is set to the
        ' current setting.
        StripMenu_IniOpen.Enabled = File.Exists(_ini_File)
        StripMenu_UndoOpen.Enabled = File.Exists(_UndoFile)
        StripMenu_LogOpen.Enabled = File.Exists(_Log_File)

        StripMenu_Cmb_FontSize.SelectedIndex = _Lsv_FontSize_Id
    End Sub

    Private Sub ContextMenu_Setting_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles ContextMenu_Setting.Closed
        ' Nothing is redrawn unless the font size choice changed while the menu was open.
        If _Lsv_FontSize_Id = StripMenu_Cmb_FontSize.SelectedIndex Then Return
        _Lsv_FontSize_Id = StripMenu_Cmb_FontSize.SelectedIndex
        Lsv_SetInfo()
        Lsv_DisplayMode_Control(True)
    End Sub

    Private Sub StripMenu_DialogBox_CheckedChanged(sender As Object, e As EventArgs) Handles StripMenu_DialogBox.CheckedChanged
        _OfdAutoUpgrade = StripMenu_DialogBox.Checked
    End Sub

    Private Sub StripMenu_ToolTip_Click(sender As Object, e As EventArgs) Handles StripMenu_ToolTip.Click
        ' Cycles the state Unchecked, Checked, Indeterminate and back to Unchecked, because the
        ' enum values 0, 1 and 2 wrap to 0 after 2.
        Dim val As Integer = CInt(StripMenu_ToolTip.CheckState)
        val += 1
        If val > 2 Then val = 0
        StripMenu_ToolTip.CheckState = CType(val, CheckState)
    End Sub

    Private Sub StripMenu_ToolTip_CheckedChanged(sender As Object, e As EventArgs)
        ' Checked turns on both the ToolTip component and the item tooltips, Indeterminate leaves
        ' only the item tooltips, and Unchecked turns both off; ListView_ColumnWidthChanged is
        ' detached so it does not run while ShowItemToolTips changes.
        ToolTip.Active = (StripMenu_ToolTip.CheckState = CheckState.Checked)
        RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
        ListView.ShowItemToolTips = (StripMenu_ToolTip.CheckState <> CheckState.Unchecked)
        AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
    End Sub

    Private Sub StripMenu_MsgSound_CheckedChanged(sender As Object, e As EventArgs) Handles StripMenu_MsgSound.CheckedChanged
        _MessageBoxSound = StripMenu_MsgSound.Checked
    End Sub

    Private Sub StripMenu_LogWrite_CheckedChanged(sender As Object, e As EventArgs) Handles StripMenu_LogWrite.CheckedChanged
        _LogFileWriting = StripMenu_LogWrite.Checked
    End Sub

    Private Sub StripMenu_IniSave_CheckedChanged(sender As Object, e As EventArgs) Handles StripMenu_IniSave.CheckedChanged
        _IniSave = StripMenu_IniSave.Checked
    End Sub

    Private Sub StripMenu_IniOpen_Click(sender As Object, e As EventArgs) Handles StripMenu_IniOpen.Click
        System.Diagnostics.Process.Start("Notepad", _ini_File)
    End Sub

    Private Sub StripMenu_UndoOpen_Click(sender As Object, e As EventArgs) Handles StripMenu_UndoOpen.Click
        System.Diagnostics.Process.Start("Notepad", _UndoFile)
    End Sub

    Private Sub StripMenu_LogOpen_Click(sender As Object, e As EventArgs) Handles StripMenu_LogOpen.Click
        System.Diagnostics.Process.Start("Notepad", _Log_File)
    End Sub

    Private Sub StripMenu_GridLines_CheckedChanged(sender As Object, e As EventArgs) Handles StripMenu_GridLines.CheckedChanged
        _UseGridLines = StripMenu_GridLines.Checked
        ListView.GridLines = StripMenu_GridLines.Checked
    End Sub

    Private Sub StripMenu_CtrlUpDown_CheckedChanged(sender As Object, e As EventArgs) Handles StripMenu_CtrlUpDown.CheckedChanged
        _UseCtrlUpDown = StripMenu_CtrlUpDown.Checked
    End Sub

    Private Sub StripMenu_E_Click(sender As Object, e As EventArgs) Handles StripMenu_E0.Click, StripMenu_E1.Click, StripMenu_E2.Click, StripMenu_E3.Click
        Dim val As String = CType(sender, ToolStripItem).Name
        ' The last character of the item name is the emphasis number, so StripMenu_E2 sets 2.
        _UseEmphasisColor = Convert.ToInt32(val.Substring(val.Length - 1))
        SetEmphasisBackColor()
        StripMenu_E_Control()
    End Sub

    Private Sub StripMenu_Cmb_Culture_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StripMenu_Cmb_Culture.SelectedIndexChanged
        _UseCultureInfo = StripMenu_Cmb_Culture.Text
    End Sub

    Private Sub StripMenu_Cmb_DateTimeFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StripMenu_Cmb_DateTimeFormat.SelectedIndexChanged
        _DateNameFormat = StripMenu_Cmb_DateTimeFormat.Text
    End Sub

    Private Sub StripMenu_SelectConversion_Click(sender As Object, e As EventArgs) Handles StripMenu_SelectConversion.Click
        ' _onSelectItem is true only while the click runs, and focus moves to Btn_Exec first so
        ' the focused control's Leave handler runs before the click.
        _onSelectItem = True
        Btn_Exec.Select()
        Btn_Exec.PerformClick()
        _onSelectItem = False

    End Sub

    Private Sub StripMenu_NameAcquisition_Click(sender As Object, e As EventArgs) Handles StripMenu_NameAcquisition.Click
        Dim val As String = ListView.Items(ListView.SelectedItems(0).Index).Text
        ' _ChangeCancelFlag keeps Cmb_Text_TextChanged from filtering the text set here. The name
        ' is taken from the first selected row.
        _ChangeCancelFlag = True
        ' Index 3 of Cmb_Ext is the extension mode used throughout this file; only the first dot
        ' is removed, so ".txt" becomes "txt".
        If Cmb_Ext.SelectedIndex = 3 Then
            Cmb_Text_1.Text = Replace(IO.Path.GetExtension(val), ".", "", 1, 1)
        Else
            Cmb_Text_1.Text = IO.Path.GetFileNameWithoutExtension(val)
        End If
        ' Clipboard.SetText rejects an empty string, so an empty name is not copied.
        If Cmb_Text_1.Text.Length <> 0 Then Clipboard.SetText(Cmb_Text_1.Text)
        _ChangeCancelFlag = False
    End Sub

    Private Sub StripMenu_Open_Click(sender As Object, e As EventArgs) Handles StripMenu_Open.Click
        Try
            ' Opens the path with its associated program, and WaitForInputIdle waits until that
            ' program is ready for input. Any exception, including one from that wait, ends in the
            ' message box after Finally has released the process object.
            Dim prc As Process = Process.Start(ListView.SelectedItems(0).Text)
            If prc IsNot Nothing Then
                Try
                    prc.WaitForInputIdle()
                Finally
                    prc.Close()
                    prc.Dispose()
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub StripMenu_SelectAllItem_Click(sender As Object, e As EventArgs) Handles StripMenu_SelectAllItem.Click
        For Each sel As ListViewItem In ListView.Items
            sel.Selected = True
        Next
    End Sub

    Private Sub StripMenu_ToggleSelection_Click(sender As Object, e As EventArgs) Handles StripMenu_ToggleSelection.Click
        For Each sel As ListViewItem In ListView.Items
            sel.Selected = Not sel.Selected
        Next
    End Sub

    Private Sub StripMenu_DeleteItem_Click(sender As Object, e As EventArgs) Handles StripMenu_DeleteItem.Click
        Lsv_Delete(False)
    End Sub

    Private Sub StripMenu_AttributeChange_Click(sender As Object, e As EventArgs) Handles StripMenu_AttributeChange.Click
        FileAttributesChange()
    End Sub

    Private Sub StripMenu_VerInfo_Click(sender As Object, e As EventArgs) Handles StripMenu_VerInfo.Click, StripMenu_About.Click
        Dim aboutBox As New AboutBoxEx
        aboutBox.ShowDialog(Me)
        aboutBox.Dispose()
        Update()
        WinMessage.Clear(Me, 200)
    End Sub

    Private Sub Notify_Icon_MouseDown(sender As Object, e As MouseEventArgs) Handles Notify_Icon.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        ' Before the tray menu opens on a right click, the settings and about items are shown only
        ' while the window is not minimized.
        Dim val As Boolean = Not _WindowMinimized
        StripMenu_Setting.Visible = val
        StripSeparator_N1.Visible = val
        StripMenu_About.Visible = val
    End Sub

    Private Sub Notify_Icon_MouseClick(sender As Object, e As MouseEventArgs) Handles Notify_Icon.MouseClick
        ' Left clicks on the tray icon toggle the window only when it has no taskbar button.
        If ShowInTaskbar Then Exit Sub

        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If _WindowMinimized Then
            ContextMenu_Notify.Close()
            ' The window is restored to maximized if it was maximized when it was minimized.
            If _WindowMaximized Then
                WindowState = FormWindowState.Maximized
            Else
                WindowState = FormWindowState.Normal
            End If
            Refresh()
            ' Mono raises no Resize when the window comes back; on Windows Me_Resize has cleared it.
            _WindowMinimized = False
        Else
            ' While CheckOpenForms reports true the window is not minimized, and the tray menu is
            ' suppressed as well.
            If CheckOpenForms() Then Exit Sub
            ' Set here, as Mono's Resize can read the state before the window manager has set it (a
            ' maximized window passes through Normal on its way down).
            _WindowMaximized = (WindowState = FormWindowState.Maximized)
            _WindowMinimized = True
            WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub ContextMenu_Notify_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles ContextMenu_Notify.Opening
        If CheckOpenForms() Then e.Cancel = True
    End Sub

    Private Sub StripMenu_Setting_Click(sender As Object, e As EventArgs) Handles StripMenu_Setting.Click
        ShowSettings(False)
    End Sub

    Private Sub StripMenu_TaskBar_CheckedChanged(sender As Object, e As EventArgs)
        ' flg keeps the maximized state from before the window is minimized. The window is
        ' minimized while the taskbar setting changes, then returned to that state (under Mono
        ' ShowInTaskbar withdraws it instead).
        Dim showStatus As Boolean, flg As Boolean = _WindowMaximized
        ' Type.GetType("Mono.Runtime") returns Nothing except under Mono, so the minimize and
        ' restore happen only on other runtimes and only when the window is not already minimized.
        If Not _WindowMinimized AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
            showStatus = True
            WindowState = FormWindowState.Minimized
        End If
        ' ListView_ColumnWidthChanged is detached while the taskbar setting changes, as in the
        ' tooltip handler.
        RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
        ShowInTaskbar = StripMenu_TaskBar.Checked
        AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
        If showStatus Then
            If flg Then
                WindowState = FormWindowState.Maximized
            Else
                WindowState = FormWindowState.Normal
            End If
        End If
    End Sub

    ''' <summary>Set through SetShowInTaskbar, which keeps the window whole under Mono.</summary>
    Private Shadows Property ShowInTaskbar As Boolean
        Get
            Return MyBase.ShowInTaskbar
        End Get
        Set(value As Boolean)
            SetShowInTaskbar(Me, value)
        End Set
    End Property

    Private Sub StripMenu_Quit_Click(sender As Object, e As EventArgs) Handles StripMenu_Quit.Click
        Close()
    End Sub

    Private Sub GroupBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles GroupBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If GroupBox1.LabelRectangle.Contains(e.Location) Then
                ' A right click on the group box caption opens the settings menu at the top-left
                ' corner of the form.
                ContextMenu_Setting.Show(Me, New System.Drawing.Point(0, 0))
            End If
        End If
    End Sub

    ''' <summary>属性のマウスカーソルが外れたときの処理</summary>
    Private Sub Lbl_Attr_MouseLeave(sender As Object, e As EventArgs) Handles Lbl_Attr_R.MouseLeave, Lbl_Attr_H.MouseLeave, Lbl_Attr_S.MouseLeave
        ' Only undoes the balloon settings applied by Lbl_Attr_MouseClick, returning the delay to
        ' 500 ms.
        If Not _onToolTipActive Then Exit Sub
        _onToolTipActive = False
        ToolTip.Active = False
        ToolTip.IsBalloon = False
        ToolTip.InitialDelay = 500
        Attr_ToolTip_Change()
    End Sub

    ''' <summary>属性を表示するラベルをクリックした時の設定</summary>
    Private Sub Lbl_Attr_MouseClick(sender As Object, e As MouseEventArgs) Handles Lbl_Attr_R.MouseClick, Lbl_Attr_H.MouseClick, Lbl_Attr_S.MouseClick
        ' Label text R, H or S gives id 0, 1 or 2; it is worked out before the button check, and
        ' other buttons return without any change.
        Dim id As Integer = "RHS".IndexOf(CType(sender, LabelSL).Text, StringComparison.Ordinal)
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        ' Toggles bit 2^id, so R flips 1, H flips 2 and S flips 4, and _List_AttrType is their
        ' sum; for example R and S set give 5. The ^ operator yields a Double, hence the
        ' conversion.
        _AttrType(id) = _AttrType(id) Xor Convert.ToInt32(2 ^ id)
        _List_AttrType = _AttrType(0) + _AttrType(1) + _AttrType(2)

        ' The element's value, either 0 or its bit, indexes _AttrColorName to pick the label
        ' colour.
        CType(sender, LabelSL).ForeColor = Color.FromName(_AttrColorName(_AttrType(id)))
        ' A quick balloon tooltip is turned on only if tooltips were off, and this is recorded so
        ' that MouseLeave can restore them.
        If Not ToolTip.Active Then
            _onToolTipActive = True
            ToolTip.InitialDelay = 50
            ToolTip.IsBalloon = True
            ToolTip.Active = True
        End If
        Attr_ToolTip_Change()
    End Sub

    ''' <summary>空白部分をダブルクリックした時の Undo 情報再読込処理</summary>
    Private Sub Lbl_Blank2_DoubleClick(sender As Object, e As EventArgs) Handles Lbl_Blank2.DoubleClick
        Dim ufi As New FileInfo(_UndoFile)
        ' Offered only while Undo is disabled and the undo file exists with content; the question
        ' defaults to No.
        If Not Btn_Undo.Enabled AndAlso ufi.Exists AndAlso ufi.Length <> 0 Then
            Dim msg As New MessageBoxEx()
            If msg.Dialog(Me, "Undo 情報を再読込しますか？。",
                _Msg_Cap, MessageBoxEx.Buttons.CenterYesNo, _
                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, _
                MessageBoxEx.Align.Left, _MessageBoxSound) = MsgBoxResult.Yes Then
                Btn_Undo.Enabled = True
            End If
            msg.Dispose()
            Update()
        End If
    End Sub

    ''' <summary>アイテムラベルをダブルクリック、ごみ箱からレジストリの値を取得し、音源ファイルを再生</summary>
    Private Sub Lbl_Items_DoubleClick(sender As Object, e As EventArgs) Handles Lbl_Items.DoubleClick
        ' Reads the sound file of the current scheme's Empty Recycle Bin event from the current
        ' user's registry; a missing or empty value falls back to Beep.
        Dim key As String = CStr(Microsoft.Win32.Registry.GetValue( _
                "HKEY_CURRENT_USER\AppEvents\Schemes\Apps\Explorer\EmptyRecycleBin\.Current", "", Nothing))
        If String.IsNullOrEmpty(key) Then
            Beep()
        Else
            Dim dir As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
            Dim fstr As String = Path.GetFileName(key)
            Dim fpath As String
            ' A bare file name is looked up in the Media subfolder of the Windows folder; a full
            ' path has %SystemRoot% replaced by the Windows folder.
            If Path.GetDirectoryName(key) = "" Then
                fpath = Path.Combine(dir, "Media", fstr)
            Else
                fpath = Replace(key, "%SystemRoot%", dir)
            End If
            If File.Exists(fpath) Then
                Dim sp As New Media.SoundPlayer(fpath)
                ' PlaySync blocks the form until the sound ends.
                sp.PlaySync()
                sp.Dispose()
                sp = Nothing
            End If
        End If

        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        System.GC.Collect()
    End Sub

    ''' <summary>ビュー・モードランプをクリックしたときの設定</summary>
    Private Sub Lbl_Mode_Lamp_MouseClick(sender As Object, e As MouseEventArgs) Handles Lbl_Mode_Lamp_1.MouseClick, Lbl_Mode_Lamp_2.MouseClick
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        ' Returns the view mode to Origin and refreshes the lamps.
        _Lsv_DisplayMode = _DisplayMode.Origin
        ModeLamp_Control()
    End Sub

    ''' <summary>チェックの有無を表すランプのクリックイベント</summary>
    Private Sub Lbl_Check_Lamp_MouseClick(sender As Object, e As MouseEventArgs) Handles Lbl_CheckLamp.MouseClick
        Lbl_CheckLamp.Visible = False
    End Sub

    ''' <summary>ファイル名コンボボックスのドロップダウンリストが表示されたときの色設定</summary>
    Private Sub Cmb_File_DropDown(sender As Object, e As EventArgs) Handles Cmb_File.DropDown
        ' The list is shown in the normal colour while dropped down, and Cmb_File_Leave sets the
        ' colour back.
        Cmb_File.ForeColor = SystemColors.WindowText
    End Sub

    ''' <summary>ファイル名コンボボックスのマウスホイールによるアイテム移動の可否</summary>
    Private Sub Cmb_File_MouseWheel(sender As Object, e As MouseEventArgs) Handles Cmb_File.MouseWheel
        ' The flag is set when the wheel changes the selection without focus, because Leave then
        ' never fires to reset the colour; SelectedIndexChanged does the reset instead and clears
        ' the flag.
        _OnMouseWheelFlag = Not Cmb_File.Focused
    End Sub

    ''' <summary>ファイル名コンボボックスのアイテム選択による処理設定</summary>
    Private Sub Cmb_File_SelectedIndexChanged(sender As Object, e As EventArgs)
        Cmb_Text_Control()
        If _OnMouseWheelFlag Then
            _OnMouseWheelFlag = False
            Cmb_File_ForeColorSet()
        End If
        Btn_Exec_Control()
    End Sub

    ''' <summary>ファイル名コンボボックスからフォーカスが外れたときのファイル名の色設定</summary>
    Private Sub Cmb_File_Leave(sender As Object, e As EventArgs) Handles Cmb_File.Leave
        Cmb_File_ForeColorSet()
    End Sub

    ''' <summary>拡張子コンボボックスのドロップダウンリストが表示されたときの色設定</summary>
    Private Sub Cmb_Ext_DropDown(sender As Object, e As EventArgs) Handles Cmb_Ext.DropDown
        Cmb_Ext.ForeColor = SystemColors.WindowText
    End Sub

    ''' <summary>拡張子コンボボックスのマウスホイールによるアイテム移動の可否</summary>
    Private Sub Cmb_Ext_MouseWheel(sender As Object, e As MouseEventArgs) Handles Cmb_Ext.MouseWheel
        _OnMouseWheelFlag = Not Cmb_Ext.Focused
    End Sub

    ''' <summary>拡張子コンボボックスのアイテム選択による処理設定</summary>
    Private Sub Cmb_Ext_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Index 3 hides the file name label and box, because only the extension is edited in that
        ' mode.
        Dim ReadingFlg As Boolean = (Cmb_Ext.SelectedIndex <> 3)
        Label1.Visible = ReadingFlg
        Cmb_File.Visible = ReadingFlg

        If _OnMouseWheelFlag Then
            _OnMouseWheelFlag = False
            If Cmb_Ext.SelectedIndex = 3 Then
                Cmb_Ext.ForeColor = Color.Red
            Else
                Cmb_Ext.ForeColor = SystemColors.WindowText
            End If
        End If

        ' Outside extension mode, a two-character "\0" entry in either text box is emptied, with
        ' _ChangeCancelFlag keeping TextChanged from filtering it.
        If Cmb_Ext.SelectedIndex <> 3 Then
            _ChangeCancelFlag = True
            If Cmb_Text_1.Text = "\0" Then Cmb_Text_1.Text = ""
            If Cmb_Text_2.Text = "\0" Then Cmb_Text_2.Text = ""
            _ChangeCancelFlag = False
        End If

        Cmb_Text_Control()
        Btn_Exec_Control()
    End Sub

    ''' <summary>拡張コンボボックスからフォーカスが外れたときの拡張子の色設定</summary>
    Private Sub Cmb_Ext_Leave(sender As Object, e As EventArgs) Handles Cmb_Ext.Leave
        ' Extension mode stays marked in red after focus leaves.
        If Cmb_Ext.SelectedIndex = 3 Then
            Cmb_Ext.ForeColor = Color.Red
        Else
            Cmb_Ext.ForeColor = SystemColors.WindowText
        End If
    End Sub

    ''' <summary>ファイル名・拡張子（文字列）コンボボックスの表示状態が変化したときのクリア・ボタン表示の設定</summary>
    Private Sub Cmb_Text_VisibleChanged(sender As Object, e As EventArgs) Handles Cmb_Text_1.VisibleChanged, Cmb_Text_2.VisibleChanged
        Dim cmb As ComboBoxEx = CType(sender, ComboBoxEx)
        ' The clear button shows only when its box is visible and has history; a name ending in 1
        ' selects Btn_Clear_1, and any other name selects Btn_Clear_2.
        Dim flg As Boolean = If(cmb.Visible AndAlso cmb.Items.Count <> 0, True, False)
        If cmb.Name.EndsWith("1") Then
            Btn_Clear_1.Visible = flg
        Else
            Btn_Clear_2.Visible = flg
        End If
    End Sub

    ''' <summary>Delete キーを押されたときのアイテム削除処理設定</summary>
    Private Sub Cmb_Text_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Text_1.KeyDown, Cmb_Text_2.KeyDown
        Dim cmb As ComboBoxEx = CType(sender, ComboBoxEx)
        ' Delete while the list is dropped down closes the list and removes the highlighted
        ' history entry; with no entry highlighted it beeps.
        If cmb.DroppedDown AndAlso e.KeyCode = Keys.Delete Then
            Dim idx As Integer = cmb.SelectedIndex
            If idx <> -1 Then
                cmb.DroppedDown = False
                cmb.Items.RemoveAt(idx)
                If cmb.Items.Count = 0 Then
                    If cmb.Name.EndsWith("1") Then
                        Btn_Clear_1.Visible = False
                    Else
                        Btn_Clear_2.Visible = False
                    End If
                End If
            Else
                Beep()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set when the previous key in extension mode was a backslash, so that a following 0 can be
    ''' turned into the "\0" entry.
    ''' </summary>
    Private _BackslashTyped As Boolean

    ''' <summary>キー入力による処理設定</summary>
    Private Sub Cmb_Text_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Cmb_Text_1.KeyPress, Cmb_Text_2.KeyPress
        Dim cmb As ComboBoxEx = CType(sender, ComboBoxEx)
        ' In extension mode, a backslash followed by 0 replaces the whole text with "\0", selects
        ' it and swallows the 0, while any other key clears the flag. The backslash itself still
        ' goes through the filter below.
        If Cmb_Ext.SelectedIndex = 3 Then
            If e.KeyChar = "\"c Then
                _BackslashTyped = True
            Else
                If _BackslashTyped Then
                    If e.KeyChar = "0"c Then
                        _BackslashTyped = False
                        _ChangeCancelFlag = True
                        cmb.Text = "\0"
                        cmb.SelectAll()
                        _ChangeCancelFlag = False
                        e.Handled = True
                        Exit Sub
                    End If
                End If
                _BackslashTyped = False
            End If
        Else
            _BackslashTyped = False
        End If

        Select Case e.KeyChar
            ' Enter is swallowed, Ctrl+A selects all, and the control codes for Ctrl+C, Backspace,
            ' Ctrl+V and Ctrl+X pass unfiltered.
            Case vbCr
                e.Handled = True
            Case Chr(1) ' [Ctrl] + [A]
                cmb.SelectAll()
                e.Handled = True
            Case Chr(3), Chr(8), Chr(22), Chr(24) ' [Ctrl] + [C], [Back]
            Case Else
                Dim KeyChar As String = e.KeyChar
                ' On a one-character string IndexOfAny returns 0 only when the character is in
                ' _InvalidFileNameChars, and such a character is rejected with a beep.
                If KeyChar.IndexOfAny(_InvalidFileNameChars) = 0 Then
                    e.Handled = True
                    Beep()
                End If
        End Select
    End Sub

    ''' <summary>テキストが変更されたときの制限文字の変換処理</summary>
    Private Sub Cmb_Text_TextChanged(sender As Object, e As EventArgs) Handles Cmb_Text_1.TextChanged, Cmb_Text_2.TextChanged
        ' Skipped while code assigns the text itself, which also stops the replacement below from
        ' re-entering this handler.
        If _ChangeCancelFlag Then Exit Sub
        Dim cmb As ComboBoxEx = CType(sender, ComboBoxEx)
        If cmb.Text.Length <> 0 Then
            Dim Str1 As String = cmb.Text
            ' Each match of _Remove_FileNamePattern becomes one space, so pasted text is cleaned
            ' as well as typed text.
            Dim Str2 As String = Regex.Replace(Str1, _Remove_FileNamePattern, " ")
            If Str1 <> Str2 Then
                Dim pos As Integer = cmb.SelectionStart
                _ChangeCancelFlag = True
                cmb.Text = Str2
                ' The caret moves by the change in length; for example, if a three-character match
                ' becomes one space, the length drops by 2 and a caret at 10 moves to 8.
                cmb.SelectionStart = pos + (Str2.Length - Str1.Length)
                _ChangeCancelFlag = False
            End If
        End If
        Btn_Exec_Control()
    End Sub

    ''' <summary>フォーカスが外れた時のアイテム登録</summary>
    Private Sub Cmb_Text_Leave(sender As Object, e As EventArgs) Handles Cmb_Text_1.Leave, Cmb_Text_2.Leave
        Dim cmb As ComboBoxEx = CType(sender, ComboBoxEx)
        ' Empty text and the "\0" entry are not stored, and an exact duplicate is not added twice.
        If cmb.Text.Length = 0 OrElse cmb.Text = "\0" Then Exit Sub
        For i As Integer = 0 To cmb.Items.Count - 1
            If cmb.Items(i).ToString = cmb.Text Then Exit Sub
        Next
        cmb.Items.Add(cmb.Text)
        If cmb.Name.EndsWith("1") Then
            Btn_Clear_1.Visible = True
        Else
            Btn_Clear_2.Visible = True
        End If
    End Sub

    ''' <summary>開くボタンの中クリックによるフォルダまたはファイル選択ダイアログを表示の設定</summary>
    Private Sub Btn_Open_MouseDown(sender As Object, e As MouseEventArgs) Handles Btn_Open.MouseDown
        ' A middle click opens the other dialog from a plain click: a file dialog in file mode and
        ' a folder dialog otherwise.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            ' Btn_Dummy holds focus while Btn_Open is disabled during the dialog, and focus goes
            ' to the list afterwards.
            Btn_Dummy.Enabled = True
            Btn_Dummy.Select()
            Btn_Open.Enabled = False
            _onDialogForm = True
            If _List_FileMode Then
                Open_File()
            Else
                Open_Folder()
            End If
            Update()
            WinMessage.Clear(Me, 100)
            ListView.Select()
            Btn_Open.Enabled = True
            Btn_Dummy.Enabled = False
        End If
        ' Cleared after every button press, middle or not.
        _onDialogForm = False
    End Sub

    ''' <summary>開くボタンからフォルダまたはファイル選択ダイアログを表示の設定</summary>
    Private Sub Btn_Open_Click(sender As Object, e As EventArgs) Handles Btn_Open.Click
        Btn_Dummy.Enabled = True
        Btn_Dummy.Select()
        Btn_Open.Enabled = False
        _onDialogForm = True
        ' A plain click in file mode opens a folder dialog and otherwise a file dialog, the
        ' reverse of the middle click.
        If _List_FileMode Then
            Open_Folder()
        Else
            Open_File()
        End If
        Update()
        WinMessage.Clear(Me, 100)
        ListView.Select()
        Btn_Open.Enabled = True
        Btn_Dummy.Enabled = False
        _onDialogForm = False
    End Sub
End Class
