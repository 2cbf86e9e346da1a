' Runs a tray-resident scheduler that, once started, checks every fifteen minutes whether the day
' after the last saved run has reached the chosen hour and minute, and if so starts a worker
' thread. That thread recalculates attendance for every employee from the day before the saved run
' date through today, and writes one delimited file per attendance day into a local folder or
' uploads it by FTP or SFTP. It then mails absent and late/early reports to department recipients
' and to individual employees, and saves the current time as the new run date. Settings live in
' the executable's appSettings: the form reads them through the AppSettings property, writes them
' from the reset handler, and the worker writes the run date back on success. The
' RecalculateProcess flag is shared by the timer, the Stop button and the worker, so a tick starts
' a run only while it is False and Stop is refused mid-run.
Imports System.Configuration.ConfigurationManager
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Data.DataRow
Imports eTimeTrackLiteLibrary
Imports eTimeTrackLiteLibrary.Manage
Imports eTimeTrackLiteLibrary.Utilities
Imports eTimeTrackLiteLibrary.Data.Admin
Imports eTimeTrackLiteLibrary.Data.Common
Imports eTimeTrackLiteLibrary.Data.Master
Imports eTimeTrackLiteLibrary.Data.Admin.UserManagement
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Data
Imports System.IO
Imports System.Threading
Imports System.Net.Mail

Public Class frmWebScheduler

    ''' <summary>
    ''' True while the worker thread is inside ExportAttLogs. While it is set, tmrMain_Tick starts
    ''' no new run and btnStop_Click refuses to stop the timer.
    ''' </summary>
    Private RecalculateProcess As Boolean
    ''' <summary>
    ''' Holds "success" once btn_TestFTP_Click has reached the server. btnStart_Click will not start
    ''' in FTP mode with any other value. Each test clears it first, nothing else clears it, and it
    ''' is never saved, so every session needs a test.
    ''' </summary>
    Private FTPTesting As String
    ''' <summary>
    ''' Set by UploadAttLogsFileOnFTPServer when an upload throws. RecalculateAttendance then skips
    ''' the FTP branch for the remaining dates of that run and returns False, so the saved run date
    ''' is not advanced and the next due tick repeats the whole run.
    ''' </summary>
    Dim IsErrorOccuredFTPAttLogs As Boolean = False
    ''' <summary>
    ''' Text placed between the columns of each export line. It is "" for None, "," for Comma, " "
    ''' for Space and a tab for Tab; any other drop-down text leaves the previous value in place.
    ''' </summary>
    Dim Seprator As String
    ''' <summary>
    ''' File extension without the dot, appended to each export file name; "csv" also decides
    ''' whether a header line may be written.
    ''' </summary>
    Dim Extension As String
    ''' <summary>
    ''' Comma-separated list of column names read from CustomExportFormat. RecalculateAttendance
    ''' splits it to get both the header text and the order of the fields in every export line.
    ''' </summary>
    Dim CustomFormatString As String
    ''' <summary>
    ''' .NET date format string applied to the attendance date inside each export file name.
    ''' </summary>
    Dim AssignedDateFormat As String


    Private SendLateEarlyMail As Boolean
    Private SendAbsenteeMail As Boolean

    ''' <summary>
    ''' Shared master settings, loaded once when the form loads. SendNotification takes the memo
    ''' texts and subjects for the per-employee mails from this object.
    ''' </summary>
    Public Shared ObjMasterSettings As New MasterSettings
    ''' <summary>
    ''' Sets a default for each control first and only then lets LoadSavedValues overwrite them from
    ''' the config file, so any setting that fails to load keeps the default chosen here. The login
    ''' user gets admin and invisible-access rights before btnStart_Click fills in its company list.
    ''' </summary>
    Private Sub frmWebScheduler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chk_FileUpload.Checked = True
        grpFileUploadOptions.Enabled = True
        SendLateEarlyMail = False
        SendAbsenteeMail = False
        FTPTesting = ""
        objLoginUser = New User()
        objLoginUser.IsAdmin = True
        objLoginUser.AccessInvisible = True


        ' The hour and minute lists must be filled before SelectedIndex is set to 0 below, or
        ' there would be no item at index 0.
        LoadHour(drpHR)
        LoadMinute(drpMN)
        drp_FieldSeperartor.Text = "Comma"
        drp_FileExtension.Text = "csv"
        drp_DateFormat.Text = "dd MM yyyy"

        dtpRecalculateDate.Value = Date.Now

        drpHR.SelectedIndex = 0
        drpMN.SelectedIndex = 0

        ' Neither mode is selected and both groups stay disabled until LoadSavedValues checks one
        ' radio button, whose CheckedChanged handler then enables the matching group.
        rdoFTP.Checked = False
        rdoFolder.Checked = False

        RecalculateProcess = False
        grpFTP.Enabled = False
        grpFOLDER.Enabled = False
        btnStop.Enabled = False
        ' The timer stays off until btnStart_Click; loading the form never starts a run by itself.
        tmrMain.Enabled = False

        AssignedDateFormat = drp_DateFormat.Text

        Dim objError As New ErrorObj
        ' Master settings are read once here; later changes to them are not seen until the form is
        ' loaded again.
        Manage.MasterSettingsManagement.GetMasterSettingsDetails(ObjMasterSettings, objError, True)
        LoadSavedValues()

    End Sub
    ''' <summary>
    ''' Copies each saved setting into its control or field. Inside the first Try, the first
    ''' conversion that throws, such as a missing key read into a checkbox, silently skips the
    ''' remaining lines of that block, while the separator, extension and mail settings after it are
    ''' still read.
    ''' </summary>
    Sub LoadSavedValues()

        Try

            ' Hour and minute of the daily run; tmrMain_Tick combines the selected items with the
            ' day after RecalculatedDateTime to get the due time.
            drpHR.Text = AppSettings("EveryDayRunTimeHr")
            drpMN.Text = AppSettings("EveryDayRunTimeMn")

            ' The saved text is converted to a Date by VB, so it must be a date the current
            ' culture can parse; btnResetDateTime_Click and UpdateExportAttLogsFlag both save it
            ' as yyyy-MM-dd with a time.
            dtpRecalculateDate.Value = AppSettings("RecalculatedDateTime")
            drp_FieldSeperartor.Text = AppSettings("FileSeperator")
            drp_FileExtension.Text = AppSettings("FileExtension")
            ' Any value other than "no" ticks the header box, including the empty value that
            ' btnResetDateTime_Click saves when the extension is not csv.
            chk_IncludeHeader.Checked = AppSettings("IncludeCSVHeader") <> "no"
            txt_FilePrefix.Text = AppSettings("FilePrefix")
            drp_DateFormat.Text = AppSettings("FileDateFormat")
            CustomFormatString = AppSettings("CustomExportFormat")
            ' The saved text "True" or "False" is converted to Boolean by VB; any other text
            ' throws and ends this Try block.
            chk_FileUpload.Checked = AppSettings("FileUpload")
            Dim IsFTPORFolder As String = AppSettings("IsFTPORFOLDER")

            ' Any value other than "Folder", including a missing key, selects FTP mode.
            If IsFTPORFolder = "Folder" Then
                rdoFolder.Checked = True
                rdoFTP.Checked = False

                ' Folder mode blanks the FTP and proxy boxes on screen only.
                ' btnResetDateTime_Click writes the FTP keys only in FTP mode, so their saved
                ' values stay in the file and return when FTP is chosen again.
                txt_AttLogPath.Text = AppSettings("LocalFolderPath")

                txt_HostName.Text = ""
                txt_UserName.Text = ""
                txt_Password.Text = ""
                txt_FTPAttLogsDirectory.Text = ""
                chk_IsProxyEnable.Checked = False
                txt_ProxyAddress.Text = ""
                txt_ProxyUserName.Text = ""
                txt_ProxyPassword.Text = ""

            Else
                rdoFolder.Checked = False
                ' FTP mode loads the server, directory, credentials and proxy settings and clears
                ' the folder box on screen; the saved folder path is kept in the file.
                rdoFTP.Checked = True


                txt_HostName.Text = AppSettings("FtpServer")
                txt_UserName.Text = AppSettings("FtpUserName")
                txt_Password.Text = AppSettings("FtpPassword")
                txt_FTPAttLogsDirectory.Text = AppSettings("FtpAttLogsDirectory")
                chk_IsProxyEnable.Checked = AppSettings("IsProxyServerEnable")
                txt_ProxyAddress.Text = AppSettings("ProxyServer")
                txt_ProxyUserName.Text = AppSettings("ProxyUserName")
                txt_ProxyPassword.Text = AppSettings("ProxyPassword")

                txt_AttLogPath.Text = ""
            End If
        Catch ex As Exception

        End Try
        ' The separator is derived after the Try, so it is set even if an earlier setting failed
        ' to load. For example "Tab" with three columns gives lines of the form A, tab, B, tab, C.
        Select Case drp_FieldSeperartor.Text
            Case "None"
                Seprator = ""
            Case "Comma"
                Seprator = ","
            Case "Space"
                Seprator = " "
            Case "Tab"
                Seprator = vbTab
        End Select

        Extension = drp_FileExtension.Text
        ' Recomputed from the drop-down so a format loaded above replaces the default set at form
        ' load.
        AssignedDateFormat = drp_DateFormat.Text
        ' Unlike the block above, these conversions sit outside any Try, so a missing or
        ' non-Boolean value here raises out of LoadSavedValues.
        Chk_SendLateEarlyNotification.Checked = AppSettings("SendLateEarlyMail")
        Chk_SendAbsentNotification.Checked = AppSettings("SendAbsenteeMail")

        ' SFTP has its own Try, so an absent or unreadable key leaves the checkbox as it was and
        ' plain FTP is used.
        Try
            chkSFTP.Checked = AppSettings("SFTP")
        Catch ex As Exception

        End Try

        SendAbsenteeMail = AppSettings("SendAbsenteeMail")
        SendLateEarlyMail = AppSettings("SendLateEarlyMail")
    End Sub
    ''' <summary>
    ''' Adds the integers 0 through 23 as items. tmrMain_Tick turns the selected item into text with
    ''' ToString, so hour 6 enters the due time as "6".
    ''' </summary>
    Sub LoadHour(ByRef cmbHours As ComboBox)
        For i As Integer = 0 To 23
            cmbHours.Items.Add(i)
            cmbHours.DisplayMember = i
            cmbHours.ValueMember = i
        Next
    End Sub
    ''' <summary>
    ''' Adds the integers 0 through 59 as items; the selected one becomes the minute part of the due
    ''' time in tmrMain_Tick.
    ''' </summary>
    Sub LoadMinute(ByRef CmbMinutes As ComboBox)
        For i As Integer = 0 To 59
            CmbMinutes.Items.Add(i)
            CmbMinutes.DisplayMember = i
            CmbMinutes.ValueMember = i
        Next
    End Sub

    ''' <summary>
    ''' Returns the message for the first empty field among host, user and password, or "" when all
    ''' three are filled. The directory and proxy fields are not checked, and the result only gates
    ''' btn_TestFTP_Click.
    ''' </summary>
    Function ValidateFTPDetails() As String

        If txt_HostName.Text = "" Then
            Return "Please enter the Host Name"
        End If

        If txt_UserName.Text = "" Then
            Return "Please enter the User Name"
        End If

        If txt_Password.Text = "" Then
            Return "Please enter the Password"
        End If

        Return ""

    End Function
    ''' <summary>
    ''' Validates the chosen mode, locks the controls that change saved settings and starts tmrMain.
    ''' Nothing is exported here; the first tick decides whether a run is due.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim objError As New ErrorObj

        Try
            ' Fills the scheduler user's details, including CompanyIdList, which every later query
            ' and employee list uses. An error message returned in objError stops the start, while
            ' a thrown exception is only shown and the start goes on.
            UserManagement.GetDefaultDetailsForWebScheduler(objLoginUser, objError)

            If objError.Message <> "" Then
                MsgBox(objError.Message)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
        ' The separator and extension are taken from the current drop-downs, so an unsaved choice
        ' on screen applies to the runs started from here, while the saved run date still comes
        ' from the config file.
        Select Case drp_FieldSeperartor.Text
            Case "None"
                Seprator = ""
            Case "Comma"
                Seprator = ","
            Case "Space"
                Seprator = " "
            Case "Tab"
                Seprator = vbTab
        End Select

        Extension = drp_FileExtension.Text

        ' With upload ticked, FTP mode needs a successful connection test in this session and
        ' folder mode needs a folder. With upload unticked no check is made and runs produce no
        ' files.
        If chk_FileUpload.Checked = True Then

            If rdoFTP.Checked = True Then
                ' FTPTesting is only set by btn_TestFTP_Click, so changing the host or credentials
                ' after a successful test does not force another test.
                If FTPTesting <> "success" Then
                    MessageBox.Show("Test FTP connection.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            ElseIf rdoFolder.Checked = True Then
                If txt_AttLogPath.Text = "" Then
                    MessageBox.Show("Select folder path to upload file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

        End If




        btnStart.BackColor = Color.Green
        btnStart.Text = "Started"
        ' Start, and each run, clear an earlier FTP failure.
        IsErrorOccuredFTPAttLogs = False
        ' An interval of 1 ms makes the first tick come almost at once; tmrMain_Tick then sets the
        ' interval to 900000 ms, fifteen minutes, for all later ticks.
        tmrMain.Interval = 1
        btnStop.Enabled = True
        btnStart.Enabled = False

        ' These controls stay disabled while the timer runs, so the saved run date and settings
        ' cannot be rewritten between ticks; btnStop_Click enables them again.
        chkRecalculate.Enabled = False
        btnResetDateTime.Enabled = False
        dtpRecalculateDate.Enabled = False

        tmrMain.Enabled = True
        tmrMain.Start()

    End Sub

    ''' <summary>
    ''' Writes the form's settings to the executable's config file and reloads them. Each key must
    ''' already exist in appSettings, because the settings indexer returns Nothing for an unknown
    ''' key and setting Value on it then throws.
    ''' </summary>
    Private Sub btnResetDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetDateTime.Click
        Dim objConfiguration As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        ' The chosen date is saved at midnight. Picking day D saves "D 00:00", so the next run
        ' becomes due on D+1 at the saved hour and minute, and that run recalculates from D-1
        ' through the day it runs.
        objConfiguration.AppSettings.Settings("RecalculatedDateTime").Value = dtpRecalculateDate.Value.ToString("yyyy-MM-dd") + " 00:00"
        objConfiguration.AppSettings.Settings("FileSeperator").Value = drp_FieldSeperartor.Text
        objConfiguration.AppSettings.Settings("FileExtension").Value = drp_FileExtension.Text
        objConfiguration.AppSettings.Settings("FilePrefix").Value = txt_FilePrefix.Text
        objConfiguration.AppSettings.Settings("FileDateFormat").Value = drp_DateFormat.Text
        objConfiguration.AppSettings.Settings("EveryDayRunTimeHr").Value = drpHR.Text
        objConfiguration.AppSettings.Settings("EveryDayRunTimeMn").Value = drpMN.Text


        ' Saved as the text True or False, which LoadSavedValues converts back to Boolean.
        If chk_FileUpload.Checked = True Then
            objConfiguration.AppSettings.Settings("FileUpload").Value = "True"
        Else
            objConfiguration.AppSettings.Settings("FileUpload").Value = "False"
        End If
        ' Only the keys of the selected mode are written; the keys of the other mode keep whatever
        ' they held before.
        If rdoFolder.Checked = True Then
            objConfiguration.AppSettings.Settings("IsFTPORFOLDER").Value = "Folder"
            objConfiguration.AppSettings.Settings("LocalFolderPath").Value = txt_AttLogPath.Text
        Else
            objConfiguration.AppSettings.Settings("IsFTPORFOLDER").Value = "FTP"

            ' The Boolean Checked value is converted to the text "True" or "False" when assigned
            ' to the string Value.
            objConfiguration.AppSettings.Settings("IsProxyServerEnable").Value = chk_IsProxyEnable.Checked
            objConfiguration.AppSettings.Settings("ProxyServer").Value = txt_ProxyAddress.Text
            objConfiguration.AppSettings.Settings("ProxyUserName").Value = txt_ProxyUserName.Text
            objConfiguration.AppSettings.Settings("ProxyPassword").Value = txt_ProxyPassword.Text

            objConfiguration.AppSettings.Settings("FtpServer").Value = txt_HostName.Text
            objConfiguration.AppSettings.Settings("FtpAttLogsDirectory").Value = txt_FTPAttLogsDirectory.Text
            objConfiguration.AppSettings.Settings("FtpUserName").Value = txt_UserName.Text

            objConfiguration.AppSettings.Settings("FtpPassword").Value = txt_Password.Text

        End If


        ' Non-csv extensions save an empty header flag; LoadSavedValues reads any value other than
        ' "no" as ticked, so the box comes back ticked but hidden.
        If drp_FileExtension.Text = "csv" Then
            If chk_IncludeHeader.Checked = True Then
                objConfiguration.AppSettings.Settings("IncludeCSVHeader").Value = "yes"
            Else
                objConfiguration.AppSettings.Settings("IncludeCSVHeader").Value = "no"
            End If

        Else
            objConfiguration.AppSettings.Settings("IncludeCSVHeader").Value = ""
        End If

        If chkSFTP.Checked = True Then
            objConfiguration.AppSettings.Settings("SFTP").Value = "True"
        Else
            objConfiguration.AppSettings.Settings("SFTP").Value = "False"
        End If

        ' Saved as "True" or "False"; LoadSavedValues reads these back into both the checkboxes
        ' and the matching Boolean fields.
        objConfiguration.AppSettings.Settings("SendLateEarlyMail").Value = Chk_SendLateEarlyNotification.Checked
        objConfiguration.AppSettings.Settings("SendAbsenteeMail").Value = Chk_SendAbsentNotification.Checked


        ' Save writes the changed entries to disk, and RefreshSection plus LoadSavedValues make
        ' the fields such as Seprator, Extension and CustomFormatString match what was just saved.
        objConfiguration.Save(ConfigurationSaveMode.Modified)
        ConfigurationManager.RefreshSection("appSettings")
        LoadSavedValues()
        MessageBox.Show("Changes Saved.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Selecting FTP enables the FTP group and disables the folder group; the handler does not read
    ''' Checked.
    ''' </summary>
    Private Sub rdoFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFTP.CheckedChanged
        grpFTP.Enabled = True
        grpFOLDER.Enabled = False
    End Sub

    ''' <summary>
    ''' Selecting Folder enables the folder group and disables the FTP group.
    ''' </summary>
    Private Sub rdoFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFolder.CheckedChanged
        grpFTP.Enabled = False
        grpFOLDER.Enabled = True
    End Sub

    ''' <summary>
    ''' Hides the window and shows the tray icon; NotfyIcon_MouseDoubleClick_1 brings it back. A
    ''' timer that is running keeps ticking while hidden.
    ''' </summary>
    Private Sub btn_Minimise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Minimise.Click
        If (Me.WindowState <> FormWindowState.Minimized) Then
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            NotfyIcon.Visible = True
            NotfyIcon.ShowBalloonTip(0)
        End If
    End Sub


    ''' <summary>
    ''' Each tick checks whether a run is due and, if so, starts ExportAttLogs on a new thread.
    ''' Nothing happens while a run is in progress or while the recalculate box is unticked.
    ''' </summary>
    Private Sub tmrMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMain.Tick

        ' Set on each tick so only the first tick after Start uses the 1 ms interval; later checks
        ' are fifteen minutes apart, so a run starts up to fifteen minutes after its due time.
        tmrMain.Interval = 900000

        If RecalculateProcess = False And chkRecalculate.CheckState = CheckState.Checked Then

            Dim recalculateDate As String = AppSettings("RecalculatedDateTime")

            Dim datetoCheck As Date
            ' Due time is the day after the saved run date at the selected hour and minute; the
            ' saved time of day is dropped by the yyyy-MM-dd format. For example a saved "D 06:35"
            ' with hour 7 and minute 0 gives D+1 at 7:00, and the first tick after that starts the
            ' worker.
            datetoCheck = CType((DateAdd(DateInterval.Day, 1, CType(recalculateDate, Date))).ToString("yyyy-MM-dd") + " " + drpHR.SelectedItem.ToString() + ":" + drpMN.SelectedItem.ToString(), Date)
            If Date.Now > datetoCheck Then
                ' The run is done on its own thread so the form's message loop keeps running while
                ' employees are recalculated and files are written or uploaded.
                Dim t As Thread = New Thread(AddressOf ExportAttLogs)
                t.Name = "Attendance Logs Thread"
                t.Start()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Stops the timer and unlocks the settings controls only while no run is in progress; during a
    ''' run it shows a message and leaves everything as is.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click

        If RecalculateProcess = False Then

            tmrMain.Stop()
            btnStart.BackColor = Color.AliceBlue
            btnStart.Text = "Start"
            btnStop.Enabled = False
            btnStart.Enabled = True

            chkRecalculate.Enabled = True
            btnResetDateTime.Enabled = True
            dtpRecalculateDate.Enabled = True

            RecalculateProcess = False
        Else
            MessageBox.Show("Process is running, Please wait until they finish or Close Scheduler.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Closing a window that is not minimized is cancelled and the form is hidden to the tray
    ''' instead, so the scheduler keeps running. A close request while already minimized is allowed
    ''' through.
    ''' </summary>
    Private Sub frmWebScheduler_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If (Me.WindowState <> FormWindowState.Minimized) Then
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            NotfyIcon.Visible = True
            NotfyIcon.ShowBalloonTip(0)
        End If
    End Sub
    ''' <summary>
    ''' Writes one appSettings key and refreshes the section. The key must already exist in the
    ''' file, since the indexer gives Nothing for an unknown key and setting Value on it throws.
    ''' </summary>
    Public Sub UpdateConfigFile(ByVal Key As String, ByVal Value As String)
        Dim objConfiguration As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        objConfiguration.AppSettings.Settings(Key).Value = Value
        objConfiguration.Save(ConfigurationSaveMode.Modified)
        ConfigurationManager.RefreshSection("appSettings")
    End Sub

    ''' <summary>
    ''' The saved settings, read from the exe's config file each time. Mono's RefreshSection does
    ''' not reload ConfigurationManager.AppSettings, which would keep giving the values of the first
    ''' read after a Save.
    ''' </summary>
    Private Shared ReadOnly Property AppSettings As Specialized.NameValueCollection
        Get
            ' A new collection is filled from the file on every access, so each AppSettings("key")
            ' lookup opens the config file again and a key that is absent yields Nothing.
            Dim settings As New Specialized.NameValueCollection
            For Each setting As KeyValueConfigurationElement In ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).AppSettings.Settings
                settings(setting.Key) = setting.Value
            Next
            Return settings
        End Get
    End Property

    ''' <summary>
    ''' Called from the worker thread; Invoke runs this method again on the form's thread and blocks
    ''' the worker until it returns. The current time is saved as the new run date, so the next run
    ''' becomes due tomorrow at the selected hour and minute.
    ''' </summary>
    Public Sub UpdateExportAttLogsFlag()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf UpdateExportAttLogsFlag))
        Else
            UpdateConfigFile("RecalculatedDateTime", DateTime.Now.ToString("yyyy-MM-dd HH:mm"))
            dtpRecalculateDate.Value = DateTime.Now
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Worker body: recalculate and export, then send both kinds of notification, then advance the
    ''' saved run date. The date moves only when RecalculateAttendance returns True, so after a
    ''' failure the due time is still in the past and the next tick starts the whole run again.
    ''' </summary>
    Private Sub ExportAttLogs()

        ' Set first so ticks and the Stop button see the run as in progress for its whole length.
        RecalculateProcess = True


        If RecalculateAttendance() Then

            Dim recalculateDate As String = AppSettings("RecalculatedDateTime")
            ' Notifications start the day after the saved run date; for a saved D this gives D+1,
            ' which SendNotification moves back to D for absentees.
            Dim sendNotificationTodate As String = DateAdd(DateInterval.Day, 1, CType(recalculateDate, Date)).ToString("yyyy-MM-dd")
            SendNotification(True, sendNotificationTodate)
            SendNotification(False, sendNotificationTodate)
            ' The run date is advanced only after both notification passes, because they read the
            ' old saved date to get their date window.
            UpdateExportAttLogsFlag()
        End If

        ' Cleared before the thread ends so the next due tick can start a new run.
        RecalculateProcess = False
        Thread.CurrentThread.Abort()

    End Sub

    ''' <summary>
    ''' Deletes and recalculates attendance for all employees over the window, then writes one file
    ''' per day that has rows. Returns True when the run completed with no failed upload, also when
    ''' there were no rows or upload is unticked, and False on any error outside the per-day Try.
    ''' </summary>
    Public Function RecalculateAttendance() As Boolean

        ' An FTP failure fails this run only, so the next tick retries the upload.
        IsErrorOccuredFTPAttLogs = False
        Try

            Dim RecalculateDate, sDate, TDate As String


            RecalculateDate = AppSettings("RecalculatedDateTime")
            ' Window runs from the day before the saved run date through today. A saved "D 06:35"
            ' read on D+1 gives sDate D-1 and TDate D+1, three days.
            sDate = DateAdd(DateInterval.Day, -1, CType(RecalculateDate, Date)).ToString("yyyy-MM-dd")
            TDate = Date.Now.ToString("yyyy-MM-dd")

            Dim EmployeeIdList As New ArrayList
            ' Positive employee ids of the user's companies in ascending order; the same list
            ' drives the recalculation loop below.
            EmployeeManagement.GetEmployeeIdList(EmployeeIdList, objLoginUser.CompanyIdList, "EmployeeId>0", " asc")

            Dim nLoopCount As Integer = 0
            Dim objDataSet As DataSet = Nothing
            Dim strFilterExpression As String = ""

            Dim objError As New ErrorObj()

            ' Existing attendance log rows in the window are removed before recalculation; the
            ' empty filter applies no extra condition. An error here shows a message and returns
            ' False before any employee is recalculated.
            CalculateAttendenceManagement.DeleteAttendanceLogByFilter(objLoginUser.CompanyIdList, strFilterExpression, sDate, TDate, objError)

            If objError.Message <> "" Then
                MessageBox.Show("Error: " & objError.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' One OleDb connection is opened for the whole loop and passed to each per-employee
            ' calculation, then closed once after the last employee.
            Dim objCalculateEmployeeAttendanceConnection As OleDb.OleDbConnection = CalculateAttendenceManagement.OpenCalculateEmployeeAttendanceConnection()

            While (nLoopCount < EmployeeIdList.Count)

                CalculateAttendenceManagement.CalculateEmployeeAttendance(CInt(EmployeeIdList(nLoopCount)), sDate, TDate, objDataSet, "EmployeeId>0", objCalculateEmployeeAttendanceConnection, True, False)

                nLoopCount += 1
                ' Lets pending window messages be processed between employees.
                Application.DoEvents()
            End While

            CalculateAttendenceManagement.CloseCalculateEmployeeAttendanceConnection(objCalculateEmployeeAttendanceConnection)


            Dim ColumnNames() As String
            ' Split on commas gives the column order, e.g. "EmployeeCode,InTime,OutTime" gives
            ' three columns. When CustomFormatString is Nothing, Split throws and the outer Catch
            ' returns False.
            ColumnNames = CustomFormatString.Split(",")

            Dim ExportLine As String
            objError = New ErrorObj()
            Dim DVMechineAttendanceLogs As New DataView()
            ' All recalculated rows of the window are fetched once; each day is then cut out of
            ' this view with a date filter.
            AttendenceManagement.GetEmployeeAttendenceDetails(sDate, TDate, DVMechineAttendanceLogs, objLoginUser.CompanyIdList, "EmployeeId>0", objLoginUser.AccessInvisible, objError)

            If objError.Message <> "" Then
                MessageBox.Show(objError.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If


            ' With no rows at all no file is written and, as no upload ran, the function returns
            ' True.
            If DVMechineAttendanceLogs.Count > 0 Then


                ' Walks day by day from sDate to TDate inclusive; for a three-day window up to
                ' three files are written, one per day that has rows.
                Dim ActualAttendanceDate As DateTime = CDate(sDate)
                While ActualAttendanceDate <= CDate(TDate)
                    Dim ExportStreamWriter As StreamWriter = Nothing
                    Try
                        ' The # delimiters make the DataView filter compare AttendanceDate with a
                        ' date literal, selecting only that day's rows.
                        Dim DVdate As New DataView(DVMechineAttendanceLogs.ToTable, "AttendanceDate =#" & ActualAttendanceDate.ToString("yyyy-MM-dd") & "# ", "", DataViewRowState.CurrentRows)

                        Dim i As Integer = 0
                        If DVdate.Count > 0 Then
                            ' Folder mode writes directly into the chosen folder; otherwise the
                            ' FTP branch writes a temporary file and uploads it.
                            If chk_FileUpload.Checked = True Then
                                If rdoFolder.Checked Then

                                    Dim ExportFolderpath As String
                                    ' File name is the prefix, then the day formatted with
                                    ' AssignedDateFormat, then the extension, e.g. prefix "att_",
                                    ' format "dd MM yyyy" and extension csv give att_, the day,
                                    ' month and year separated by spaces, then .csv.
                                    ExportFolderpath = txt_AttLogPath.Text & "\" & txt_FilePrefix.Text & ActualAttendanceDate.ToString(AssignedDateFormat) & "." & Extension
                                    Dim ExportFileStream As FileStream

                                    ' Append on a file that does not exist creates it, and
                                    ' Truncate on an existing file empties it, so a rerun rewrites
                                    ' each day's file rather than adding to it; the seek to the
                                    ' end then lands at position 0.
                                    If Not File.Exists(ExportFolderpath) Then
                                        ExportFileStream = New FileStream(ExportFolderpath, FileMode.Append, FileAccess.Write)
                                        ExportStreamWriter = New StreamWriter(ExportFileStream)
                                        ExportStreamWriter.BaseStream.Seek(0, SeekOrigin.End)
                                    Else
                                        ExportFileStream = New FileStream(ExportFolderpath, FileMode.Truncate, FileAccess.Write)
                                        ExportStreamWriter = New StreamWriter(ExportFileStream)
                                        ExportStreamWriter.BaseStream.Seek(0, SeekOrigin.End)
                                    End If

                                    ' Header text is written once, before the first row, and only
                                    ' for csv with the header box ticked; its column names are
                                    ' joined by the same separator as the data.
                                    While DVdate.Count > i
                                        ExportLine = ""
                                        Dim j As Integer = 0
                                        If i = 0 Then
                                            If Extension = "csv" Then
                                                If chk_IncludeHeader.Checked = True Then
                                                    While ColumnNames.Count > j
                                                        If j = 0 Then
                                                            ExportLine = ColumnNames(j)
                                                        Else
                                                            ExportLine = (ExportLine + Seprator + ColumnNames(j))
                                                        End If
                                                        j += 1
                                                    End While
                                                End If
                                            End If
                                            If ExportLine <> "" Then
                                                ExportStreamWriter.WriteLine(ExportLine)

                                            End If
                                        End If
                                        ExportLine = ""
                                        j = 0
                                        While ColumnNames.Count > j
                                            ' AttendanceDate is reduced to its date part and
                                            ' converted to text by VB, which gives the current
                                            ' culture's short date when the time is midnight.
                                            If ColumnNames(j) = "AttendanceDate" Then

                                                If j = 0 Then
                                                    ExportLine = CDate(DVdate(i)(ColumnNames(j))).Date
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).Date
                                                End If
                                            ElseIf ColumnNames(j) = "InTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("Intime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                End If
                                            ElseIf ColumnNames(j) = "OutTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("OutTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                End If
                                            ElseIf ColumnNames(j) = "InDateTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("Intime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                End If

                                            ElseIf ColumnNames(j) = "InDate" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("Intime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                End If
                                            ElseIf ColumnNames(j) = "OutDateTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("OutTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                End If

                                            ElseIf ColumnNames(j) = "OutDate" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("OutTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                End If
                                            Else
                                                If j = 0 Then
                                                    ExportLine = DVdate(i)(ColumnNames(j)).ToString().Replace(",", " ")
                                                Else
                                                    ExportLine = ExportLine & Seprator & DVdate(i)(ColumnNames(j)).ToString().Replace(",", " ")
                                                End If
                                            End If
                                            j += 1

                                        End While

                                        ' Each row gives exactly one line, even when all its
                                        ' fields are empty.
                                        ExportStreamWriter.WriteLine(ExportLine)

                                        i += 1

                                    End While

                                    ' Closing the writer flushes buffered text before the file
                                    ' stream is closed.
                                    ExportStreamWriter.Close()
                                    ExportFileStream.Close()


                                ElseIf Not IsErrorOccuredFTPAttLogs Then
                                    Dim ExportFolderpath As String
                                    ' The temporary file uses the same name pattern in the
                                    ' application's base directory, so the uploaded file has the
                                    ' same name as a folder-mode file would.
                                    ExportFolderpath = System.AppDomain.CurrentDomain.BaseDirectory & "\" & txt_FilePrefix.Text & ActualAttendanceDate.ToString(AssignedDateFormat) & "." & Extension
                                    Dim ExportFileStream As FileStream

                                    If Not File.Exists(ExportFolderpath) Then
                                        ExportFileStream = New FileStream(ExportFolderpath, FileMode.Append, FileAccess.Write)
                                        ExportStreamWriter = New StreamWriter(ExportFileStream)
                                        ExportStreamWriter.BaseStream.Seek(0, SeekOrigin.End)
                                    Else
                                        ExportFileStream = New FileStream(ExportFolderpath, FileMode.Truncate, FileAccess.Write)
                                        ExportStreamWriter = New StreamWriter(ExportFileStream)
                                        ExportStreamWriter.BaseStream.Seek(0, SeekOrigin.End)
                                    End If

                                    ' Same header and row rules as the folder branch above; a
                                    ' change to the line format has to be made in both places to
                                    ' keep folder and FTP files alike.
                                    While DVdate.Count > i
                                        ExportLine = ""
                                        Dim j As Integer = 0
                                        If i = 0 Then
                                            If Extension = "csv" Then
                                                If chk_IncludeHeader.Checked = True Then
                                                    While ColumnNames.Count > j
                                                        If j = 0 Then
                                                            ExportLine = ColumnNames(j)
                                                        Else
                                                            ExportLine = (ExportLine + Seprator + ColumnNames(j))
                                                        End If
                                                        j += 1
                                                    End While
                                                End If
                                            End If

                                            If ExportLine <> "" Then
                                                ExportStreamWriter.WriteLine(ExportLine)

                                            End If

                                        End If
                                        ExportLine = ""
                                        j = 0


                                        While ColumnNames.Count > j
                                            If ColumnNames(j) = "AttendanceDate" Then

                                                If j = 0 Then
                                                    ExportLine = CDate(DVdate(i)(ColumnNames(j))).Date
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).Date
                                                End If
                                            ElseIf ColumnNames(j) = "InTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("Intime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                End If
                                            ElseIf ColumnNames(j) = "OutTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("OutTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("HH:mm:ss").Replace(",", " ")
                                                End If

                                            ElseIf ColumnNames(j) = "InDateTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("Intime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                End If

                                            ElseIf ColumnNames(j) = "InDate" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("Intime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                End If
                                            ElseIf ColumnNames(j) = "OutDateTime" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("OutTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd HH:mm").Replace(",", " ")
                                                End If

                                            ElseIf ColumnNames(j) = "OutDate" Then

                                                If j = 0 Then
                                                    If CDate(DVdate(i)("OutTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                                        ExportLine = CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                    End If
                                                Else
                                                    ExportLine = ExportLine & Seprator & CDate(DVdate(i)(ColumnNames(j))).ToString("yyyy-MM-dd").Replace(",", " ")
                                                End If
                                            Else
                                                If j = 0 Then
                                                    ExportLine = DVdate(i)(ColumnNames(j)).ToString().Replace(",", " ")
                                                Else
                                                    ExportLine = ExportLine & Seprator & DVdate(i)(ColumnNames(j)).ToString().Replace(",", " ")
                                                End If
                                            End If
                                            j += 1

                                        End While

                                        ' Each row gives exactly one line in the temporary file.
                                        ExportStreamWriter.WriteLine(ExportLine)

                                        i += 1
                                    End While
                                    ' The file has to be closed before upload so the uploaders can
                                    ' open it for reading.
                                    ExportStreamWriter.Close()
                                    ExportFileStream.Close()

                                    'FTPUpload

                                    UploadAttLogsFileOnFTPServer(ExportFolderpath)

                                    ' The local copy is removed whether or not the upload
                                    ' succeeded. A failed upload sets the flag, which skips the
                                    ' later dates and fails the run, and shows the message.
                                    If File.Exists(ExportFolderpath) Then
                                        File.Delete(ExportFolderpath)
                                    End If


                                End If

                            End If
                        End If

                    Catch ex As Exception
                        ' Closing the writer also closes its file, which would otherwise stay open.
                        If ExportStreamWriter IsNot Nothing Then ExportStreamWriter.Close()
                    End Try

                    ' The next day is taken outside the per-day Try, so a failing day still moves
                    ' the loop on.
                    ActualAttendanceDate = DateAdd(DateInterval.Day, 1, ActualAttendanceDate)
                End While
            End If

        Catch ex As Exception
            ' Any exception outside the per-day Try, such as a failed split or query, ends the run
            ' with False so the run date is not advanced.
            Return False

        End Try

        ' True unless an upload failed during this run.
        Return Not IsErrorOccuredFTPAttLogs

    End Function


    ''' <summary>
    ''' Uploads one local file to the configured server; does nothing unless the FTP radio is
    ''' checked. Any exception sets IsErrorOccuredFTPAttLogs and shows the message, which makes
    ''' RecalculateAttendance return False.
    ''' </summary>
    Public Sub UploadAttLogsFileOnFTPServer(ByVal SourceFileName As String)

        Try
            If rdoFTP.Checked = True Then

                If chkSFTP.Checked = True Then

                    Dim objFileInfo As New FileInfo(SourceFileName)
                    ' SFTP always uses port 22 in this method; the host box supplies only the host
                    ' name.
                    Dim port = 22

                    Dim proxy As String
                    Dim proxyPort As Integer
                    Dim connInfo As Renci.SshNet.ConnectionInfo

                    If chk_IsProxyEnable.Checked = True Then
                        ' The proxy box is read as host or host:port; "proxyhost:3128" gives host
                        ' proxyhost and port 3128, a value without a colon gives port 8080, and a
                        ' non-numeric port throws and counts as a failed upload.
                        Dim proxyInfo = txt_ProxyAddress.Text.Trim().Split(":"c)
                        proxy = proxyInfo(0)
                        proxyPort = If(proxyInfo.Length > 1, Integer.Parse(proxyInfo(1)), 8080)
                        connInfo = New Renci.SshNet.ConnectionInfo(txt_HostName.Text, port, txt_UserName.Text, Renci.SshNet.ProxyTypes.Http, proxy, proxyPort, txt_ProxyUserName.Text, txt_ProxyPassword.Text, New Renci.SshNet.PasswordAuthenticationMethod(txt_UserName.Text, txt_Password.Text))

                    Else
                        connInfo = New Renci.SshNet.ConnectionInfo(txt_HostName.Text, port, txt_UserName.Text, New Renci.SshNet.PasswordAuthenticationMethod(txt_UserName.Text, txt_Password.Text))
                    End If

                    Using client As New Renci.SshNet.SftpClient(connInfo)
                        client.Connect()

                        ' With a directory the remote path is directory/name; with an empty
                        ' directory the file goes into the login directory under its own name.
                        Dim uploadedName = If(String.IsNullOrEmpty(txt_FTPAttLogsDirectory.Text), objFileInfo.Name, String.Format("{0}/{1}", txt_FTPAttLogsDirectory.Text, objFileInfo.Name))

                        Using fs As FileStream = File.OpenRead(SourceFileName)
                            ' The True argument lets the upload replace a remote file of the same
                            ' name.
                            client.UploadFile(fs, uploadedName, True)
                        End Using

                        client.Disconnect()
                    End Using

                Else

                    ' Plain FTP goes through WebClient with the login credentials and, when
                    ' ticked, an HTTP proxy.
                    Dim client As New Net.WebClient

                    Dim objFileInfo As New FileInfo(SourceFileName)

                    Dim FTPServer As String
                    Dim UserName As String
                    Dim Password As String

                    FTPServer = txt_HostName.Text
                    UserName = txt_UserName.Text
                    Password = txt_Password.Text

                    client.Credentials = New System.Net.NetworkCredential(UserName, Password)

                    If chk_IsProxyEnable.Checked = True Then
                        Dim ProxyServer As String
                        Dim ProxyUserName As String
                        Dim ProxyPassword As String

                        ProxyServer = "http://" & txt_ProxyAddress.Text
                        ProxyUserName = txt_ProxyUserName.Text
                        ProxyPassword = txt_ProxyPassword.Text

                        Dim ProxyObject As New Net.WebProxy()
                        ProxyObject.Address = New Uri(ProxyServer)
                        ProxyObject.Credentials = New Net.NetworkCredential(ProxyUserName, ProxyPassword)
                        client.Proxy = ProxyObject
                    End If

                    Dim FTPAttLogsDirectory As String
                    FTPAttLogsDirectory = txt_FTPAttLogsDirectory.Text

                    Dim uploadurl As String = "ftp://" & FTPServer & "/" & FTPAttLogsDirectory & "/" & objFileInfo.Name

                    ' For an ftp URL WebClient.UploadFile stores the whole local file on the
                    ' server.
                    client.UploadFile(uploadurl, SourceFileName)

                End If

            End If
        Catch ex As Exception
            IsErrorOccuredFTPAttLogs = True
            MessageBox.Show(ex.ToString(), "FTP Operation failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub


    ''' <summary>
    ''' The chosen folder only appears in the box; btnResetDateTime_Click saves it as
    ''' LocalFolderPath.
    ''' </summary>
    Private Sub btn_BrowseAttlogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_BrowseAttlogs.Click
        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_AttLogPath.Text = FBD.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Checks that the server accepts the login and sets FTPTesting to "success" when it does,
    ''' which btnStart_Click needs in FTP mode. SFTP connects and disconnects; plain FTP tries to
    ''' read test.txt in the chosen directory.
    ''' </summary>
    Private Sub btn_TestFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_TestFTP.Click
        Dim Msg As String = ValidateFTPDetails()

        If Msg <> "" Then
            MessageBox.Show(Msg, "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Cleared before testing, so a failed test also withdraws an earlier success.
        FTPTesting = ""

        If chkSFTP.Checked = True Then

            Try
                ' Same port, proxy parsing and 8080 default as the SFTP upload, so a passing test
                ' uses the same connection settings as the runs.
                Dim port = 22

                Dim proxy As String
                Dim proxyPort As Integer

                Dim connInfo As Renci.SshNet.ConnectionInfo
                If chk_IsProxyEnable.Checked = True Then

                    Dim proxyInfo = txt_ProxyAddress.Text.Trim().Split(":"c)
                    proxy = proxyInfo(0)
                    proxyPort = If(proxyInfo.Length > 1, Integer.Parse(proxyInfo(1)), 8080)
                    connInfo = New Renci.SshNet.ConnectionInfo(txt_HostName.Text, port, txt_UserName.Text, Renci.SshNet.ProxyTypes.Http, proxy, proxyPort, txt_ProxyUserName.Text, txt_ProxyPassword.Text, New Renci.SshNet.PasswordAuthenticationMethod(txt_UserName.Text, txt_Password.Text))

                Else
                    connInfo = New Renci.SshNet.ConnectionInfo(txt_HostName.Text, port, txt_UserName.Text, New Renci.SshNet.PasswordAuthenticationMethod(txt_UserName.Text, txt_Password.Text))
                End If


                Using client As New Renci.SshNet.SftpClient(connInfo)
                    client.Connect()

                    client.Disconnect()
                End Using


                MessageBox.Show("FTP connection success.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

                FTPTesting = "success"

            Catch Ex As Exception
                ' A message containing "file not found" is also counted as a successful
                ' connection.
                If (Ex.Message.ToLower().Contains("file not found")) Then
                    MessageBox.Show("FTP connection success.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FTPTesting = "success"

                Else
                    MessageBox.Show(Ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If


            End Try

        Else

            Dim FTPServer As String
            Dim UserName As String
            Dim Password As String

            Dim client As Net.WebClient


            client = New Net.WebClient()

            FTPServer = txt_HostName.Text
            UserName = txt_UserName.Text
            Password = txt_Password.Text


            ' The URL passed to OpenRead below is absolute, so it is used as it stands.
            client.BaseAddress = "ftp://" & FTPServer

            client.Credentials = New System.Net.NetworkCredential(UserName, Password)



            If chk_IsProxyEnable.Checked = True Then
                Dim ProxyServer As String
                Dim ProxyUserName As String
                Dim ProxyPassword As String

                ProxyServer = "http://" & txt_ProxyAddress.Text
                ProxyUserName = txt_ProxyUserName.Text
                ProxyPassword = txt_ProxyPassword.Text

                Dim ProxyObject As New Net.WebProxy()
                ProxyObject.Address = New Uri(ProxyServer)
                ProxyObject.Credentials = New Net.NetworkCredential(ProxyUserName, ProxyPassword)
                client.Proxy = ProxyObject
            End If


            Try
                ' FileInfo only supplies the name test.txt for the remote path; no local file is
                ' read.
                Dim objFileInfo As New FileInfo("test.txt")

                Dim FTPAttLogsDirectory As String
                FTPAttLogsDirectory = txt_FTPAttLogsDirectory.Text

                Dim uploadurl As String = "ftp://" & FTPServer & "/" & FTPAttLogsDirectory & "/" & objFileInfo.Name

                Dim str As IO.Stream

                ' Opening the stream needs a connection and a successful login; the stream is
                ' closed at once without reading.
                str = client.OpenRead(uploadurl)
                str.Close()


                MessageBox.Show("FTP connection success.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                FTPTesting = "success"


            Catch Ex As Exception
                ' The same rule applies here as for SFTP: file-not-found counts as success. Mono gives the
                ' server's own text for the 550 reply, where .NET says "file not found".
                If (Ex.Message.ToLower().Contains("file not found")) OrElse Ex.Message.Contains("(550)") Then
                    MessageBox.Show("FTP connection success.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    FTPTesting = "success"
                Else
                    MessageBox.Show(Ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If


            End Try

        End If


    End Sub

    ''' <summary>
    ''' The proxy boxes can be edited only when the proxy box is ticked; their text is kept when
    ''' disabled and is still saved in FTP mode.
    ''' </summary>
    Private Sub chk_IsProxyEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_IsProxyEnable.CheckedChanged


        If chk_IsProxyEnable.Checked = True Then

            txt_ProxyAddress.Enabled = True
            txt_ProxyUserName.Enabled = True
            txt_ProxyPassword.Enabled = True
        Else

            txt_ProxyAddress.Enabled = False
            txt_ProxyUserName.Enabled = False
            txt_ProxyPassword.Enabled = False
        End If

    End Sub

    Private Sub NotfyIcon_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Restores the hidden window at a fixed size, brings it forward and hides the tray icon again.
    ''' </summary>
    Private Sub NotfyIcon_MouseDoubleClick_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotfyIcon.MouseDoubleClick

        If WindowState = FormWindowState.Minimized Then
            Me.Visible = True

            WindowState = FormWindowState.Normal

            Me.Width = 802
            Me.Height = 762

            Me.BringToFront()
            NotfyIcon.Visible = False
        End If
        Me.Show()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' The tray icon is hidden before End stops the whole application, including a timer or a run
    ''' that is in progress.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        NotfyIcon.Visible = False
        End
    End Sub

    Private Sub Label18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label18.Click

    End Sub

    ''' <summary>
    ''' Opens the custom format dialog with the current column list; afterwards LoadSavedValues
    ''' rereads CustomExportFormat, so the export uses whatever the config file holds once the
    ''' dialog closes.
    ''' </summary>
    Private Sub btnCustomFormat_Click(sender As System.Object, e As System.EventArgs) Handles btnCustomFormat.Click
        Dim objfrmCustomFormat As New frmCustomFormat
        objfrmCustomFormat.ExistingExportList = CustomFormatString
        objfrmCustomFormat.ShowDialog()
        LoadSavedValues()
    End Sub

    ''' <summary>
    ''' The header option applies only to csv files, so the box is shown only for that extension.
    ''' </summary>
    Private Sub drp_FileExtension_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles drp_FileExtension.SelectedIndexChanged
        If drp_FileExtension.Text = "csv" Then
            chk_IncludeHeader.Visible = True
        Else
            chk_IncludeHeader.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Sends one kind of notification: absentees when IsAbsent is True, late/early otherwise. One
    ''' HTML mail per company, department and day goes to that department's recipients, and one mail
    ''' per row goes to the employee's own address, each only when its checkbox is ticked.
    ''' </summary>
    Private Sub SendNotification(ByVal IsAbsent As Boolean, ByVal Fromdate As String)

        ' Default end of the window is yesterday; the absent branch keeps it and the late/early
        ' branch replaces it with the current time.
        Dim Todate As String = DateAdd(DateInterval.Day, -1, Now()).ToString("yyyy-MM-dd")
        Dim systemDate As String = Date.Now.ToString("yyyy-MM-dd")

        Dim EmployeeIdList As New ArrayList
        EmployeeManagement.GetEmployeeIdList(EmployeeIdList, objLoginUser.CompanyIdList, "EmployeeId>0", " asc")

        Dim Error_OBJ As New ErrorObj()

        Dim nLoopCount As Integer = 0
        Dim arrDepartmentHeadEmailList As New ArrayList

        Dim arrCompanyList As New ArrayList
        Dim arrDepartmentList As New ArrayList

        ' Companies are limited to the user's company list, while departments are not limited, so
        ' every department is paired with every listed company below.
        CompanyManagement.GetCompanyNamesList(arrCompanyList, objLoginUser.AccessInvisible, objLoginUser.CompanyIdList, Error_OBJ)
        DepartmentManagement.GetDepartmentNamesList(arrDepartmentList, Error_OBJ)

        Dim CompanyCount As Integer = 0
        Dim DepartmentCount As Integer = 0

        ' One recipient entry is made for each company and department pair, e.g. 2 companies and 3
        ' departments give 6 entries, each starting with no addresses.
        While (arrCompanyList.Count > CompanyCount)
            DepartmentCount = 0
            While (arrDepartmentList.Count > DepartmentCount)

                Dim objDepartmentHeadEmailList As New DepartmentHeadEmailList
                objDepartmentHeadEmailList.CompanyId = arrCompanyList(CompanyCount).Id
                objDepartmentHeadEmailList.DepartmentId = arrDepartmentList(DepartmentCount).Id
                objDepartmentHeadEmailList.Emails = ""
                arrDepartmentHeadEmailList.Add(objDepartmentHeadEmailList)

                DepartmentCount += 1

            End While

            CompanyCount += 1
        End While

        Dim strFilterExpression As String = GenerateFilterExpression(arrCompanyList, arrDepartmentList)

        ' Every employee is loaded; those marked to receive notifications are added as recipients
        ' for their own company and for each department in their department list.
        While (nLoopCount < EmployeeIdList.Count)

            Dim Employeeid = EmployeeIdList(nLoopCount)
            Dim objEmployee As New Employee()
            objEmployee.EmployeeId = CInt(Employeeid)

            Error_OBJ = New ErrorObj()
            EmployeeManagement.GetEmployeeDetailsByIdForWebScheduler(objEmployee, Error_OBJ)
            EmployeeManagement.GetEmployeeDepartmentsList(objEmployee, Error_OBJ)

            If objEmployee.IsRecieveNotification = True Then

                For i As Integer = 0 To objEmployee.EmployeeDepartmentList.Count - 1
                    For j As Integer = 0 To arrDepartmentHeadEmailList.Count - 1
                        If arrDepartmentHeadEmailList(j).CompanyId = objEmployee.CompanyId And arrDepartmentHeadEmailList(j).DepartmentId = objEmployee.EmployeeDepartmentList(i) Then
                            ' An invalid address is skipped for this department only; Exit For
                            ' leaves the search of entries and the outer loop goes on with the
                            ' employee's next department.
                            If Not Utilities.CommonFunctions.IsValidEMailAddress(objEmployee.Email) Then
                                Exit For
                            End If
                            ' Each address is followed by a comma, e.g. two addresses give
                            ' "first,second,"; the trailing comma is trimmed before sending.
                            arrDepartmentHeadEmailList(j).Emails = arrDepartmentHeadEmailList(j).Emails + objEmployee.Email + ","
                            Exit For
                        End If

                    Next

                Next
            End If

            nLoopCount += 1

        End While

        Error_OBJ = New ErrorObj()

        Dim DVMechineAttendanceLogs As New DataView()
        ' The absentee query runs when either the department box or the employee box is ticked;
        ' both branches fetch the same rows.
        If (IsAbsent = True) Then
            If Chk_SendAbsentNotification.Checked Then

                ' The start moves back one day, so a Fromdate of D+1 becomes D; on a run made on
                ' D+1 the end is yesterday, D, giving a one-day window.
                Fromdate = DateAdd(DateInterval.Day, -1, CType(Fromdate, Date)).ToString("yyyy-MM-dd")
                Todate = DateAdd(DateInterval.Day, -1, Now()).ToString("yyyy-MM-dd")

                AttendenceManagement.GetEmployeeAttendenceDetails(CType(Fromdate, Date), CType(Todate, Date), DVMechineAttendanceLogs, objLoginUser.CompanyIdList, "EmployeeId>0 and Absent>0", objLoginUser.AccessInvisible, Error_OBJ)

            ElseIf chk_AbsenteeMailForEmployee.Checked Then

                Fromdate = DateAdd(DateInterval.Day, -1, CType(Fromdate, Date)).ToString("yyyy-MM-dd")
                Todate = DateAdd(DateInterval.Day, -1, Now()).ToString("yyyy-MM-dd")

                AttendenceManagement.GetEmployeeAttendenceDetails(CType(Fromdate, Date), CType(Todate, Date), DVMechineAttendanceLogs, objLoginUser.CompanyIdList, "EmployeeId>0 and Absent>0", objLoginUser.AccessInvisible, Error_OBJ)

            End If

        Else
            If Chk_SendLateEarlyNotification.Checked Then

                ' The late/early window runs from Fromdate, the day after the saved date, up to
                ' now; since that day at midnight is not later than now, today is included in the
                ' date loops.
                Todate = Date.Now.ToString()
                AttendenceManagement.GetEmployeeAttendenceDetails(CType(Fromdate, Date), CType(Todate, Date), DVMechineAttendanceLogs, objLoginUser.CompanyIdList, "EmployeeId>0 and (EarlyBy>0 or LateBy>0)", objLoginUser.AccessInvisible, Error_OBJ)

            ElseIf chk_LateEarlyMailEmployee.Checked Then

                Todate = Date.Now.ToString()
                AttendenceManagement.GetEmployeeAttendenceDetails(CType(Fromdate, Date), CType(Todate, Date), DVMechineAttendanceLogs, objLoginUser.CompanyIdList, "EmployeeId>0 and (EarlyBy>0 or LateBy>0)", objLoginUser.AccessInvisible, Error_OBJ)

            End If


        End If

        ' Error_OBJ was renewed just before the query, so only a failure of the attendance query
        ' is shown here, and then nothing is sent.
        If Error_OBJ.Message <> "" Then
            MessageBox.Show(Error_OBJ.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else

            Try
                ' With no matching rows, or with neither box of this kind ticked, the view is
                ' empty and no mail is sent.
                If DVMechineAttendanceLogs.Count > 0 Then

                    CompanyCount = 0
                    DepartmentCount = 0

                    While arrCompanyList.Count > CompanyCount
                        DepartmentCount = 0
                        While (arrDepartmentList.Count > DepartmentCount)


                            ' Rows of one company and department pair; the date loop below makes
                            ' at most one department mail per day.
                            Dim DVAttendance As New DataView(DVMechineAttendanceLogs.ToTable(), "CompanyId=" & arrCompanyList(CompanyCount).Id & "and DepartmentId=" & arrDepartmentList(DepartmentCount).Id, "", DataViewRowState.CurrentRows)
                            Dim ActualAttendanceDate As DateTime = CDate(Fromdate)
                            While ActualAttendanceDate <= CDate(Todate)

                                Dim DVdate As New DataView(DVAttendance.ToTable(), "AttendanceDate =#" & ActualAttendanceDate.ToString("yyyy-MM-dd") & "# ", "", DataViewRowState.CurrentRows)

                                Dim i As Integer = 0
                                Dim EmailBody As String = ""
                                ' A mail body is built only for days on which this department has
                                ' rows.
                                If DVdate.Count > 0 Then
                                    EmailBody += "<H3 align=Center>Notification</h3>"
                                    EmailBody += "<div align=Right>Printed On :" + Date.Now.ToString("dd-MMM-yyyy HH:mm") + " </div><hr>"
                                    EmailBody += "<div align=Right>Attendance date : " + ActualAttendanceDate.ToString("dd-MMM-yyyy") + "</div>"
                                    If IsAbsent Then
                                        EmailBody += "<P> It has been observed from the Attendance Record that Follwing Employees were Absent from the duty unauthorisedly i.e. without permission on below said attendance date.   </P>"
                                    Else
                                        EmailBody += "<P> It has been observed from the Attendance Record that Follwing Employees were  Coming Late or Going Early from the duty unauthorisedly i.e. without permission on below said attendance date.   </P>"

                                    End If
                                    EmailBody += "<P><table border=""1"" style=""font-size: 11px; font-family: Times New Roman;"" cellspacing=""0"" cellpadding=""2"" width=""515px""> "
                                    EmailBody += "<tr><td>"
                                    EmailBody += "Employee Code"
                                    EmailBody += "</td><td>"
                                    EmailBody += "Employee Name"
                                    EmailBody += "</td><td>"
                                    EmailBody += "InTime"
                                    EmailBody += "</td><td>"
                                    EmailBody += "OutTime"
                                    EmailBody += "</td><td>"
                                    If IsAbsent = False Then
                                        EmailBody += "Late By"
                                        EmailBody += "</td><td>"
                                        EmailBody += "Early By"
                                        EmailBody += "</td></tr>"
                                    Else
                                        EmailBody += "Status"
                                        EmailBody += "</td></tr>"

                                    End If

                                    ' One table row per employee row of the day; the last columns
                                    ' are late/early durations or the status code, matching the
                                    ' header built above.
                                    While (DVdate.Count > i)

                                        EmailBody += "<tr><td>"
                                        EmailBody &= DVdate(i)("EmployeeCode")
                                        EmailBody += "</td><td>"
                                        EmailBody &= DVdate(i)("EmployeeName")
                                        EmailBody += "</td><td>"

                                        ' A 1900-01-01 time is shown as an empty cell.
                                        If CDate(DVdate(i)("inTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                            EmailBody += CDate(DVdate(i)("inTime")).ToString("HH:mm")
                                        Else
                                            EmailBody += "&nbsp;"
                                        End If

                                        EmailBody += "</td><td>"
                                        If CDate(DVdate(i)("Outtime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                            EmailBody += CDate(DVdate(i)("Outtime")).ToString("HH:mm")
                                        Else
                                            EmailBody += "&nbsp;"
                                        End If
                                        EmailBody += "</td><td>"

                                        If IsAbsent = False Then
                                            Dim objDateFormat As New Utilities.DateFormat
                                            ' LateBy and EarlyBy are converted to integers and
                                            ' passed to the library's DateFormat helper for
                                            ' display.
                                            EmailBody += objDateFormat.ConvertMinuteToProperFormat(CInt(DVdate(i)("LateBy")))
                                            EmailBody += "</td><td>"
                                            EmailBody += objDateFormat.ConvertMinuteToProperFormat(CInt(DVdate(i)("EarlyBy")))
                                            EmailBody += "</td></tr>"
                                        Else
                                            EmailBody &= DVdate(i)("StatusCode")
                                            EmailBody += "</td></tr>"
                                        End If
                                        i += 1

                                    End While

                                    EmailBody += "</table></P>"

                                    Dim Email As String

                                    ' Finds the recipient entry of this company and department and
                                    ' sends to it once; Exit For stops the search after a send.
                                    ' With only the employee box ticked, bodies are built here but
                                    ' no department mail goes out.
                                    For j As Integer = 0 To arrDepartmentHeadEmailList.Count - 1


                                        If arrDepartmentHeadEmailList(j).CompanyId = arrCompanyList(CompanyCount).Id And arrDepartmentHeadEmailList(j).DepartmentId = arrDepartmentList(DepartmentCount).Id Then


                                            Email = arrDepartmentHeadEmailList(j).Emails
                                            Dim mailAddresses As String = Email.TrimEnd(",")

                                            If Trim(mailAddresses) <> "" Then
                                                If IsAbsent Then
                                                    ' A failed send is ignored so the remaining
                                                    ' departments and days are still processed.
                                                    Try

                                                        If Chk_SendAbsentNotification.Checked Then
                                                            MailManagement.Sendmail(mailAddresses, "Absentees Notification", EmailBody, True, False)
                                                            Exit For
                                                        End If

                                                    Catch ex As Exception

                                                    End Try
                                                Else
                                                    Try
                                                        If Chk_SendLateEarlyNotification.Checked Then
                                                            MailManagement.Sendmail(mailAddresses, "Early Going/Late Coming Notification", EmailBody, True, False)
                                                            Exit For
                                                        End If

                                                    Catch ex As Exception

                                                    End Try

                                                End If
                                            End If

                                        End If
                                    Next

                                End If

                                ActualAttendanceDate = DateAdd(DateInterval.Day, 1, ActualAttendanceDate)
                            End While

                            DepartmentCount += 1
                        End While

                        CompanyCount += 1

                    End While

                    ' Second pass: every row in the window is mailed to the address in its own
                    ' Email column, using the memo text and subject from the master settings; the
                    ' notification flag used for department recipients is not consulted here.
                    Try

                        Dim ActualAttendanceDate As DateTime = CDate(Fromdate)
                        While ActualAttendanceDate <= CDate(Todate)

                            Dim DVdate As New DataView(DVMechineAttendanceLogs.ToTable(), "AttendanceDate =#" & ActualAttendanceDate.ToString("yyyy-MM-dd") & "# ", "", DataViewRowState.CurrentRows)

                            Dim i As Integer = 0
                            Dim EmailBody As String = ""
                            Dim Email As String = ""

                            While (DVdate.Count > i)

                                ' A row whose Email is DBNull throws on this assignment, and the
                                ' Catch below then ends this pass for the remaining rows and days.
                                Email = DVdate(i)("Email")
                                EmailBody = ""
                                EmailBody += "<H3 align=Center>Notification</h3>"
                                EmailBody += "<div align=Right>Printed On :" + Date.Now.ToString("dd-MMM-yyyy HH:mm") + " </div><hr>"
                                EmailBody += "<div align=Right>Attendance date : " + ActualAttendanceDate.ToString("dd-MMM-yyyy") + "</div>"

                                If IsAbsent Then
                                    EmailBody += "<P> " + ObjMasterSettings.MemoAbsentText + "  </P>"
                                Else
                                    EmailBody += "<P> " + ObjMasterSettings.MemoLateEarlyText + "  </P>"
                                End If
                                EmailBody += "<P><table border=""1"" style=""font-size: 11px; font-family: Times New Roman;"" cellspacing=""0"" cellpadding=""2"" width=""515px""> "
                                EmailBody += "<tr><td>"
                                EmailBody += "Employee Code"
                                EmailBody += "</td><td>"
                                EmailBody += "Employee Name"
                                EmailBody += "</td><td>"
                                EmailBody += "InTime"
                                EmailBody += "</td><td>"
                                EmailBody += "OutTime"
                                EmailBody += "</td><td>"
                                If IsAbsent = False Then
                                    EmailBody += "Late By"
                                    EmailBody += "</td><td>"
                                    EmailBody += "Early By"
                                    EmailBody += "</td></tr>"
                                Else
                                    EmailBody += "Status"
                                    EmailBody += "</td></tr>"

                                End If
                                EmailBody += "<tr><td>"
                                EmailBody &= DVdate(i)("EmployeeCode")
                                EmailBody += "</td><td>"
                                EmailBody &= DVdate(i)("EmployeeName")
                                EmailBody += "</td><td>"

                                If CDate(DVdate(i)("inTime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                    EmailBody += CDate(DVdate(i)("inTime")).ToString("HH:mm")
                                Else
                                    EmailBody += "&nbsp;"
                                End If

                                EmailBody += "</td><td>"
                                If CDate(DVdate(i)("Outtime")).ToString("yyyy-MM-dd") <> "1900-01-01" Then
                                    EmailBody += CDate(DVdate(i)("Outtime")).ToString("HH:mm")
                                Else
                                    EmailBody += "&nbsp;"
                                End If
                                EmailBody += "</td><td>"

                                If IsAbsent = False Then
                                    Dim objDateFormat As New Utilities.DateFormat
                                    EmailBody += objDateFormat.ConvertMinuteToProperFormat(CInt(DVdate(i)("LateBy")))
                                    EmailBody += "</td><td>"
                                    EmailBody += objDateFormat.ConvertMinuteToProperFormat(CInt(DVdate(i)("EarlyBy")))
                                    EmailBody += "</td></tr>"
                                Else
                                    EmailBody &= DVdate(i)("StatusCode")
                                    EmailBody += "</td></tr>"
                                End If
                                EmailBody += "</table></P>"

                                ' Rows with a blank address are skipped; sending also needs the
                                ' matching employee box ticked.
                                If Trim(Email) <> "" Then

                                    If IsAbsent Then
                                        Try
                                            If chk_AbsenteeMailForEmployee.Checked Then
                                                MailManagement.Sendmail(Email, ObjMasterSettings.MemoAbsentSubject, EmailBody, True, False)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Else
                                        Try
                                            If chk_LateEarlyMailEmployee.Checked Then
                                                MailManagement.Sendmail(Email, ObjMasterSettings.MemoLateEarlySubject, EmailBody, True, False)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    End If

                                End If

                                i += 1

                            End While

                            ' The date moves forward after all rows of the day have been handled.
                            ActualAttendanceDate = DateAdd(DateInterval.Day, 1, ActualAttendanceDate)
                        End While

                    Catch ex As Exception

                    End Try

                End If

            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Builds a filter of the form "DepartmentId In(...) and CompanyId In(...)" from the Id of each
    ''' list item. Departments 1 and 2 with company 7 give " DepartmentId In(1,2) and  CompanyId
    ''' In(7)"; with no companies the trailing "and " is removed, and with both lists empty the
    ''' result is "".
    ''' </summary>
    Private Function GenerateFilterExpression(ByVal CompanyID As ArrayList, ByVal DepartmentID As ArrayList) As String
        Dim strFilterExpression As String = ""
        If DepartmentID.Count <> 0 Then

            Dim i As Integer = 0
            Dim DepartmentString As String = ""

            While DepartmentID.Count > i

                DepartmentString = DepartmentString & DepartmentID(i).Id & ","
                i += 1
            End While

            ' Drops the comma after the last id, e.g. "1,2," becomes "1,2".
            DepartmentString = DepartmentString.Substring(0, DepartmentString.Length - 1)
            strFilterExpression += " DepartmentId In(" & DepartmentString & ") and "

        End If
        If CompanyID.Count <> 0 Then

            Dim i As Integer = 0
            Dim CompanyString As String = ""

            While (CompanyID.Count > i)

                CompanyString = CompanyString & CompanyID(i).Id & ","
                i += 1

            End While

            CompanyString = CompanyString.Substring(0, CompanyString.Length - 1)
            strFilterExpression += " CompanyId In(" & CompanyString & ")"
        End If

        If strFilterExpression <> "" Then
            ' The last four characters are "and " only when departments were added and no company
            ' part followed.
            Dim strRemove As String = strFilterExpression.Substring((strFilterExpression.Length - 4), 4)
            If strRemove = "and " Then
                strFilterExpression = strFilterExpression.Remove((strFilterExpression.Length - 4), 4)
            End If
        End If

        Return strFilterExpression
    End Function

    ''' <summary>
    ''' The upload options can be edited only while upload is ticked; the setting itself is saved by
    ''' btnResetDateTime_Click.
    ''' </summary>
    Private Sub chk_FileUpload_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_FileUpload.CheckedChanged
        If chk_FileUpload.Checked Then
            grpFileUploadOptions.Enabled = True

        Else
            grpFileUploadOptions.Enabled = False

        End If
    End Sub

    Private Sub Chk_SendAbsentNotification_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Chk_SendAbsentNotification.CheckedChanged

    End Sub
End Class
