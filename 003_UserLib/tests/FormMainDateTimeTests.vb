''' <summary>
''' Tests that drive Form_Main's private handlers through the Invoke, GetField and SetField helpers,
''' as its events would, and read the date and time pickers back as one value. ShowForm writes an
''' INI file at the path held in _ini_File before showing the form, so the form starts with those
''' settings. CloseForm deletes that file again. The paste test calls the parse methods on a form
''' that is never shown, and the parsed value comes back in the argument array's second slot. A
''' timer closes the About box, because it opens as a dialog.
''' </summary>
Public Class FormMainDateTimeTests
    ''' <summary>Starts Form_Main as the program does, after writing its INI file (Nothing keeps the file).</summary>
    Private Shared Function ShowForm(ByVal ini As String) As Form_Main
        Dim frm As New Form_Main
        ' Nothing leaves the file already at that path, so a second form can start on what the
        ' first saved at Quit; an empty string writes an empty file.
        If ini IsNot Nothing Then File.WriteAllText(CStr(GetField(frm, "_ini_File")), ini)
        frm.Show()
        ' DoEvents runs the window messages queued by Show before the test acts on the form.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' The date part of Pck_Date plus the time of day of Pck_Time; 2020/01/09 with 12:04:05 gives
    ''' 2020/01/09 12:04:05.
    ''' </summary>
    Private Shared Function Target(ByVal frm As Form_Main) As DateTime
        Return frm.Pck_Date.Value.Date.Add(frm.Pck_Time.Value.TimeOfDay)
    End Function

    Private Shared Sub CloseForm(ByVal frm As Form_Main)
        frm.Close()
        frm.Dispose()
        ' Every new form uses the same INI path, so deleting the file keeps one test's settings
        ' out of the next test.
        File.Delete(CStr(GetField(frm, "_ini_File")))
    End Sub

    ''' <summary>A list item's modified time taken; a date pasted, moved a week and to UTC+9, logged on leaving the pickers, and taken back from the log.</summary>
    <Fact>
    Public Sub Target_SetByPasteButtonsAndLog()
        ' UTCvalue=+9:00 is the offset Btn_UTC9 applies further down.
        Dim frm As Form_Main = ShowForm("[Adjust]" & vbLf & "UTCvalue=+9:00" & vbLf)
        Dim tmp As String = Path.GetTempFileName()
        Try
            File.SetLastWriteTime(tmp, New DateTime(2019, 5, 6, 7, 8, 9))
            Invoke(frm, "Lsv_Add", tmp, 0)
            ' The menu handler works on the selected row, so row 0 must be selected first.
            frm.ListView.Items(0).Selected = True
            Invoke(frm, "StripMenu_ItemTime_Click", frm.StripMenu_DateModified, EventArgs.Empty)
            Assert.Equal(New DateTime(2019, 5, 6, 7, 8, 9), Target(frm))
            Clipboard.SetText("2020/01/02 03:04:05")
            Invoke(frm, "StripMenu_P_Click", frm.StripMenu_P1, EventArgs.Empty)
            Invoke(frm, "Btn_Next_Click", frm.Btn_Next, EventArgs.Empty)
            Invoke(frm, "Btn_UTC_Click", frm.Btn_UTC9, EventArgs.Empty)
            ' Pasted 2020/01/02 03:04:05, Btn_Next adds a week to give 2020/01/09 03:04:05, and
            ' the +9:00 offset gives 12:04:05.
            Assert.Equal(New DateTime(2020, 1, 9, 12, 4, 5), Target(frm))
            frm.ActiveControl = frm.ListView
            Invoke(frm, "Pck_Leave", frm.Pck_Date, EventArgs.Empty)
            Invoke(frm, "Btn_DtClr_Click", frm.Btn_DtClr, EventArgs.Empty)
            Invoke(frm, "Btn_TmClr_Click", frm.Btn_TmClr, EventArgs.Empty)
            ' Clearing both pickers leaves today's date at 00:00:00.
            Assert.Equal(Now.Date, Target(frm))
            Invoke(frm, "GroupBox3_LabelMouseDown", frm.GroupBox3, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            Assert.False(frm.GroupBox3.Enabled)
            frm.Cmb_DateTimeLog.SelectedValue = New DateTime(2020, 1, 9, 12, 4, 5)
            ' Applying the logged value restores the pickers and enables GroupBox3 again, which
            ' the right-click had disabled.
            Invoke(frm, "Btn_LogApply_Click", frm.Btn_LogApply, EventArgs.Empty)
            Assert.Equal(New DateTime(2020, 1, 9, 12, 4, 5), Target(frm))
            Assert.True(frm.GroupBox3.Enabled)
        Finally
            ' The form and the temporary file are removed even if an assertion fails.
            CloseForm(frm)
            File.Delete(tmp)
        End Try
    End Sub

    ''' <summary>Paste formats: digits only, a month-day with an hour past 23, en-US text; too few digits and no date refused.</summary>
    <Fact>
    Public Sub PasteText_AcceptedAndRefused()
        Dim frm As New Form_Main
        ' args(0) holds the text and args(1) is read back as the parsed DateTime.
        Dim args() As Object = {"2020-01-02 03:04:05", Nothing}
        Assert.True(CBool(Invoke(frm, "DateTimeTextParse", args)))
        Assert.Equal(New DateTime(2020, 1, 2, 3, 4, 5), args(1))
        ' Five digits are too few to make a date.
        args(0) = "12345"
        Assert.False(CBool(Invoke(frm, "DateTimeTextParse", args)))
        ' Month 3, day 4 with hour 25 rolls over to 5 March 01:30 of the current year.
        args(0) = "3/4 25:30"
        Assert.True(CBool(Invoke(frm, "DateTimeTextCheck", args)))
        Assert.Equal(New DateTime(Now.Year, 3, 5, 1, 30, 0), args(1))
        args(0) = "no date"
        Assert.False(CBool(Invoke(frm, "DateTimeTextCheck", args)))
        args(0) = "Jan 2, 2020 3:04 PM"
        ' "3:04 PM" becomes 15:04, and the seconds are 0.
        Assert.True(CBool(Invoke(frm, "DateTimeCultureParse", args)))
        Assert.Equal(New DateTime(2020, 1, 2, 15, 4, 0), args(1))
        frm.Dispose()
    End Sub

    ''' <summary>The unit switches, the step is kept (middle button) and recalled (left), the random range set from its menu.</summary>
    <Fact>
    Public Sub Step_KeptRecalledAndRandomRangeSet()
        ' An empty INI file gives the default settings.
        Dim frm As Form_Main = ShowForm("")
        Try
            Invoke(frm, "Lbl_DAdjustMode_Click", frm.Lbl_DAdjustMode, EventArgs.Empty)
            frm.Txt_Date_Ajst.Value = 5
            Invoke(frm, "Lbl_DPlus_MouseDown", frm.Lbl_DPlus, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
            Invoke(frm, "Lbl_DAdjustMode_Click", frm.Lbl_DAdjustMode, EventArgs.Empty)
            frm.Txt_Date_Ajst.Value = 0
            ' The middle button kept 5 before the unit switch, and the left button recalls it
            ' after the switch, even though the box was set to 0.
            Invoke(frm, "Lbl_DPlus_MouseDown", frm.Lbl_DPlus, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(5, frm.Txt_Date_Ajst.Value)
            Assert.Equal("月", frm.Lbl_DAdjustMode.Text)
            Invoke(frm, "StripMenu_R_Click", frm.StripMenu_R5, EventArgs.Empty)
            ' Choosing R0_0 marks it Indeterminate and leaves R5 marked; only R3 is unchecked.
            Invoke(frm, "StripMenu_R0_Click", frm.StripMenu_R0_0, EventArgs.Empty)
            Assert.Equal(CheckState.Indeterminate, frm.StripMenu_R5.CheckState)
            Assert.Equal(CheckState.Unchecked, frm.StripMenu_R3.CheckState)
            Assert.Equal(CheckState.Indeterminate, frm.StripMenu_R0_0.CheckState)
        Finally
            CloseForm(frm)
        End Try
    End Sub

    ''' <summary>Menu settings and the kept time step are saved to the INI file at Quit and read at the next start.</summary>
    <Fact>
    Public Sub Settings_SavedAtQuitAndReadAtStart()
        ' IniWriting=True lets Quit write the settings.
        Dim frm As Form_Main = ShowForm("[Form]" & vbLf & "IniWriting=True" & vbLf)
        Dim ini As String = CStr(GetField(frm, "_ini_File"))
        Try
            frm.StripMenu_MsgSound.Checked = True
            Invoke(frm, "StripMenu_E_Click", frm.StripMenu_E3, EventArgs.Empty)
            Invoke(frm, "StripMenu_R_Click", frm.StripMenu_R5, EventArgs.Empty)
            Invoke(frm, "Lbl_TPlus_MouseDown", frm.Lbl_TPlus, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
            Invoke(frm, "StripMenu_Quit_Click", frm.StripMenu_Quit, EventArgs.Empty)
            Assert.True(frm.IsDisposed)
            Dim text As String = File.ReadAllText(ini)
            Assert.Contains("MessageSound=True", text)
            Assert.Contains("EmphasisColor=3", text)
            ' The kept time step set by the middle click is saved as this line.
            Assert.Contains("TimeMpfValue0=200", text)
            ' This second form reads the INI file saved at Quit.
            frm = ShowForm(Nothing)
            Assert.True(frm.StripMenu_MsgSound.Checked)
            Assert.Equal(CheckState.Indeterminate, frm.StripMenu_E3.CheckState)
            Assert.Equal(CheckState.Indeterminate, frm.StripMenu_R5.CheckState)
        Finally
            ' frm now refers to the second form, because Quit already disposed the first.
            CloseForm(frm)
        End Try
    End Sub

    ''' <summary>The About item shows the About box as a dialog.</summary>
    <Fact>
    Public Sub About_ShowsAboutBox()
        Dim frm As Form_Main = ShowForm("")
        Dim shown As Boolean
        ' The dialog blocks the handler until it closes, so the timer's Tick, which runs in the
        ' dialog's message loop, finds the box and closes it.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 Dim box As Form = Application.OpenForms.OfType(Of AboutBoxEx).FirstOrDefault()
                                 ' Ticks that come before the box opens do nothing.
                                 If box Is Nothing Then Return
                                 shown = True
                                 box.Close()
                             End Sub
        Try
            tmr.Start()
            Invoke(frm, "StripMenu_VerInfo_Click", frm.StripMenu_About, EventArgs.Empty)
            Assert.True(shown)
        Finally
            tmr.Dispose()
            CloseForm(frm)
        End Try
    End Sub
End Class
