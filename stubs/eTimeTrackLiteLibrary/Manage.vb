' Stand-in for the product's shared library: the managers over the attendance database, with
' the calls that the scheduler makes. Boolean options that this stand-in has no use for are taken
' and ignored.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports eTimeTrackLiteLibrary.Data.Admin
Imports eTimeTrackLiteLibrary.Data.Common
Imports eTimeTrackLiteLibrary.Data.Master

Namespace Manage

    Public Class MasterSettingsManagement
        Public Shared Sub GetMasterSettingsDetails(ByVal settings As MasterSettings, ByVal err As ErrorObj, ByVal flag As Boolean)
            Try
                For Each row As DataRow In Database.Load().Tables("MasterSettings").Rows
                    settings.MemoAbsentSubject = row("MemoAbsentSubject").ToString()
                    settings.MemoAbsentText = row("MemoAbsentText").ToString()
                    settings.MemoLateEarlySubject = row("MemoLateEarlySubject").ToString()
                    settings.MemoLateEarlyText = row("MemoLateEarlyText").ToString()
                Next
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub
    End Class

    Public Class CompanyManagement
        Public Shared Sub GetCompanyNamesList(ByVal list As ArrayList, ByVal accessInvisible As Boolean, ByVal companyIdList As List(Of Integer), ByVal err As ErrorObj)
            Try
                For Each row As DataRow In Database.Load().Tables("Companies").Rows
                    If companyIdList.Contains(CInt(row("CompanyId"))) Then list.Add(New RecordList With {.Id = CInt(row("CompanyId")), .Name = row("CompanySName").ToString()})
                Next
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub
    End Class

    Public Class DepartmentManagement
        Public Shared Sub GetDepartmentNamesList(ByVal list As ArrayList, ByVal err As ErrorObj)
            Try
                For Each row As DataRow In Database.Load().Tables("Departments").Rows
                    list.Add(New RecordList With {.Id = CInt(row("DepartmentId")), .Name = row("DepartmentSName").ToString()})
                Next
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub
    End Class

    Public Class EmployeeManagement

        Public Shared Sub GetEmployeeIdList(ByVal list As ArrayList, ByVal companyIdList As List(Of Integer), ByVal filter As String, ByVal sortOrder As String)
            For Each row In Database.Employees(Database.Load(), companyIdList, filter, sortOrder)
                list.Add(row("EmployeeId"))
            Next
        End Sub

        Public Shared Sub GetEmployeeDetailsByIdForWebScheduler(ByVal employee As Employee, ByVal err As ErrorObj)
            Try
                Dim row = Database.Find(Database.Load(), "Employees", "EmployeeId", employee.EmployeeId)
                employee.CompanyId = CInt(row("CompanyId"))
                employee.Email = row("Email").ToString()
                employee.IsRecieveNotification = CBool(row("IsRecieveNotification"))
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub

        Public Shared Sub GetEmployeeDepartmentsList(ByVal employee As Employee, ByVal err As ErrorObj)
            Try
                employee.EmployeeDepartmentList = Database.Load().Tables("EmployeeDepartments").Select("EmployeeId=" & employee.EmployeeId).Select(Function(row) CInt(row("DepartmentId"))).ToList()
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub
    End Class

    Public Class CalculateAttendenceManagement

        ''' <summary>Removes the attendance of those companies' employees from fromDate to toDate.</summary>
        Public Shared Sub DeleteAttendanceLogByFilter(ByVal companyIdList As List(Of Integer), ByVal filter As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal err As ErrorObj)
            Try
                Dim data = Database.Load()
                Dim employeeIds = Database.Employees(data, companyIdList, filter, "").Select(Function(row) CInt(row("EmployeeId"))).ToList()
                For Each row In data.Tables("AttendanceLogs").Select().Where(Function(log) employeeIds.Contains(CInt(log("EmployeeId"))) AndAlso Database.InWindow(log, fromDate, toDate))
                    row.Delete()
                Next
                Database.Save(data)
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub

        ''' <summary>The database is an XML file here: there is no provider to open.</summary>
        Public Shared Function OpenCalculateEmployeeAttendanceConnection() As OleDbConnection
            Return Nothing
        End Function

        Public Shared Sub CloseCalculateEmployeeAttendanceConnection(ByVal connection As OleDbConnection)
            If connection IsNot Nothing Then connection.Close()
        End Sub

        ''' <summary>
        ''' Writes one AttendanceLogs row per date from the employee's punches and shift: no punch is
        ''' absent; otherwise the first punch is InTime and the last, when there are two or more, is
        ''' OutTime. Returns "" or what went wrong.
        ''' </summary>
        Public Shared Function CalculateEmployeeAttendance(ByVal employeeId As Integer, ByVal fromDate As Date, ByVal toDate As Date, ByVal dataSet As DataSet, ByVal filter As String, ByVal connection As OleDbConnection, ByVal flag1 As Boolean, ByVal flag2 As Boolean) As String
            Try
                Dim data = Database.Load()
                Dim shift = Database.Find(data, "Shifts", "ShiftId", Database.Find(data, "Employees", "EmployeeId", employeeId)("ShiftId"))
                Dim employeePunches = data.Tables("DeviceLogs").Select("EmployeeId=" & employeeId, "LogDate")
                Dim day = fromDate.Date
                While day <= toDate.Date
                    Dim punches = employeePunches.Where(Function(log) CDate(log("LogDate")).Date = day).ToArray()
                    Dim row = data.Tables("AttendanceLogs").NewRow()
                    row("AttendanceDate") = day
                    row("EmployeeId") = employeeId
                    If punches.Length = 0 Then
                        row("Status") = "Absent"
                        row("StatusCode") = "A"
                        row("Absent") = 1
                    Else
                        Dim shiftBegins = day + TimeSpan.Parse(shift("BeginTime").ToString())
                        Dim shiftEnds = day + TimeSpan.Parse(shift("EndTime").ToString())
                        Dim inTime = CDate(punches(0)("LogDate"))
                        row("Status") = "Present"
                        row("StatusCode") = "P"
                        row("InTime") = inTime
                        row("InDateTime") = inTime
                        row("InDate") = inTime.Date
                        row("InDeviceId") = punches(0)("DeviceId")
                        row("LateBy") = Math.Max(0, CInt((inTime - shiftBegins).TotalMinutes))
                        row("PunchRecords") = String.Join(",", punches.Select(Function(log) CDate(log("LogDate")).ToString("HH:mm")))
                        If punches.Length > 1 Then
                            Dim outTime = CDate(punches(punches.Length - 1)("LogDate"))
                            row("OutTime") = outTime
                            row("OutDateTime") = outTime
                            row("OutDate") = outTime.Date
                            row("OutDeviceId") = punches(punches.Length - 1)("DeviceId")
                            row("Duration") = CInt((outTime - inTime).TotalMinutes)
                            row("EarlyBy") = Math.Max(0, CInt((shiftEnds - outTime).TotalMinutes))
                            row("Overtime") = Math.Max(0, CInt((outTime - inTime - (shiftEnds - shiftBegins)).TotalMinutes))
                            row("LossOfShiftHours") = Math.Max(0, CInt((shiftEnds - shiftBegins - (outTime - inTime)).TotalMinutes))
                        End If
                    End If
                    data.Tables("AttendanceLogs").Rows.Add(row)
                    day = day.AddDays(1)
                End While
                Database.Save(data)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class

    Public Class AttendenceManagement

        Private Shared ReadOnly EmployeeColumns As String() = {"EmployeeCode", "EmployeeName", "EmployeeRFIDNumber", "CompanyId", "DepartmentId", "CategorySName", "Designation", "EmployementType", "Email"}

        ''' <summary>
        ''' Gives the empty view its table: the attendance of those companies from fromDate to toDate,
        ''' joined with employee, company, department and shift, with the filter as its RowFilter.
        ''' </summary>
        Public Shared Sub GetEmployeeAttendenceDetails(ByVal fromDate As Date, ByVal toDate As Date, ByVal view As DataView, ByVal companyIdList As List(Of Integer), ByVal filter As String, ByVal accessInvisible As Boolean, ByVal err As ErrorObj)
            Try
                Dim data = Database.Load()
                Dim table = data.Tables("AttendanceLogs").Clone()
                For Each name In EmployeeColumns
                    table.Columns.Add(name, data.Tables("Employees").Columns(name).DataType)
                Next
                table.Columns.Add("CompanySName")
                table.Columns.Add("DepartmentSName")
                table.Columns.Add("ShiftSName")
                For Each log As DataRow In data.Tables("AttendanceLogs").Rows
                    Dim employee = Database.Find(data, "Employees", "EmployeeId", log("EmployeeId"))
                    If companyIdList.Contains(CInt(employee("CompanyId"))) AndAlso Database.InWindow(log, fromDate, toDate) Then
                        Dim row = table.Rows.Add(log.ItemArray)
                        For Each name In EmployeeColumns
                            row(name) = employee(name)
                        Next
                        row("CompanySName") = Database.Find(data, "Companies", "CompanyId", employee("CompanyId"))("CompanySName")
                        row("DepartmentSName") = Database.Find(data, "Departments", "DepartmentId", employee("DepartmentId"))("DepartmentSName")
                        row("ShiftSName") = Database.Find(data, "Shifts", "ShiftId", employee("ShiftId"))("ShiftSName")
                    End If
                Next
                view.Table = table
                view.RowFilter = filter
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub
    End Class

    Public Class MailManagement

        ''' <summary>Sends one message to the comma-separated addresses through the config's SMTP settings.</summary>
        Public Shared Function Sendmail(ByVal toList As String, ByVal subject As String, ByVal body As String, ByVal isHtml As Boolean, ByVal flag As Boolean) As String
            Try
                Using message As New MailMessage(), client As New SmtpClient()
                    message.To.Add(toList)
                    message.Subject = subject
                    message.Body = body
                    message.IsBodyHtml = isHtml
                    client.Send(message)
                End Using
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class
End Namespace
