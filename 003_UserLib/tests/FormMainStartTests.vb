Public Class FormMainStartTests
    ''' <summary>
    ''' The program's start: Form_Main is created and shown, and Me_Load reads the INI file
    ''' through the KERNEL32 stand-in and applies it to the menus, buttons and fields.
    ''' </summary>
    <Fact>
    Public Sub Start_ReadsSettingsFromIniFile()
        SetCommandLine()
        Dim frm As New Form_Main
        Dim ini As String = CStr(GetField(frm, "_ini_File"))
        File.WriteAllText(ini, "[Form]" & vbLf & "MessageSound=True" & vbLf & "[Mode]" & vbLf & "TreeMode=2" & vbLf &
                               "[Log]" & vbLf & "LogFileMaxSize=8192" & vbLf & "[Adjust]" & vbLf & "TimeMpfValue0=150" & vbLf &
                               "TimeMpfValue1=160" & vbLf)
        Try
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.StripMenu_MsgSound.Checked)
            Assert.Equal(6, frm.Btn_TreeMode.ImageIndex)
            Assert.Equal(8192, GetField(frm, "_LogFileMaxSize"))
            ' 150 is a valid step (slot 2 once 160 is sorted in), though it also matches slot 0's default.
            Assert.Equal(CheckState.Indeterminate, frm.StripMenu_R2.CheckState)
        Finally
            frm.Close()
            frm.Dispose()
            File.Delete(ini)
        End Try
    End Sub

    ''' <summary>
    ''' Quitting takes the tray icon away with the window; under Mono an icon left to its finalizer
    ''' runs after the display is gone and the program crashes or hangs at exit. タスクバー表示 off
    ''' and on before it keeps the window as it is: no rebuilt controls, no second Load (which
    ''' would add the date log's columns again and stop).
    ''' </summary>
    <Fact>
    Public Sub TaskbarSwitchAndQuit()
        SetCommandLine()
        Dim frm As New Form_Main
        Dim ini As String = CStr(GetField(frm, "_ini_File"))
        File.WriteAllText(ini, "[Form]" & vbLf)
        Try
            frm.Show()
            Application.DoEvents()
            Dim handle As IntPtr = frm.ListView.Handle
            frm.StripMenu_TaskBar.Checked = False
            Assert.False(frm.ShowInTaskbar)
            frm.StripMenu_TaskBar.Checked = True
            Assert.Equal(handle, frm.ListView.Handle)
            Dim gone As Boolean
            AddHandler frm.Notify_Icon.Disposed, Sub() gone = True
            frm.Close()
            Assert.True(gone)
        Finally
            frm.Dispose()
            File.Delete(ini)
        End Try
    End Sub
End Class
