' Stand-in for the product's shared library: the data classes that the scheduler uses.
Namespace Data.Common

    ''' <summary>Message is "" when all went well, else the failure's text.</summary>
    Public Class ErrorObj
        Public Property Message As String = ""
    End Class

    Public Class RecordList
        Public Property Id As Integer
        Public Property Name As String
        Public Property Valuename As String
    End Class
End Namespace

Namespace Data.Admin

    Public Class User
        Public Property IsAdmin As Boolean
        Public Property AccessInvisible As Boolean
        ''' <summary>The companies that every query takes.</summary>
        Public Property CompanyIdList As New List(Of Integer)
    End Class

    Public Class MasterSettings
        Public Property MemoAbsentSubject As String
        Public Property MemoAbsentText As String
        Public Property MemoLateEarlySubject As String
        Public Property MemoLateEarlyText As String
    End Class

    Public Class UserManagement

        ''' <summary>The scheduler's user sees every company.</summary>
        Public Shared Sub GetDefaultDetailsForWebScheduler(ByVal user As User, ByVal err As Common.ErrorObj)
            Try
                user.CompanyIdList = Database.Load().Tables("Companies").Select().Select(Function(row) CInt(row("CompanyId"))).ToList()
            Catch ex As Exception
                err.Message = ex.Message
            End Try
        End Sub
    End Class
End Namespace

Namespace Data.Master

    Public Class Employee
        Public Property EmployeeId As Integer
        Public Property CompanyId As Integer
        Public Property Email As String
        Public Property IsRecieveNotification As Boolean
        ''' <summary>The departments whose notices the employee receives.</summary>
        Public Property EmployeeDepartmentList As New List(Of Integer)
    End Class
End Namespace
