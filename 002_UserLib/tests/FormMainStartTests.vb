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
End Class
