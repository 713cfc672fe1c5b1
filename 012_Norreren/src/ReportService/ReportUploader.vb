' Acts as a SOAP client for a remote report service, giving each of its eleven operations a
' blocking method, two Async overloads and a private completion handler that raises a matching
' Completed event. Blocking calls go through Invoke, which reaches the overridden GetWebResponse,
' where the wait polls and pumps window messages instead of blocking outright. The constructor
' takes the endpoint from application settings. The shadowed Url and UseDefaultCredentials
' properties share one flag, so default credentials turned on automatically for a localhost
' endpoint are dropped when the URL moves elsewhere, but not when the caller set them through this
' class.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportService
    
    ''' <summary>
    ''' Binds the class to the SOAP binding named ReportUploaderSoap. Every operation below uses
    ''' that same namespace for its SOAP action and for its wrapped request and response elements,
    ''' so a renamed service namespace would have to change in all of them together.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ReportUploaderSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class ReportUploader
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached callback handed to InvokeAsync for ValidateUser. It stays Nothing until the first
        ''' ValidateUserAsync call builds it, and later calls reuse it. Each OperationCompleted
        ''' field below follows the same pattern for its own operation.
        ''' </summary>
        Private ValidateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSNExpirationDateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadHTMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAccountUsersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetNumberOfLicensesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCategoriesByAccountIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AccountExistsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UserExistsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsUserActiveOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateAccountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller assigns UseDefaultCredentials through this class, or when the
        ''' constructor's endpoint is not a local one. False only after the constructor turned
        ''' default credentials on by itself, which is the one case where the Url setter may turn
        ''' them back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below. That setter changes
            ' credentials only if the previous base URL was a local endpoint, so here it simply
            ' stores the configured address.
            Me.Url = Global.Norreren.My.MySettings.Default.Dashboard_ReportService_ReportUploader
            ' Example: a localhost address on port 8080 takes this branch, while the same host on
            ' port 80, or any other host, takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Order matters here. The UseDefaultCredentials setter marks the flag True, so the
                ' flag has to be reset to False after it, to record that the credentials were
                ' chosen automatically and not by the caller.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint keeps the base class's default credential setting and marks it
                ' explicit. The flag is never set back to False after construction, so the Url
                ' setter never touches credentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that assignments made through this type pass the credential
        ''' check. An assignment made through a base-class reference skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Drops default credentials only when moving from a local endpoint to a non-local
                ' one, and only while they were set by the constructor. Example: constructed with
                ' localhost on port 8080, then Url set to a remote host, all three tests pass and
                ' credentials are turned off. Moving to another localhost port keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through
                    ' Me.UseDefaultCredentials would mark the choice as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The value is stored only after the check, because the check reads the old
                ' address from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Every blocking call waits here, pumping the calling thread's messages. Under Mono a pool
        ''' thread on which a control was once made keeps the WinForms SynchronizationContext, and
        ''' HttpWebRequest's awaits on such a thread post the rest of the request to the UI thread,
        ''' which would otherwise wait here for it until the request times out.
        ''' </summary>
        Protected Overrides Function GetWebResponse(ByVal request As System.Net.WebRequest) As System.Net.WebResponse
            ' Starts the request with no callback or state. The returned IAsyncResult is waited on
            ' here and is also handed to the base class, which ends the request and yields its
            ' response.
            Dim Result As IAsyncResult = request.BeginGetResponse(Nothing, Nothing)
            ' Polls in 10 ms slices so messages are pumped between waits. The loop has no limit of
            ' its own and ends only when the handle is signalled.
            Do Until Result.AsyncWaitHandle.WaitOne(10)
                ' DoEvents lets other message handlers run during the wait, including ones that
                ' start another call on this same proxy, so code reached from here must cope with
                ' being re-entered.
                System.Windows.Forms.Application.DoEvents()
            Loop
            ' Passing the same IAsyncResult lets the base class finish the operation begun above
            ' instead of sending a second request.
            Return MyBase.GetWebResponse(request, Result)
        End Function
        
        ''' <summary>
        ''' Shadowed so that every assignment made through this type is recorded in the flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, True or False, counts as the caller's choice and stops the Url
                ' setter from overriding it later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event ValidateUserCompleted As ValidateUserCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSNExpirationDateCompleted As GetSNExpirationDateCompletedEventHandler
        
        '''<remarks/>
        Public Event UploadHTMLCompleted As UploadHTMLCompletedEventHandler
        
        '''<remarks/>
        Public Event GetAccountUsersCompleted As GetAccountUsersCompletedEventHandler
        
        '''<remarks/>
        Public Event GetNumberOfLicensesCompleted As GetNumberOfLicensesCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCategoriesByAccountIdCompleted As GetCategoriesByAccountIdCompletedEventHandler
        
        '''<remarks/>
        Public Event AccountExistsCompleted As AccountExistsCompletedEventHandler
        
        '''<remarks/>
        Public Event UserExistsCompleted As UserExistsCompletedEventHandler
        
        '''<remarks/>
        Public Event IsUserActiveCompleted As IsUserActiveCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateAccountCompleted As CreateAccountCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateUserCompleted As CreateUserCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ValidateUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateUser(ByVal SerialNumber As String) As String
            ' The name string must match this method's own name, because Invoke looks up the SOAP
            ' attributes of the method so named. The argument array follows the parameter order.
            Dim results() As Object = Me.Invoke("ValidateUser", New Object() {SerialNumber})
            ' Element 0 holds the response's return value, cast to the declared type.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ValidateUserAsync(ByVal SerialNumber As String)
            ' Passes Nothing as the state. The base class needs a distinct userState for each call
            ' outstanding at once, so two such calls overlapping will fail.
            Me.ValidateUserAsync(SerialNumber, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ValidateUserAsync(ByVal SerialNumber As String, ByVal userState As Object)
            ' The callback is built on first use and then cached, so repeated calls reuse one
            ' delegate.
            If (Me.ValidateUserOperationCompleted Is Nothing) Then
                Me.ValidateUserOperationCompleted = AddressOf Me.OnValidateUserOperationCompleted
            End If
            ' Returns at once. The result arrives later through OnValidateUserOperationCompleted,
            ' which the base class posts back through the synchronization context of the thread
            ' that started the call.
            Me.InvokeAsync("ValidateUser", New Object() {SerialNumber}, Me.ValidateUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnValidateUserOperationCompleted(ByVal arg As Object)
            ' Tests the event's implicit backing field, so when no handler is attached the result
            ' is dropped silently, including any error.
            If (Not (Me.ValidateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw results together with the error, the cancelled flag and the
                ' userState given when the call started. Handlers should check Error and Cancelled
                ' before reading the result.
                RaiseEvent ValidateUserCompleted(Me, New ValidateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSNExpirationDate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSNExpirationDate(ByVal SerialNumber As String) As String
            ' The expiration date comes back as a String and is cast directly; any parsing into a
            ' date is left to the caller.
            Dim results() As Object = Me.Invoke("GetSNExpirationDate", New Object() {SerialNumber})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSNExpirationDateAsync(ByVal SerialNumber As String)
            Me.GetSNExpirationDateAsync(SerialNumber, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSNExpirationDateAsync(ByVal SerialNumber As String, ByVal userState As Object)
            If (Me.GetSNExpirationDateOperationCompleted Is Nothing) Then
                Me.GetSNExpirationDateOperationCompleted = AddressOf Me.OnGetSNExpirationDateOperationCompleted
            End If
            ' Same start-and-return pattern as ValidateUserAsync; the completion handler below
            ' raises GetSNExpirationDateCompleted.
            Me.InvokeAsync("GetSNExpirationDate", New Object() {SerialNumber}, Me.GetSNExpirationDateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSNExpirationDateOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSNExpirationDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSNExpirationDateCompleted(Me, New GetSNExpirationDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UploadHTML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadHTML(ByVal AccountId As String, ByVal UserId As String, ByVal Page As WebPage) As ReturnValue
            ' Three arguments in signature order: AccountId, UserId, then Page. Page is written
            ' into the request by XML serialization.
            Dim results() As Object = Me.Invoke("UploadHTML", New Object() {AccountId, UserId, Page})
            Return CType(results(0),ReturnValue)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UploadHTMLAsync(ByVal AccountId As String, ByVal UserId As String, ByVal Page As WebPage)
            Me.UploadHTMLAsync(AccountId, UserId, Page, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UploadHTMLAsync(ByVal AccountId As String, ByVal UserId As String, ByVal Page As WebPage, ByVal userState As Object)
            If (Me.UploadHTMLOperationCompleted Is Nothing) Then
                Me.UploadHTMLOperationCompleted = AddressOf Me.OnUploadHTMLOperationCompleted
            End If
            ' The argument order must match the blocking UploadHTML call, since both go through
            ' the same method description.
            Me.InvokeAsync("UploadHTML", New Object() {AccountId, UserId, Page}, Me.UploadHTMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadHTMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadHTMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadHTMLCompleted(Me, New UploadHTMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAccountUsers", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAccountUsers(ByVal AccountIdString As String) As User()
            ' The account id travels as a string under the parameter name AccountIdString, and
            ' that name must stay in step with the service's request element.
            Dim results() As Object = Me.Invoke("GetAccountUsers", New Object() {AccountIdString})
            ' The whole User array is cast at once. The result can be Nothing or an empty array,
            ' depending on what the service sends, so callers should handle both.
            Return CType(results(0),User())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAccountUsersAsync(ByVal AccountIdString As String)
            Me.GetAccountUsersAsync(AccountIdString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAccountUsersAsync(ByVal AccountIdString As String, ByVal userState As Object)
            If (Me.GetAccountUsersOperationCompleted Is Nothing) Then
                Me.GetAccountUsersOperationCompleted = AddressOf Me.OnGetAccountUsersOperationCompleted
            End If
            Me.InvokeAsync("GetAccountUsers", New Object() {AccountIdString}, Me.GetAccountUsersOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAccountUsersOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAccountUsersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAccountUsersCompleted(Me, New GetAccountUsersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetNumberOfLicenses", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetNumberOfLicenses(ByVal AccountId As String) As Integer
            ' Sends the account id and expects an integer count back.
            Dim results() As Object = Me.Invoke("GetNumberOfLicenses", New Object() {AccountId})
            ' Converts the boxed value to Integer; under VB conversion rules a Nothing value would
            ' become 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetNumberOfLicensesAsync(ByVal AccountId As String)
            Me.GetNumberOfLicensesAsync(AccountId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetNumberOfLicensesAsync(ByVal AccountId As String, ByVal userState As Object)
            If (Me.GetNumberOfLicensesOperationCompleted Is Nothing) Then
                Me.GetNumberOfLicensesOperationCompleted = AddressOf Me.OnGetNumberOfLicensesOperationCompleted
            End If
            Me.InvokeAsync("GetNumberOfLicenses", New Object() {AccountId}, Me.GetNumberOfLicensesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetNumberOfLicensesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetNumberOfLicensesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetNumberOfLicensesCompleted(Me, New GetNumberOfLicensesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCategoriesByAccountId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCategoriesByAccountId(ByVal AccountId As String) As String()
            ' Categories come back as plain strings, in the order the service sends them.
            Dim results() As Object = Me.Invoke("GetCategoriesByAccountId", New Object() {AccountId})
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCategoriesByAccountIdAsync(ByVal AccountId As String)
            Me.GetCategoriesByAccountIdAsync(AccountId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCategoriesByAccountIdAsync(ByVal AccountId As String, ByVal userState As Object)
            If (Me.GetCategoriesByAccountIdOperationCompleted Is Nothing) Then
                Me.GetCategoriesByAccountIdOperationCompleted = AddressOf Me.OnGetCategoriesByAccountIdOperationCompleted
            End If
            Me.InvokeAsync("GetCategoriesByAccountId", New Object() {AccountId}, Me.GetCategoriesByAccountIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCategoriesByAccountIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCategoriesByAccountIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCategoriesByAccountIdCompleted(Me, New GetCategoriesByAccountIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AccountExists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AccountExists(ByVal SerialNumber As String) As String
            ' Answers with a String rather than a Boolean, so its meaning depends on the text the
            ' service returns.
            Dim results() As Object = Me.Invoke("AccountExists", New Object() {SerialNumber})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AccountExistsAsync(ByVal SerialNumber As String)
            Me.AccountExistsAsync(SerialNumber, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AccountExistsAsync(ByVal SerialNumber As String, ByVal userState As Object)
            If (Me.AccountExistsOperationCompleted Is Nothing) Then
                Me.AccountExistsOperationCompleted = AddressOf Me.OnAccountExistsOperationCompleted
            End If
            Me.InvokeAsync("AccountExists", New Object() {SerialNumber}, Me.AccountExistsOperationCompleted, userState)
        End Sub
        
        Private Sub OnAccountExistsOperationCompleted(ByVal arg As Object)
            If (Not (Me.AccountExistsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AccountExistsCompleted(Me, New AccountExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UserExists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UserExists(ByVal SerialNumber As String, ByVal Name As String) As String
            ' Sends SerialNumber then Name, matching the order of the wrapped request elements.
            Dim results() As Object = Me.Invoke("UserExists", New Object() {SerialNumber, Name})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UserExistsAsync(ByVal SerialNumber As String, ByVal Name As String)
            Me.UserExistsAsync(SerialNumber, Name, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UserExistsAsync(ByVal SerialNumber As String, ByVal Name As String, ByVal userState As Object)
            If (Me.UserExistsOperationCompleted Is Nothing) Then
                Me.UserExistsOperationCompleted = AddressOf Me.OnUserExistsOperationCompleted
            End If
            Me.InvokeAsync("UserExists", New Object() {SerialNumber, Name}, Me.UserExistsOperationCompleted, userState)
        End Sub
        
        Private Sub OnUserExistsOperationCompleted(ByVal arg As Object)
            If (Not (Me.UserExistsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UserExistsCompleted(Me, New UserExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IsUserActive", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsUserActive(ByVal SerialNumber As String, ByVal Name As String) As Boolean
            Dim results() As Object = Me.Invoke("IsUserActive", New Object() {SerialNumber, Name})
            ' A Boolean result; as with the Integer case above, a Nothing value would convert to
            ' False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IsUserActiveAsync(ByVal SerialNumber As String, ByVal Name As String)
            Me.IsUserActiveAsync(SerialNumber, Name, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IsUserActiveAsync(ByVal SerialNumber As String, ByVal Name As String, ByVal userState As Object)
            If (Me.IsUserActiveOperationCompleted Is Nothing) Then
                Me.IsUserActiveOperationCompleted = AddressOf Me.OnIsUserActiveOperationCompleted
            End If
            Me.InvokeAsync("IsUserActive", New Object() {SerialNumber, Name}, Me.IsUserActiveOperationCompleted, userState)
        End Sub
        
        Private Sub OnIsUserActiveOperationCompleted(ByVal arg As Object)
            If (Not (Me.IsUserActiveCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsUserActiveCompleted(Me, New IsUserActiveCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CreateAccount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateAccount(ByVal Account As Account) As Account
            ' The Account argument is serialized into the request.
            Dim results() As Object = Me.Invoke("CreateAccount", New Object() {Account})
            ' The Account returned is a freshly deserialized object, separate from the instance
            ' passed in, so changes made by the service show up only in the return value.
            Return CType(results(0),Account)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateAccountAsync(ByVal Account As Account)
            Me.CreateAccountAsync(Account, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateAccountAsync(ByVal Account As Account, ByVal userState As Object)
            If (Me.CreateAccountOperationCompleted Is Nothing) Then
                Me.CreateAccountOperationCompleted = AddressOf Me.OnCreateAccountOperationCompleted
            End If
            Me.InvokeAsync("CreateAccount", New Object() {Account}, Me.CreateAccountOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateAccountOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateAccountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateAccountCompleted(Me, New CreateAccountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CreateUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateUser(ByVal User As User) As User
            ' Like CreateAccount, the returned User is a new object built from the response.
            Dim results() As Object = Me.Invoke("CreateUser", New Object() {User})
            Return CType(results(0),User)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateUserAsync(ByVal User As User)
            Me.CreateUserAsync(User, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateUserAsync(ByVal User As User, ByVal userState As Object)
            ' Same cached-callback pattern as every other Async method in the class.
            If (Me.CreateUserOperationCompleted Is Nothing) Then
                Me.CreateUserOperationCompleted = AddressOf Me.OnCreateUserOperationCompleted
            End If
            Me.InvokeAsync("CreateUser", New Object() {User}, Me.CreateUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateUserOperationCompleted(ByVal arg As Object)
            ' As with the other handlers, nothing is raised when no one has subscribed, even if
            ' the call failed.
            If (Not (Me.CreateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateUserCompleted(Me, New CreateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels only the pending asynchronous call started with this same userState;
            ' blocking calls are not affected. A cancelled call still reaches its completion
            ' handler, with Cancelled set.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an address as local when its host name is localhost, compared without regard to
        ''' case, and its port is 1024 or higher. Examples: localhost on port 8080 is local, and
        ''' localhost on port 80 is not. A loopback address written as digits is not local either,
        ''' because only the host name is compared.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' An unset address counts as not local and never reaches the Uri constructor.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws on a relative or malformed address, so such a setting fails in the
            ' constructor or in the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port holds the scheme's default when none is written. An address without an explicit
            ' port is therefore never local over HTTP or HTTPS, whose defaults are 80 and 443.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
