Imports System.Reflection

''' <summary>The scheduler window: its settings, Save, Custom Format, Start and Stop, the tray and the switches.</summary>
Public Class WindowTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each fact, so WriteData runs before every test.
    ''' </summary>
    Public Sub New()
        WriteData()
    End Sub

    <Fact>
    Public Sub OpensWithTheSavedSettingsAndTheMasterSettings()
        UseSettings("LocalFolderPath", "/tmp/attendance", "FileSeperator", "Tab", "FilePrefix", "ATT", "EveryDayRunTimeHr", "6", "EveryDayRunTimeMn", "30", "RecalculatedDateTime", "2026-03-04 00:00", "IncludeCSVHeader", "no")
        Using window As New Window()
            Dim form = window.Form
            Assert.True(form.rdoFolder.Checked)
            Assert.True(form.grpFOLDER.Enabled)
            Assert.False(form.grpFTP.Enabled)
            Assert.Equal("/tmp/attendance", form.txt_AttLogPath.Text)
            Assert.Equal("Tab", form.drp_FieldSeperartor.Text)
            Assert.Equal("ATT", form.txt_FilePrefix.Text)
            Assert.Equal("6", form.drpHR.SelectedItem.ToString())
            Assert.Equal("30", form.drpMN.SelectedItem.ToString())
            Assert.Equal(#3/4/2026#, form.dtpRecalculateDate.Value.Date)
            ' An IncludeCSVHeader value of "no" leaves the header box unchecked.
            Assert.False(form.chk_IncludeHeader.Checked)
            ' Master settings are read through the shared ObjMasterSettings member of
            ' frmWebScheduler, not through this form instance.
            Assert.Equal("You were absent", frmWebScheduler.ObjMasterSettings.MemoAbsentSubject)
        End Using
    End Sub

    <Fact>
    Public Sub SaveStoresTheChoicesAndANewWindowShowsThem()
        UseSettings()
        Using window As New Window()
            Dim form = window.Form
            form.rdoFTP.Checked = True
            form.txt_HostName.Text = "files.example"
            form.txt_UserName.Text = "clock"
            form.txt_FTPAttLogsDirectory.Text = "daily"
            form.chkSFTP.Checked = True
            form.txt_FilePrefix.Text = "DAY"
            form.drp_FileExtension.Text = "txt"
            form.drpHR.Text = "7"
            form.dtpRecalculateDate.Value = #5/6/2026#
            form.Chk_SendAbsentNotification.Checked = True
            ' The reset date/time button also stores every choice, so its click is the save. The
            ' single "Changes Saved." message confirms it ran once.
            form.btnResetDateTime.PerformClick()
            Assert.Equal({"Changes Saved."}, window.Messages)
            Assert.Equal("txt", form.drp_FileExtension.Text)
        End Using
        ' Once the first window is disposed, the stored values can be checked. Choosing the FTP
        ' radio button is stored as "FTP".
        Assert.Equal("FTP", Setting("IsFTPORFOLDER"))
        ' The picked date #5/6/2026# (May 6) is stored as "2026-05-06 00:00", in the same
        ' year-month-day form the loader reads.
        Assert.Equal("2026-05-06 00:00", Setting("RecalculatedDateTime"))
        Assert.Equal("", Setting("IncludeCSVHeader"))
        ' A fresh window must rebuild every control from the store alone.
        Using window As New Window()
            Dim form = window.Form
            Assert.True(form.rdoFTP.Checked)
            Assert.Equal("files.example", form.txt_HostName.Text)
            Assert.Equal("clock", form.txt_UserName.Text)
            Assert.Equal("daily", form.txt_FTPAttLogsDirectory.Text)
            Assert.True(form.chkSFTP.Checked)
            Assert.Equal("DAY", form.txt_FilePrefix.Text)
            Assert.Equal("txt", form.drp_FileExtension.Text)
            ' A "txt" extension keeps the header box hidden, as the extension switch test shows.
            Assert.False(form.chk_IncludeHeader.Visible)
            Assert.Equal("7", form.drpHR.Text)
            Assert.Equal(#5/6/2026#, form.dtpRecalculateDate.Value.Date)
            Assert.True(form.Chk_SendAbsentNotification.Checked)
            ' The late/early box was never touched, so it must come back unchecked.
            Assert.False(form.Chk_SendLateEarlyNotification.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub CustomFormatMovesFieldsSavesThemAndTheFormTakesThemUp()
        Dim shown As String() = Nothing
        ' Items are plain Objects, so Valuename is read through late binding and turned into a
        ' string.
        Dim names = Function(list As ListBox) list.Items.Cast(Of Object).Select(Function(item) CStr(item.Valuename)).ToList()
        UseSettings("CustomExportFormat", "EmployeeCode,EmployeeName,AttendanceDate")
        Using window As New Window()
            Dim counts As New List(Of Integer)
            window.OnCustomFormat = Sub(custom)
                                  ' Removing index 1 (EmployeeName) from the three saved fields
                                  ' leaves 2.
                                  custom.lst_exportToCsv.SelectedIndex = 1
                                  custom.btn_Remove.PerformClick()
                                  counts.Add(custom.lst_exportToCsv.Items.Count)
                                  custom.btn_RemoveAll.PerformClick()
                                  ' Adding 100 when Remove All is still enabled turns the expected
                                  ' 0 into a check that the button went disabled on an empty list.
                                  counts.Add(custom.lst_exportToCsv.Items.Count + If(custom.btn_RemoveAll.Enabled, 100, 0))
                                  custom.btn_addAll.PerformClick()
                                  ' The expected 31 means Add All moved 31 fields and then
                                  ' disabled itself; 131 would mean it stayed enabled.
                                  counts.Add(custom.lst_exportToCsv.Items.Count + If(custom.btn_addAll.Enabled, 100, 0))
                                  custom.btn_RemoveAll.PerformClick()
                                  ' Fields are found by name rather than by position, so the test
                                  ' does not depend on the order of the available list.
                                  custom.lst_AvailableField.SelectedIndex = names(custom.lst_AvailableField).IndexOf("StatusCode")
                                  custom.btn_add.PerformClick()
                                  custom.lst_AvailableField.SelectedIndex = names(custom.lst_AvailableField).IndexOf("EmployeeCode")
                                  custom.btn_add.PerformClick()
                                  ' Adding StatusCode before EmployeeCode must be kept in that
                                  ' order, giving the saved value "StatusCode,EmployeeCode".
                                  custom.btn_SaveFormat.PerformClick()
                              End Sub
            window.Form.btnCustomFormat.PerformClick()
            Assert.Equal({2, 0, 31}, counts)
            Assert.Equal({"Saved successfully"}, window.Messages)
            Assert.Equal("StatusCode,EmployeeCode", Setting("CustomExportFormat"))

            ' Reopening the dialog must show the saved fields in the order they were saved.
            window.OnCustomFormat = Sub(custom)
                                        shown = names(custom.lst_exportToCsv).ToArray()
                                        custom.Close()
                              End Sub
            window.Form.btnCustomFormat.PerformClick()
            Assert.Equal({"StatusCode", "EmployeeCode"}, shown)
        End Using

        ' No format saved yet: nothing to export, not one blank field.
        UseSettings("CustomExportFormat", "")
        ' With an empty saved format, the export list must come up empty rather than holding one
        ' blank entry from splitting "".
        Using window As New Window()
            window.OnCustomFormat = Sub(custom)
                                        shown = names(custom.lst_exportToCsv).ToArray()
                                        custom.Close()
                                    End Sub
            window.Form.btnCustomFormat.PerformClick()
            Assert.Empty(shown)
        End Using
    End Sub

    <Fact>
    Public Sub StartChecksTheFolderLocksTheDateAndStopUnlocksIt()
        ' The recalculation date is set to today at midnight.
        UseSettings("RecalculatedDateTime", Today.ToString("yyyy-MM-dd 00:00"))
        Using window As New Window()
            Dim form = window.Form
            ' With no folder path, Start only warns. The button text stays "Start" and the timer
            ' stays off.
            form.btnStart.PerformClick()
            Assert.Equal({"Select folder path to upload file."}, window.Messages)
            Assert.Equal("Start", form.btnStart.Text)
            Assert.False(form.tmrMain.Enabled)

            form.txt_AttLogPath.Text = NewFolder("start")
            ' With a folder set, Start turns the timer on and disables the date picker and the
            ' reset button, so the date cannot change while running.
            form.btnStart.PerformClick()
            Assert.Equal("Started", form.btnStart.Text)
            Assert.True(form.tmrMain.Enabled)
            Assert.False(form.dtpRecalculateDate.Enabled)
            Assert.False(form.btnResetDateTime.Enabled)

            form.btnStop.PerformClick()
            Assert.Equal("Start", form.btnStart.Text)
            Assert.True(form.btnStart.Enabled)
            Assert.True(form.dtpRecalculateDate.Enabled)
            ' Only the first warning is expected, so the successful Start and the Stop must raise
            ' no messages.
            Assert.Single(window.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchesEnableTheirOptionsAndTheTrayHidesAndBringsBackTheWindow()
        UseSettings()
        Using window As New Window()
            Dim form = window.Form
            form.rdoFTP.Checked = True
            Assert.True(form.grpFTP.Enabled)
            Assert.False(form.grpFOLDER.Enabled)
            form.chk_IsProxyEnable.Checked = True
            Assert.True(form.txt_ProxyAddress.Enabled)
            form.chk_IsProxyEnable.Checked = False
            ' Unchecking the proxy box disables the proxy fields again, the password field
            ' included.
            Assert.False(form.txt_ProxyPassword.Enabled)
            form.drp_FileExtension.Text = "dat"
            Assert.False(form.chk_IncludeHeader.Visible)
            form.drp_FileExtension.Text = "csv"
            ' Only the "csv" extension shows the header box.
            Assert.True(form.chk_IncludeHeader.Visible)
            form.chk_FileUpload.Checked = False
            Assert.False(form.grpFileUploadOptions.Enabled)

            form.btn_Minimise.PerformClick()
            Assert.False(form.Visible)
            Assert.True(form.NotfyIcon.Visible)
            ' The NotifyIcon's non-public OnMouseDoubleClick is called through reflection to raise
            ' a double click without a real mouse.
            GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.NotfyIcon, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
            Assert.True(form.Visible)
            ' Closing only hides the form. It stays undisposed, so the tray can bring it back.
            form.Close()
            Assert.False(form.Visible)
            Assert.False(form.IsDisposed)
        End Using
    End Sub
End Class
