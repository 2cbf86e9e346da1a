''' <summary>The daily run as the timer starts it: the recalculation, the day files and the notices.</summary>
Public Class RunTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from the program's own
    ''' config and a freshly written data file before it applies its own settings.
    ''' </summary>
    Public Sub New()
        UseSettings()
        WriteData()
    End Sub

    <Fact>
    Public Sub RunRecalculatesAndWritesOneFilePerDayIntoTheFolder()
        Dim folder = NewFolder("export")
        ' Settings apply in order, so these pairs override the defaults that the constructor
        ' wrote; a tab separator and the listed columns give the header checked below.
        UseSettings("RecalculatedDateTime", Today.AddDays(-2).ToString("yyyy-MM-dd 00:00"), "LocalFolderPath", folder, "FilePrefix", "ATT",
                    "FileDateFormat", "yyyy-MM-dd", "FileSeperator", "Tab", "CustomExportFormat", "EmployeeCode,InTime,OutTime,StatusCode,LateBy,Earlyby,DepartmentSName")
        Using window As New Window()
            window.RunOnce()
            Assert.Empty(window.Messages)
        End Using

        ' Range(-3, 4) gives -3, -2, -1 and 0, so four files are expected, from three days back
        ' through today: names(2) is yesterday's file and names(0) the file of three days ago.
        Dim names = Enumerable.Range(-3, 4).Select(Function(days) "ATT" & Today.AddDays(days).ToString("yyyy-MM-dd") & ".csv")
        Assert.Equal(names, Directory.GetFiles(folder).Select(AddressOf Path.GetFileName).OrderBy(Function(name) name))
        ' Yesterday's punches give E002 LateBy 20 (09:20 against 09:00) and E004 EarlyBy 90 (16:30
        ' against 18:00); E003 has no punch, so it shows A with empty times, not the stale P row.
        Assert.Equal({"EmployeeCode" & vbTab & "InTime" & vbTab & "OutTime" & vbTab & "StatusCode" & vbTab & "LateBy" & vbTab & "Earlyby" & vbTab & "DepartmentSName",
                      "E001" & vbTab & "08:55:00" & vbTab & "18:05:00" & vbTab & "P" & vbTab & "0" & vbTab & "0" & vbTab & "Sales",
                      "E002" & vbTab & "09:20:00" & vbTab & "18:00:00" & vbTab & "P" & vbTab & "20" & vbTab & "0" & vbTab & "Works",
                      "E003" & vbTab & "00:00:00" & vbTab & "00:00:00" & vbTab & "A" & vbTab & "0" & vbTab & "0" & vbTab & "Sales",
                      "E004" & vbTab & "09:00:00" & vbTab & "16:30:00" & vbTab & "P" & vbTab & "0" & vbTab & "90" & vbTab & "Works"},
                     File.ReadAllLines(Path.Combine(folder, names(2))))
        ' Punches exist only for the last three days, so three days back every employee line after
        ' the header carries status A.
        Assert.All(File.ReadAllLines(Path.Combine(folder, names(0))).Skip(1), Sub(line) Assert.Contains(vbTab & "A" & vbTab, line))
        Assert.StartsWith(Today.ToString("yyyy-MM-dd "), Setting("RecalculatedDateTime"))
    End Sub

    <Fact>
    Public Sub RunMailsTheAbsenteesAndTheLateAndEarlyToHeadsAndEmployees()
        Dim received As String = Nothing
        ' The mail sink is shared by all tests, so mails from earlier tests are drained before
        ' this one counts its own.
        While Harness.Mails.Received.TryDequeue(received)
        End While
        UseSettings("RecalculatedDateTime", Today.AddDays(-2).ToString("yyyy-MM-dd 00:00"), "FileUpload", "False", "SendAbsenteeMail", "True", "SendLateEarlyMail", "True")
        Using window As New Window()
            ' Both boxes add the memo to the employee itself, on top of the notice to the
            ' department heads.
            window.Form.chk_AbsenteeMailForEmployee.Checked = True
            window.Form.chk_LateEarlyMailEmployee.Checked = True
            window.RunOnce()
        End Using

        Dim mails = Harness.Mails.Received.ToList()
        Dim sent = Function(address As String, subject As String) mails.Where(Function(mail) mail.Contains("To: " & address) AndAlso mail.Contains("Subject: " & subject)).ToList()
        ' Absent yesterday and the day before: E003, to the head of South/Sales (E003 itself) and to E003.
        Assert.Equal(2, sent("carol@example.com", "Absentees Notification").Count)
        Assert.Equal(2, sent("carol@example.com", "You were absent").Count)
        Assert.Contains("Please explain your absence.", sent("carol@example.com", "You were absent")(0))
        ' Late or early today and yesterday: E002 to the head of North/Works (E001) and to E002; E004's
        ' head is its own invalid address, left out.
        Dim late = sent("alice@example.com", "Early Going/Late Coming Notification")
        Assert.Equal(2, late.Count)
        ' E002 came in at 09:20, so LateBy is 20 minutes, written in hours:minutes as 00:20;
        ' EarlyBy is 0 because it left at 18:00.
        Assert.Contains("<td>E002</td><td>Bob</td><td>09:20</td><td>18:00</td><td>00:20</td><td>00:00</td>", late(0))
        Assert.Equal(2, sent("bob@example.com", "Your hours").Count)
        ' Eight mails in total: two absentee notices and two absent memos for E003, and two
        ' late/early notices and two memos for E002. E004 has an invalid address, so no mail goes
        ' to it as head or as employee.
        Assert.Equal(8, mails.Count)
    End Sub
End Class
