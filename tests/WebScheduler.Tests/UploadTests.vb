''' <summary>
''' Test Connection and the upload of the day files against the FTP server, the SSH server and the
''' HTTP proxy that .ci/servers starts on this machine, with its account scheduler / scheduler-pass.
''' </summary>
Public Class UploadTests

    ''' <summary>
    ''' The FTP and SSH account's folder on this machine; FtpAttLogsDirectory "daily" resolves to
    ''' it, and the tests read the uploaded files straight from disk.
    ''' </summary>
    Private Const Upload As String = "/home/scheduler/daily"

    Public Sub New()
        UseSettings()
        WriteData()
    End Sub

    ''' <summary>
    ''' The config is saved before the window is built, so the form opens with these values; pairs
    ''' passed in settings come last and override the earlier ones, as RecalculatedDateTime does in
    ''' the first test.
    ''' </summary>
    Private Shared Function FtpWindow(ByVal password As String, ByVal sftp As Boolean, ParamArray settings() As String) As Window
        UseSettings({"IsFTPORFOLDER", "FTP", "FtpServer", "localhost", "FtpUserName", "scheduler", "FtpPassword", password, "FtpAttLogsDirectory", "daily",
                     "SFTP", sftp.ToString(), "RecalculatedDateTime", Today.AddDays(-2).ToString("yyyy-MM-dd 00:00"), "FileDateFormat", "yyyy-MM-dd"}.Concat(settings).ToArray())
        Return New Window()
    End Function

    <Fact>
    Public Sub TestConnectionChecksTheFieldsAndTheServersAndLetsStartRun()
        Using window = FtpWindow("wrong", False, "RecalculatedDateTime", Today.ToString("yyyy-MM-dd 00:00"))
            Dim form = window.Form
            form.txt_HostName.Text = ""
            form.btn_TestFTP.PerformClick()
            form.txt_HostName.Text = "localhost"
            ' Start is refused until a connection test succeeds, so this click adds "Test FTP
            ' connection." as message 1, after the host-name message and before the failed test
            ' with the wrong password.
            form.btnStart.PerformClick()
            form.btn_TestFTP.PerformClick()
            form.btnStart.PerformClick()
            Assert.Equal({"Please enter the Host Name", "Test FTP connection."}, window.Messages.Take(2))
            Assert.DoesNotContain("success", window.Messages(2))
            Assert.Equal("Test FTP connection.", window.Messages(3))

            ' SFTP with the wrong password fails too, giving message 4.
            form.chkSFTP.Checked = True
            form.btn_TestFTP.PerformClick()
            Assert.DoesNotContain("success", window.Messages(4))

            form.txt_Password.Text = "scheduler-pass"
            form.btn_TestFTP.PerformClick()
            form.chkSFTP.Checked = False
            form.btn_TestFTP.PerformClick()
            ' A proxy address without a scheme, as the upload takes it.
            form.chk_IsProxyEnable.Checked = True
            form.txt_ProxyAddress.Text = "127.0.0.1:8888"
            form.btn_TestFTP.PerformClick()
            ' Messages 5, 6 and 7 are the three successful tests: SFTP, plain FTP, and FTP through
            ' the proxy.
            Assert.Equal(Enumerable.Repeat("FTP connection success.", 3), window.Messages.Skip(5))
            form.btnStart.PerformClick()
            Assert.Equal("Started", form.btnStart.Text)
        End Using
    End Sub

    Private Shared Sub RunAndCheckTheUpload(ByVal prefix As String, ByVal sftp As Boolean, ParamArray settings() As String)
        ' Files left from an earlier run with the same prefix are removed, so the count below only
        ' sees this run's uploads.
        For Each old In Directory.GetFiles(Upload, prefix & "*")
            File.Delete(old)
        Next
        Using window = FtpWindow("scheduler-pass", sftp, {"FilePrefix", prefix}.Concat(settings).ToArray())
            window.Form.btn_TestFTP.PerformClick()
            Assert.Equal({"FTP connection success."}, window.Messages)
            window.RunOnce()
            ' The only message is the connection test's, so the run itself reported nothing.
            Assert.Single(window.Messages)
        End Using
        Dim names = Enumerable.Range(-3, 4).Select(Function(days) prefix & Today.AddDays(days).ToString("yyyy-MM-dd") & ".csv").ToArray()
        Assert.Equal(names, Directory.GetFiles(Upload, prefix & "*").Select(AddressOf Path.GetFileName).OrderBy(Function(name) name))
        ' Today's file holds a header and one line for each of the four employees.
        Assert.Equal(5, File.ReadAllLines(Path.Combine(Upload, names(3))).Length)
        ' No day file with this prefix stays in the program folder after the upload.
        Assert.Empty(Directory.GetFiles(BaseFolder, prefix & "*"))
    End Sub

    <Fact>
    Public Sub RunUploadsTheDayFilesByFtp()
        RunAndCheckTheUpload("FTP", False)
    End Sub

    <Fact>
    Public Sub AFailedUploadKeepsTheDateAndTheNextTickUploadsAgain()
        Dim before = Today.AddDays(-2).ToString("yyyy-MM-dd 00:00")
        ' A directory that does not exist on the server makes the upload fail.
        Using window = FtpWindow("scheduler-pass", False, "FtpAttLogsDirectory", "missing", "FilePrefix", "RETRY")
            window.Form.btn_TestFTP.PerformClick()
            window.Form.btnStart.PerformClick()
            ' Message 0 is the successful test and message 1 the upload error.
            Assert.True(window.Pump(Function() window.Messages.Count = 2))
            Assert.Contains("WebException", window.Messages(1))
            ' Pumping for one more second lets any late save of the setting land before the date
            ' is checked.
            window.Pump(Function() False, 1)
            Assert.Equal(before, Setting("RecalculatedDateTime"))

            window.Form.txt_FTPAttLogsDirectory.Text = "daily"
            ' With the directory corrected and a 1 ms timer, the next tick retries the upload at
            ' once, and the date then moves on.
            window.Form.tmrMain.Interval = 1
            Assert.True(window.Pump(Function() Setting("RecalculatedDateTime") <> before))
        End Using
    End Sub

    <Fact>
    Public Sub RunUploadsTheDayFilesBySftpDirectlyAndThroughTheProxy()
        RunAndCheckTheUpload("SFTP", True)
        ' The proxy address has no scheme, the same form that the connection test accepted.
        RunAndCheckTheUpload("PROXY", True, "IsProxyServerEnable", "True", "ProxyServer", "localhost:8888")
    End Sub
End Class
