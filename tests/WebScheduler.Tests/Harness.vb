Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program's config (the tests' own .dll.config), the stand-in library's
''' data file and the folder that the mails are dropped into.
''' </summary>
Friend Module Harness

    Friend ReadOnly BaseFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Friend ReadOnly Mails As New MailSink()

    ''' <summary>Starts from the program's own config with these key/value pairs; mails go to Mails.</summary>
    Friend Sub UseSettings(ParamArray pairs() As String)
        File.Copy(Path.Combine(BaseFolder, "Program.config"), AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, True)
        Dim config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        For i = 0 To pairs.Length - 1 Step 2
            config.AppSettings.Settings(pairs(i)).Value = pairs(i + 1)
        Next
        CType(config.GetSection("system.net/mailSettings/smtp"), Net.Configuration.SmtpSection).Network.Port = Mails.Port
        config.Save(ConfigurationSaveMode.Modified)
    End Sub

    ''' <summary>A saved setting, read from the file as the program reads it.</summary>
    Friend Function Setting(ByVal key As String) As String
        Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).AppSettings.Settings(key).Value
    End Function

    Friend Function NewFolder(ByVal name As String) As String
        Dim folder = Path.Combine(BaseFolder, name)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Return Directory.CreateDirectory(folder).FullName
    End Function

    ''' <summary>
    ''' Two companies, two departments, a 09:00-18:00 shift and four employees with punches on the
    ''' last three days: E001 on time, E002 20 minutes late, E003 never there, E004 gone 90 minutes
    ''' early. E001 (North) takes the notices of both departments, E003 (South) of Sales, E004 (South)
    ''' of Works but with an invalid address. A stale attendance row of E003 from yesterday is for the
    ''' run to replace.
    ''' </summary>
    Friend Sub WriteData()
        Dim employees = {(1, "E001", "Alice", 1, 1, "alice@example.com", True), (2, "E002", "Bob", 1, 2, "bob@example.com", False),
                         (3, "E003", "Carol", 2, 1, "carol@example.com", True), (4, "E004", "Dan", 2, 2, "dan-at-example", True)}
        Dim noticeDepartments = {(1, 1), (1, 2), (3, 1), (4, 2)}
        Dim punches = {(1, "08:55", "18:05"), (2, "09:20", "18:00"), (4, "09:00", "16:30")}
        Dim data = <eTimeTrackLite>
                       <Companies><CompanyId>1</CompanyId><CompanySName>North</CompanySName></Companies>
                       <Companies><CompanyId>2</CompanyId><CompanySName>South</CompanySName></Companies>
                       <Departments><DepartmentId>1</DepartmentId><DepartmentSName>Sales</DepartmentSName></Departments>
                       <Departments><DepartmentId>2</DepartmentId><DepartmentSName>Works</DepartmentSName></Departments>
                       <Shifts><ShiftId>1</ShiftId><ShiftSName>GS</ShiftSName><BeginTime>09:00</BeginTime><EndTime>18:00</EndTime></Shifts>
                       <%= From e In employees Select <Employees><EmployeeId><%= e.Item1 %></EmployeeId><EmployeeCode><%= e.Item2 %></EmployeeCode>
                                                          <EmployeeName><%= e.Item3 %></EmployeeName><CompanyId><%= e.Item4 %></CompanyId>
                                                          <DepartmentId><%= e.Item5 %></DepartmentId><ShiftId>1</ShiftId><Email><%= e.Item6 %></Email>
                                                          <IsRecieveNotification><%= e.Item7.ToString().ToLower() %></IsRecieveNotification></Employees> %>
                       <%= From d In noticeDepartments Select <EmployeeDepartments><EmployeeId><%= d.Item1 %></EmployeeId><DepartmentId><%= d.Item2 %></DepartmentId></EmployeeDepartments> %>
                       <%= From day In {Today.AddDays(-2), Today.AddDays(-1), Today}, p In punches, time In {p.Item2, p.Item3}
                           Select <DeviceLogs><EmployeeId><%= p.Item1 %></EmployeeId><LogDate><%= day.ToString("yyyy-MM-dd") & "T" & time & ":00" %></LogDate><DeviceId>1</DeviceId></DeviceLogs> %>
                       <AttendanceLogs><AttendanceDate><%= Today.AddDays(-1).ToString("yyyy-MM-dd") %></AttendanceDate><EmployeeId>3</EmployeeId><StatusCode>P</StatusCode></AttendanceLogs>
                       <MasterSettings><MemoAbsentSubject>You were absent</MemoAbsentSubject><MemoAbsentText>Please explain your absence.</MemoAbsentText>
                           <MemoLateEarlySubject>Your hours</MemoLateEarlySubject><MemoLateEarlyText>Please keep your hours.</MemoLateEarlyText></MasterSettings>
                   </eTimeTrackLite>
        data.Save(Path.Combine(BaseFolder, Setting("DatabaseFile")))
    End Sub
End Module

''' <summary>
''' The main window as the program opens it, on the test's thread. Every message box that it shows
''' is answered and its text kept; OnCustomFormat, when set, is run once on the next Custom Format dialog.
''' </summary>
Friend Class Window
    Implements IDisposable

    Friend ReadOnly Form As New frmWebScheduler()
    Friend ReadOnly Messages As New List(Of String)
    Friend OnCustomFormat As Action(Of frmCustomFormat)
    Private WithEvents Answerer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}

    Friend Sub New()
        ' The test host has no entry assembly, and the form's web service proxy (System.Web) then puts
        ' in a config system that finds no config file, where the program finds its own. A new client
        ' config system reads the tests' config, as the program reads its own.
        GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing,
            Activator.CreateInstance(GetType(ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem"), True))
        Form.Show()
        Application.DoEvents()
    End Sub

    Private Sub Answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answerer.Tick
        For Each open In Application.OpenForms.Cast(Of Form)().ToArray()
            If open.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)))
                open.Close()
            ElseIf TypeOf open Is frmCustomFormat AndAlso OnCustomFormat IsNot Nothing Then
                open.BeginInvoke(OnCustomFormat, open)
                OnCustomFormat = Nothing
            End If
        Next
    End Sub

    ''' <summary>Runs the window's messages until the condition holds or the time is up.</summary>
    Friend Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return condition()
    End Function

    ''' <summary>Starts the scheduler and waits for its daily run to end.</summary>
    Friend Sub RunOnce()
        Dim before = Setting("RecalculatedDateTime")
        Form.btnStart.PerformClick()
        Assert.True(Pump(Function() Setting("RecalculatedDateTime") <> before), "the run did not finish")
        Pump(Function() False, 1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
        Form.Dispose()
    End Sub
End Class

''' <summary>An SMTP server on this machine that keeps the text of each mail that it is sent.</summary>
Friend Class MailSink

    Friend ReadOnly Received As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)

    Friend Sub New()
        Listener.Start()
        Dim server As New Thread(AddressOf Serve) With {.IsBackground = True}
        server.Start()
    End Sub

    Friend ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    Private Sub Serve()
        While True
            Using client = Listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream()), writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                writer.WriteLine("220 ready")
                Dim line = reader.ReadLine()
                While line IsNot Nothing AndAlso Not line.StartsWith("QUIT")
                    If line.StartsWith("DATA") Then
                        writer.WriteLine("354 go on")
                        Dim mail As New Text.StringBuilder
                        line = reader.ReadLine()
                        While line <> "."
                            mail.AppendLine(line)
                            line = reader.ReadLine()
                        End While
                        Received.Enqueue(mail.ToString())
                    End If
                    writer.WriteLine("250 ok")
                    line = reader.ReadLine()
                End While
                writer.WriteLine("221 bye")
            End Using
        End While
    End Sub
End Class
