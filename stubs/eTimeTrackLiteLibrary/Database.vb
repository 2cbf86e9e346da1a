' Stand-in for the product's shared library: its attendance database, kept here as one DataSet
' in the XML file that the appSettings key DatabaseFile names (beside the exe unless a full path).
Imports System.Configuration
Imports System.IO

Friend Module Database

    ' Each table with its columns; a column without a type holds a String.
    Private ReadOnly Schema As String() = {
        "Companies:CompanyId Int32,CompanySName",
        "Departments:DepartmentId Int32,DepartmentSName",
        "Shifts:ShiftId Int32,ShiftSName,BeginTime,EndTime",
        "Employees:EmployeeId Int32,EmployeeCode,EmployeeName,EmployeeRFIDNumber,CompanyId Int32,DepartmentId Int32,CategorySName,Designation,EmployementType,ShiftId Int32,Email,IsRecieveNotification Boolean",
        "EmployeeDepartments:EmployeeId Int32,DepartmentId Int32",
        "DeviceLogs:EmployeeId Int32,LogDate DateTime,DeviceId Int32",
        "AttendanceLogs:AttendanceDate DateTime,EmployeeId Int32,InTime DateTime,InDeviceId Int32,OutTime DateTime,OutDeviceId Int32,Status,StatusCode,Duration Int32,LateBy Int32,EarlyBy Int32,Overtime Int32,IsOnLeave Int32,LeaveType,IsonSpecialOff Int32,SpecialOffDuration Int32,PunchRecords,InDateTime DateTime,OutDateTime DateTime,InDate DateTime,OutDate DateTime,LossOfShiftHours Int32,LeaveDuration Int32,Absent Int32",
        "MasterSettings:MemoAbsentSubject,MemoAbsentText,MemoLateEarlySubject,MemoLateEarlyText"}

    ''' <summary>The whole database; a missing file is an empty one. Empty times are 1900-01-01.</summary>
    Friend Function Load() As DataSet
        Dim data As New DataSet("eTimeTrackLite")
        For Each table In Schema
            Dim parts = table.Split(":"c)
            Dim columns = data.Tables.Add(parts(0)).Columns
            For Each column In parts(1).Split(","c)
                Dim nameAndType = column.Split(" "c)
                Dim type = If(nameAndType.Length > 1, System.Type.GetType("System." & nameAndType(1)), GetType(String))
                columns.Add(nameAndType(0), type).DefaultValue = If(type Is GetType(String), "", If(type Is GetType(Date), CObj(#1/1/1900#), Activator.CreateInstance(type)))
            Next
        Next
        If File.Exists(FilePath()) Then data.ReadXml(FilePath(), XmlReadMode.IgnoreSchema)
        Return data
    End Function

    Friend Sub Save(ByVal data As DataSet)
        data.WriteXml(FilePath())
    End Sub

    Private Function FilePath() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("DatabaseFile"))
    End Function

    ''' <summary>The employees of those companies that match the filter, sorted as asked.</summary>
    Friend Function Employees(ByVal data As DataSet, ByVal companyIdList As List(Of Integer), ByVal filter As String, ByVal sortOrder As String) As DataRow()
        Return data.Tables("Employees").Select(filter, "EmployeeId" & sortOrder).Where(Function(row) companyIdList.Contains(CInt(row("CompanyId")))).ToArray()
    End Function

    ''' <summary>Whether the attendance row's date lies from fromDate to toDate, both days included.</summary>
    Friend Function InWindow(ByVal log As DataRow, ByVal fromDate As Date, ByVal toDate As Date) As Boolean
        Return CDate(log("AttendanceDate")) >= fromDate.Date AndAlso CDate(log("AttendanceDate")) <= toDate.Date
    End Function

    Friend Function Find(ByVal data As DataSet, ByVal table As String, ByVal key As String, ByVal value As Object) As DataRow
        Return data.Tables(table).Select(key & "=" & value.ToString())(0)
    End Function
End Module
