''' <summary>
''' Holds a department id, a company id and one email string as plain get/set fields with no
''' validation; the email text is stored exactly as given and is never split into separate
''' addresses, and until set the fields keep their defaults of 0, 0 and Nothing.
''' </summary>
Public Class DepartmentHeadEmailList
    Private mDepartmentId As Integer
    Private mCompanyId As Integer
    Private mEmails As String
    Public Sub New()

    End Sub
    Public Property DepartmentId() As Integer
        Get
            Return Me.mDepartmentId
        End Get
        Set(ByVal value As Integer)
            Me.mDepartmentId = value
        End Set
    End Property
    Public Property CompanyId() As Integer
        Get
            Return Me.mCompanyId
        End Get
        Set(ByVal value As Integer)
            Me.mCompanyId = value
        End Set
    End Property
    Public Property Emails() As String
        Get
            Return Me.mEmails
        End Get
        Set(ByVal value As String)
            Me.mEmails = value
        End Set
    End Property

End Class
