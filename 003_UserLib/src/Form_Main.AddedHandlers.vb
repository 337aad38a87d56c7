' Handles the main form's column resizing, date picker changes and its tool-tip and taskbar menu
' toggles. The column-width handler switches the display mode off and keeps column 0 at its
' minimum width. The menu handlers detach that handler while they change list or form properties,
' so a width change raised meanwhile leaves the display mode alone. ShowInTaskbar is shadowed so
' assignments here go through SetShowInTaskbar.
Partial Public Class Form_Main
    Inherits Form

    '----------------------------------------------------------------------------------------------
    'ListView カラムサイズ
    <System.Diagnostics.DebuggerStepThrough>
    Private Sub ListView_ColumnWidthChanged(ByVal sender As Object, ByVal e As ColumnWidthChangedEventArgs)
        ' Any manual column width change turns the display mode off.
        If _Lsv_DisplayMode <> 0 Then
            _Lsv_DisplayMode = 0
            ModeLamp_Control()
        End If

        If e.ColumnIndex = 0 Then
            ' Detached so the width set below does not re-enter this handler. Column 0 never gets
            ' narrower than _Lsv_Col0_Width: with a minimum of 20, a drag to 15 goes back to 20
            ' with an empty header, while a drag to 30 keeps 30 and shows パス.
            RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
            If ListView.Columns(0).Width <= _Lsv_Col0_Width Then
                ListView.Columns(0).Width = _Lsv_Col0_Width
                ListView.Columns(0).Text = ""
            Else
                ListView.Columns(0).Text = "パス"
            End If
            AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
        End If
    End Sub

    '----------------------------------------------------------------------------------------------
    '日時変更あり (Me_Deactivate で日時変更ログを更新)
    Private Sub Pck_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        _DateTimeValueChangeFlag = True
    End Sub

    Private Sub StripMenu_ToolTip_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ToolTip.Active = (StripMenu_ToolTip.CheckState = CheckState.Checked)
        RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
        ' Indeterminate counts as on for the list's item tips but as off for ToolTip.Active.
        ListView.ShowItemToolTips = (StripMenu_ToolTip.CheckState <> CheckState.Unchecked)
        AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
    End Sub

    Private Sub StripMenu_TaskBar_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The window is minimized while the taskbar setting changes, then returned to its state
        ' (under Mono ShowInTaskbar withdraws it instead).
        Dim showStatus As Boolean, flg As Boolean = _WindowMaximized
        ' Only a window not already minimized, outside Mono, is minimized and restored. flg holds
        ' the earlier maximized state, so the restore picks Maximized or Normal.
        If Not _WindowMinimized AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
            showStatus = True
            WindowState = FormWindowState.Minimized
        End If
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

End Class
