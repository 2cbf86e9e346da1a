' Client proxy for a SOAP web service with two operations, each callable synchronously or
' asynchronously. Synchronous calls go through Invoke and unpack a result array whose element 0 is
' the return value and element 1 the updated ByRef argument. Asynchronous calls bind a completion
' callback once per instance, start InvokeAsync, and the callback wraps the base completion
' arguments in a typed event-args object and raises the matching event. Url and
' UseDefaultCredentials are shadowed so that a localhost endpoint switches default credentials on,
' and moving to another host switches them off again unless the caller set them.
Option Strict On
Option Explicit On


Namespace DeviceActivationCodeWebService1
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DeviceActivationCodeWebServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class DeviceActivationCodeWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate cached per instance; it stays Nothing until the first asynchronous
        ''' call creates it, and is reused after that.
        ''' </summary>
        Private CheckForDeviceActivationCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetEncryptedMD5PasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller assigns UseDefaultCredentials or the constructor finds a non-local
        ''' URL; while False, the Url setter may turn default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigned through the shadowed Url setter; if the base URL is still Nothing or empty
            ' here, the setter's local check returns False and credentials are left untouched.
            Me.Url = Global.WebScheduler.My.MySettings.Default.WebScheduler_DeviceActivationCodeWebService1_DeviceActivationCodeWebService
            ' Example: a localhost URL on port 8080 passes the check, so default credentials go on
            ' while the flag stays False, leaving a later Url change free to undo them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL is local, the caller never set
                ' credentials, and the new URL is not local. Moving from localhost:8080 to another
                ' host clears default credentials; had the caller set them, they would stay.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit-set flag is not raised by
                    ' this automatic change.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even False, counts as explicit, so the Url setter never
                ' overrides it afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event CheckForDeviceActivationCodeCompleted As CheckForDeviceActivationCodeCompletedEventHandler
        
        '''<remarks/>
        Public Event GetEncryptedMD5PasswordCompleted As GetEncryptedMD5PasswordCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckForDeviceActivationCode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckForDeviceActivationCode(ByVal dtSource As System.Data.DataTable, ByRef ActivationCode As String) As String
            ' Arguments are packed by position, and the ByRef ActivationCode is sent as an input
            ' value too.
            Dim results() As Object = Me.Invoke("CheckForDeviceActivationCode", New Object() {dtSource, ActivationCode})
            ' The out value is copied back before returning; with Option Strict On, CType throws
            ' if the element holds a non-string value, while Nothing stays Nothing.
            ActivationCode = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckForDeviceActivationCodeAsync(ByVal dtSource As System.Data.DataTable, ByVal ActivationCode As String)
            Me.CheckForDeviceActivationCodeAsync(dtSource, ActivationCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckForDeviceActivationCodeAsync(ByVal dtSource As System.Data.DataTable, ByVal ActivationCode As String, ByVal userState As Object)
            ' The delegate is bound on first use only, so repeated calls share one callback.
            If (Me.CheckForDeviceActivationCodeOperationCompleted Is Nothing) Then
                Me.CheckForDeviceActivationCodeOperationCompleted = AddressOf Me.OnCheckForDeviceActivationCodeOperationCompleted
            End If
            ' Returns at once; completion comes back through the cached callback, and userState is
            ' what CancelAsync uses to pick this call out.
            Me.InvokeAsync("CheckForDeviceActivationCode", New Object() {dtSource, ActivationCode}, Me.CheckForDeviceActivationCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckForDeviceActivationCodeOperationCompleted(ByVal arg As Object)
            ' The hidden backing field of the event is tested, so with no handler attached the
            ' completion is silently dropped.
            If (Not (Me.CheckForDeviceActivationCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results may be Nothing when the call failed or was cancelled; the typed args
                ' guard their getters against that.
                RaiseEvent CheckForDeviceActivationCodeCompleted(Me, New CheckForDeviceActivationCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEncryptedMD5Password", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncryptedMD5Password(ByVal UserPassword As String, ByRef strError As String) As String
            ' Same positional packing as the other operation, with strError sent in and read back
            ' from element 1.
            Dim results() As Object = Me.Invoke("GetEncryptedMD5Password", New Object() {UserPassword, strError})
            strError = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetEncryptedMD5PasswordAsync(ByVal UserPassword As String, ByVal strError As String)
            Me.GetEncryptedMD5PasswordAsync(UserPassword, strError, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetEncryptedMD5PasswordAsync(ByVal UserPassword As String, ByVal strError As String, ByVal userState As Object)
            If (Me.GetEncryptedMD5PasswordOperationCompleted Is Nothing) Then
                Me.GetEncryptedMD5PasswordOperationCompleted = AddressOf Me.OnGetEncryptedMD5PasswordOperationCompleted
            End If
            Me.InvokeAsync("GetEncryptedMD5Password", New Object() {UserPassword, strError}, Me.GetEncryptedMD5PasswordOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion for the password operation, dropped the same way when no handler is attached.
        ''' </summary>
        Private Sub OnGetEncryptedMD5PasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEncryptedMD5PasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetEncryptedMD5PasswordCompleted(Me, New GetEncryptedMD5PasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels only the pending call started with the same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Reports True only for a URL whose host is localhost and whose port is 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty URL returns False without being parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL raises UriFormatException here, which reaches the caller
            ' of the constructor or Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CheckForDeviceActivationCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw array from the completed call: element 0 is the return value, element 1 the returned
        ''' ActivationCode.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws before the array is read: a TargetInvocationException wrapping the call's
                ' error, or InvalidOperationException if the call was cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property ActivationCode() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 1 holds the ActivationCode value the server sent back for the ByRef
                ' argument.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetEncryptedMD5PasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout: element 0 is the return value, element 1 the returned strError.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Guarded like Result, so reading strError after a failed call throws instead of
                ' returning Nothing.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub CheckForDeviceActivationCodeCompletedEventHandler(ByVal sender As Object, ByVal e As CheckForDeviceActivationCodeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetEncryptedMD5PasswordCompletedEventHandler(ByVal sender As Object, ByVal e As GetEncryptedMD5PasswordCompletedEventArgs)
    
End Namespace
