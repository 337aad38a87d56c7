Public Class FormMainStartTests
    ''' <summary>
    ''' The program's start: Form_Main is created and shown, and Me_Load reads the INI file
    ''' through the KERNEL32 stand-in.
    ''' </summary>
    <Fact>
    Public Sub Start_ReadsSettingsFromIniFile()
        SetCommandLine()
        Dim frm As New Form_Main
        Dim ini As String = CStr(GetField(frm, "_ini_File"))
        File.WriteAllText(ini, "[Form]" & vbLf & "MessageSound=True" & vbLf & "[ListView]" & vbLf & "GridLines=True" & vbLf)
        Try
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.StripMenu_MsgSound.Checked)
            Assert.True(frm.ListView.GridLines)
        Finally
            frm.Close()
            frm.Dispose()
            File.Delete(ini)
        End Try
    End Sub

    ''' <summary>
    ''' Quitting takes the tray icon away with the window; under Mono an icon left to its finalizer
    ''' runs after the display is gone and the program crashes or hangs at exit.
    ''' </summary>
    <Fact>
    Public Sub Quit_TakesTheTrayIconAway()
        Using m As New MainForm("[Form]" & vbLf)
            Dim gone As Boolean
            AddHandler m.Frm.Notify_Icon.Disposed, Sub() gone = True
            m.Frm.Close()
            Assert.True(gone)
        End Using
    End Sub

    ''' <summary>
    ''' タスクバー表示 off and on keeps the window as it is: no rebuilt controls, no second Load
    ''' (which would add the font sizes again).
    ''' </summary>
    <Fact>
    Public Sub TaskbarSwitch_KeepsTheWindow()
        Using m As New MainForm("[Form]" & vbLf)
            Dim handle As IntPtr = m.Frm.ListView.Handle
            Dim sizes As Integer = m.Frm.StripMenu_Cmb_FontSize.Items.Count
            m.Frm.StripMenu_TaskBar.Checked = False
            Assert.False(m.Frm.ShowInTaskbar)
            m.Frm.StripMenu_TaskBar.Checked = True
            Assert.True(m.Frm.ShowInTaskbar)
            Assert.Equal(handle, m.Frm.ListView.Handle)
            Assert.Equal(sizes, m.Frm.StripMenu_Cmb_FontSize.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' With the taskbar entry off, tray clicks minimize and restore the window in turn; the tray
    ''' menu shows 設定 only while the window is up.
    ''' </summary>
    <Fact>
    Public Sub TrayClicks_MinimizeAndRestoreInTurn()
        Using m As New MainForm("[Form]" & vbLf)
            m.Frm.StripMenu_TaskBar.Checked = False
            For Each state As FormWindowState In {FormWindowState.Minimized, FormWindowState.Normal, FormWindowState.Minimized}
                Invoke(m.Frm, "Notify_Icon_MouseClick", m.Frm.Notify_Icon, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                WindowManagerSets(m.Frm, state)
                Invoke(m.Frm, "Notify_Icon_MouseDown", m.Frm.Notify_Icon, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                Assert.Equal(state = FormWindowState.Normal, m.Frm.StripMenu_Setting.Available)
            Next
        End Using
    End Sub
End Class
