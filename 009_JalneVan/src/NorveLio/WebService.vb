Imports JalneVan
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.NorveLio
    
    ''' <summary>
    ''' This is the SOAP client for the document service. Each operation has a blocking method, two
    ''' Async overloads and a Completed event. The binding namespace and every SOAP action below
    ''' must match the server's service description exactly, or the server cannot match a request to
    ''' an operation. DebuggerStepThrough makes the debugger step over these members, so stepping
    ''' into a call does not stop inside them unless a breakpoint is set there.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebServiceSoap", [Namespace]:="http://www.docs.example/DocService.asmx")>  _
    Public Class WebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' There is one completion callback per operation, each filled on first use by that
        ''' operation's Async overload.
        ''' </summary>
        Private LoginUserOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' None of these callback fields is locked. If two threads start the first call of one
        ''' operation at the same moment, both may assign a delegate. Each delegate points at the
        ''' same handler on this instance, so whichever assignment wins, completions still reach
        ''' that operation's event.
        ''' </summary>
        Private LoginUserADOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoginUserGUIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoginADOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoginGUIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogoutOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoggedinOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoggedInUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetObjectItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCollectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetObjectDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveObjectDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveObjectItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SyncCollectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteObjectItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RunReportOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RouteStartOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RouteCancelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogObjectActivityOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogObjectChangeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RouteNextOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RouteReassignOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPassword2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteCommandsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LicenseSummaryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LicenseSummarySmallOperationCompleted As System.Threading.SendOrPostCallback
        
        Private HTML2EFORMOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has assigned UseDefaultCredentials through this type, or when
        ''' construction began with a non-local URL. While it is False, the Url setter may still
        ''' switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The constructor sets Url first, then reads it back to decide the starting credential
        ''' mode.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs before anything else here, so the base Url and
            ' UseDefaultCredentials already hold their initial values when the shadowed properties
            ' below first touch them.
            MyBase.New
            Me.Url = "http://localhost:3982/V6/Process/JalneVan.asmx"
            ' The default URL names localhost on a port of 1024 or above, so this test is True on
            ' construction. Default credentials start out on only for that local case.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This runs through the shadowed setter, which sets the flag to True. The next
                ' line undoes that on purpose.
                Me.UseDefaultCredentials = true
                ' This reset must stay after the assignment above. The shadowed
                ' UseDefaultCredentials setter marks the flag True, and if it stayed True the Url
                ' setter would never drop the default credentials when the client is later pointed
                ' at a non-local host.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other starting URL, the flag is set as though the caller had chosen the
                ' credentials. Later Url changes then leave UseDefaultCredentials exactly as it
                ' is.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This property is declared Shadows, not Overrides. Code that holds this object as
        ''' SoapHttpClientProtocol, or any other base type, reaches the base Url directly and skips
        ''' the credential rule in the setter.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads go straight to the base, so this getter and the base Url never disagree.
                ' Only writes behave differently, depending on which type the caller holds the
                ' object as.
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are switched off only when all three parts hold: the current
                ' URL is local, nobody has set UseDefaultCredentials through this type since
                ' construction, and the new URL is not local. Moving from one local URL to another
                ' keeps them on. Once they have been dropped, setting a local URL again does not
                ' turn them back on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly so the flag stays False. Going
                    ' through the shadowed setter here would record an explicit choice and disable
                    ' this rule for every later Url change.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is replaced only after the check, because the check has to compare
                ' the old URL with the new one. AndAlso short-circuits, so the new value is parsed
                ' only when the first two parts are True. In that case a value that is not an
                ' absolute URI makes the Uri constructor throw, and Url keeps its old value.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is also Shadows, so only assignments made through a WebService-typed reference set
        ''' the flag. Any such assignment counts as an explicit choice from then on, even if it
        ''' writes the value already in place.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reading has no side effect. Only assignment through the setter below touches the
                ' flag.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Worked case: after construction on the default localhost address, assigning True
                ' here and then pointing Url at a remote host leaves default credentials on.
                ' Without this assignment, the same Url change would have switched them off,
                ' because the flag would still be False.
                MyBase.UseDefaultCredentials = value
                ' From this point the Url setter leaves the credentials alone, whatever hosts are
                ' set later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by OnLoginUserOperationCompleted. The handler list is read when the call
        ''' completes, not when it starts. A handler attached while the call is pending sees its
        ''' result, but one attached after completion never does.
        ''' </summary>
        Public Event LoginUserCompleted As LoginUserCompletedEventHandler
        
        Public Event LoginUserADCompleted As LoginUserADCompletedEventHandler
        
        Public Event LoginUserGUIDCompleted As LoginUserGUIDCompletedEventHandler
        
        ''' <summary>
        ''' The Results handed to this event hold a Long at index 0, where LoginUserCompleted gets a
        ''' DataSet. The two events belong to separate server operations, even though those
        ''' operations take the same arguments.
        ''' </summary>
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        Public Event LoginADCompleted As LoginADCompletedEventHandler
        
        Public Event LoginGUIDCompleted As LoginGUIDCompletedEventHandler
        
        Public Event LogoutCompleted As LogoutCompletedEventHandler
        
        Public Event LoggedinCompleted As LoggedinCompletedEventHandler
        
        Public Event LoggedInUserCompleted As LoggedInUserCompletedEventHandler
        
        ''' <summary>
        ''' Like every Completed event here, this is raised only for calls started through the Async
        ''' overloads. A blocking GetObjectItem call never raises it.
        ''' </summary>
        Public Event GetObjectItemCompleted As GetObjectItemCompletedEventHandler
        
        Public Event GetCollectionCompleted As GetCollectionCompletedEventHandler
        
        Public Event GetObjectDataCompleted As GetObjectDataCompletedEventHandler
        
        Public Event SaveObjectDataCompleted As SaveObjectDataCompletedEventHandler
        
        Public Event SaveObjectItemCompleted As SaveObjectItemCompletedEventHandler
        
        Public Event SyncCollectionCompleted As SyncCollectionCompletedEventHandler
        
        Public Event DeleteObjectItemCompleted As DeleteObjectItemCompletedEventHandler
        
        Public Event RunReportCompleted As RunReportCompletedEventHandler
        
        ''' <summary>
        ''' This event and RouteNextCompleted are the only two whose Results hold more than the
        ''' return value. Each also carries the server's Message string at index 1.
        ''' </summary>
        Public Event RouteStartCompleted As RouteStartCompletedEventHandler
        
        Public Event RouteCancelCompleted As RouteCancelCompletedEventHandler
        
        Public Event LogObjectActivityCompleted As LogObjectActivityCompletedEventHandler
        
        Public Event LogObjectChangeCompleted As LogObjectChangeCompletedEventHandler
        
        Public Event RouteNextCompleted As RouteNextCompletedEventHandler
        
        Public Event RouteReassignCompleted As RouteReassignCompletedEventHandler
        
        Public Event SetPasswordCompleted As SetPasswordCompletedEventHandler
        
        Public Event SetPassword2Completed As SetPassword2CompletedEventHandler
        
        Public Event ExecuteCommandsCompleted As ExecuteCommandsCompletedEventHandler
        
        Public Event LicenseSummaryCompleted As LicenseSummaryCompletedEventHandler
        
        Public Event LicenseSummarySmallCompleted As LicenseSummarySmallCompletedEventHandler
        
        ''' <summary>
        ''' This event and LogoutCompleted are the only two that carry no results, since HTML2EFORM
        ''' and Logout are the only operations declared as Subs.
        ''' </summary>
        Public Event HTML2EFORMCompleted As HTML2EFORMCompletedEventHandler
        
        ''' <summary>
        ''' With Literal use and Wrapped style, the arguments travel as child elements of one
        ''' element named after the operation, in the namespace given here. Renaming a parameter
        ''' changes its element name on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LoginUser", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoginUser(ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
            ' Invoke looks up this method's metadata by the name string, so the string must equal
            ' the method's own name. The array must list the arguments in the same order as the
            ' declared parameters. A SOAP fault from the server is thrown here as SoapException,
            ' and a transport failure as WebException. results(0) holds the return value.
            Dim results() As Object = Me.Invoke("LoginUser", New Object() {UserName, Password})
            ' CType from Object to DataSet is a reference cast. A DataSet passes through and
            ' Nothing stays Nothing. An object of any other type throws InvalidCastException,
            ' which the caller sees in place of a result.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Calls made through this shortcut all carry Nothing as userState. When several of them
        ''' overlap, a shared LoginUserCompleted handler cannot use UserState to tell which call
        ''' finished.
        ''' </summary>
        Public Overloads Sub LoginUserAsync(ByVal UserName As String, ByVal Password As String)
            ' Forwards to the three-argument overload, which holds the only copy of the lazy
            ' delegate setup for this operation, so changes to that setup belong there.
            Me.LoginUserAsync(UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState travels with the call and comes back unchanged as UserState in the Completed
        ''' event. When several LoginUser calls overlap, it is the only link between a particular
        ''' call and its completion.
        ''' </summary>
        Public Overloads Sub LoginUserAsync(ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            ' The completion delegate is created on the first Async call of this operation and
            ' reused for every later one.
            If (Me.LoginUserOperationCompleted Is Nothing) Then
                ' The delegate is bound to Me, so completions raise this instance's
                ' LoginUserCompleted event and no other client's, even when several WebService
                ' objects run the same operation.
                Me.LoginUserOperationCompleted = AddressOf Me.OnLoginUserOperationCompleted
            End If
            ' InvokeAsync returns at once. Completion is posted through the SynchronizationContext
            ' that is current at this call, so a call started on a Windows Forms UI thread raises
            ' its Completed event on that thread.
            Me.InvokeAsync("LoginUser", New Object() {UserName, Password}, Me.LoginUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is typed Object because SendOrPostCallback takes Object. The cast further down
        ''' relies on the base class passing an InvokeCompletedEventArgs; any other object would
        ''' make CType throw on the thread that runs the completion.
        ''' </summary>
        Private Sub OnLoginUserOperationCompleted(ByVal arg As Object)
            ' This tests the event's hidden backing field. When no handler is attached, the
            ' outcome of the call, including any error, is dropped without notice.
            If (Not (Me.LoginUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. Handlers should
                ' check Error and Cancelled before they read a result.
                RaiseEvent LoginUserCompleted(Me, New LoginUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding as LoginUser, but the request wrapper is an element named LoginUserAD in
        ''' the service namespace. Its only child is the single string Sender, and no password goes
        ''' with it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LoginUserAD", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoginUserAD(ByVal Sender As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("LoginUserAD", New Object() {Sender})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub LoginUserADAsync(ByVal Sender As String)
            Me.LoginUserADAsync(Sender, Nothing)
        End Sub
        
        Public Overloads Sub LoginUserADAsync(ByVal Sender As String, ByVal userState As Object)
            If (Me.LoginUserADOperationCompleted Is Nothing) Then
                Me.LoginUserADOperationCompleted = AddressOf Me.OnLoginUserADOperationCompleted
            End If
            ' InvokeAsync finds its serialization metadata on the blocking method of the same
            ' name, here LoginUserAD with its attributes. Renaming or removing that Function would
            ' therefore break this asynchronous call as well.
            Me.InvokeAsync("LoginUserAD", New Object() {Sender}, Me.LoginUserADOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginUserADOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoginUserADCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results passed on here follow LoginUserAD's reply shape, with one DataSet at
                ' index 0.
                RaiseEvent LoginUserADCompleted(Me, New LoginUserADCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LoginUserGUID", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoginUserGUID(ByVal GUID As String) As System.Data.DataSet
            ' GUID goes out as an ordinary string element. Nothing on this side checks its format,
            ' so any text, even one that is not a GUID, is passed to the serializer as given.
            Dim results() As Object = Me.Invoke("LoginUserGUID", New Object() {GUID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub LoginUserGUIDAsync(ByVal GUID As String)
            Me.LoginUserGUIDAsync(GUID, Nothing)
        End Sub
        
        Public Overloads Sub LoginUserGUIDAsync(ByVal GUID As String, ByVal userState As Object)
            If (Me.LoginUserGUIDOperationCompleted Is Nothing) Then
                Me.LoginUserGUIDOperationCompleted = AddressOf Me.OnLoginUserGUIDOperationCompleted
            End If
            Me.InvokeAsync("LoginUserGUID", New Object() {GUID}, Me.LoginUserGUIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginUserGUIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoginUserGUIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoginUserGUIDCompleted(Me, New LoginUserGUIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Login, LoginAD and LoginGUID take the same arguments as LoginUser, LoginUserAD and
        ''' LoginUserGUID, but they return a Long rather than a DataSet. Each of the six has its own
        ''' SOAP action and wrapper element, so they are separate server operations, not overloads
        ''' of one another.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/Login", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal UserName As String, ByVal Password As String) As Long
            Dim results() As Object = Me.Invoke("Login", New Object() {UserName, Password})
            ' CType from Object to Long goes through Visual Basic conversion. A boxed Long unboxes
            ' directly. If results(0) were Nothing, the method would return 0 rather than throw,
            ' so a missing value looks the same as a real 0.
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub LoginAsync(ByVal UserName As String, ByVal Password As String)
            Me.LoginAsync(UserName, Password, Nothing)
        End Sub
        
        Public Overloads Sub LoginAsync(ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            ' Both strings are placed in the array as they are at this moment. Strings are
            ' immutable, so later reassignment of the caller's variables cannot change what this
            ' request sends.
            Me.InvokeAsync("Login", New Object() {UserName, Password}, Me.LoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same single Sender string as LoginUserAD. Only the action, the wrapper element name and
        ''' the Long result differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LoginAD", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoginAD(ByVal Sender As String) As Long
            Dim results() As Object = Me.Invoke("LoginAD", New Object() {Sender})
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub LoginADAsync(ByVal Sender As String)
            Me.LoginADAsync(Sender, Nothing)
        End Sub
        
        Public Overloads Sub LoginADAsync(ByVal Sender As String, ByVal userState As Object)
            If (Me.LoginADOperationCompleted Is Nothing) Then
                Me.LoginADOperationCompleted = AddressOf Me.OnLoginADOperationCompleted
            End If
            Me.InvokeAsync("LoginAD", New Object() {Sender}, Me.LoginADOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginADOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoginADCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoginADCompleted(Me, New LoginADCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LoginGUID", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoginGUID(ByVal GUID As String) As Long
            ' Same GUID string as LoginUserGUID, under a wrapper named LoginGUID. The reply is
            ' read as a Long, with the same 0-for-Nothing conversion as Login.
            Dim results() As Object = Me.Invoke("LoginGUID", New Object() {GUID})
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub LoginGUIDAsync(ByVal GUID As String)
            Me.LoginGUIDAsync(GUID, Nothing)
        End Sub
        
        Public Overloads Sub LoginGUIDAsync(ByVal GUID As String, ByVal userState As Object)
            If (Me.LoginGUIDOperationCompleted Is Nothing) Then
                Me.LoginGUIDOperationCompleted = AddressOf Me.OnLoginGUIDOperationCompleted
            End If
            Me.InvokeAsync("LoginGUID", New Object() {GUID}, Me.LoginGUIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginGUIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoginGUIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoginGUIDCompleted(Me, New LoginGUIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Declared as a Sub, so Invoke's results array is thrown away. A failure can surface only
        ''' as an exception from Invoke, and a normal return means the server answered without a
        ''' fault.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/Logout", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Logout()
            ' New Object(-1) {} is a zero-length array, so Logout sends an operation element with
            ' no parameters.
            Me.Invoke("Logout", New Object(-1) {})
        End Sub
        
        Public Overloads Sub LogoutAsync()
            Me.LogoutAsync(Nothing)
        End Sub
        
        Public Overloads Sub LogoutAsync(ByVal userState As Object)
            If (Me.LogoutOperationCompleted Is Nothing) Then
                Me.LogoutOperationCompleted = AddressOf Me.OnLogoutOperationCompleted
            End If
            Me.InvokeAsync("Logout", New Object(-1) {}, Me.LogoutOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogoutOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogoutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Logout returns nothing, so its event carries the plain AsyncCompletedEventArgs
                ' with no Results.
                RaiseEvent LogoutCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/Loggedin", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Loggedin() As Boolean
            ' This takes no parameters. The Boolean comes straight from the reply.
            Dim results() As Object = Me.Invoke("Loggedin", New Object(-1) {})
            ' A Boolean reply converts through Visual Basic CType. A boxed Boolean passes through,
            ' and a Nothing in results(0) would read as False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LoggedinAsync()
            Me.LoggedinAsync(Nothing)
        End Sub
        
        Public Overloads Sub LoggedinAsync(ByVal userState As Object)
            If (Me.LoggedinOperationCompleted Is Nothing) Then
                Me.LoggedinOperationCompleted = AddressOf Me.OnLoggedinOperationCompleted
            End If
            Me.InvokeAsync("Loggedin", New Object(-1) {}, Me.LoggedinOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoggedinOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoggedinCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoggedinCompleted(Me, New LoggedinCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LoggedInUser", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoggedInUser() As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The return is declared base64Binary, so the serializer decodes the reply text into
            ' bytes before Invoke returns. The caller receives the decoded array, never the base64
            ' string.
            Dim results() As Object = Me.Invoke("LoggedInUser", New Object(-1) {})
            ' This is a reference cast to Byte(), so Nothing stays Nothing. Callers of this and
            ' the other byte-returning operations need to test for Nothing as well as for a
            ' zero-length array.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub LoggedInUserAsync()
            Me.LoggedInUserAsync(Nothing)
        End Sub
        
        Public Overloads Sub LoggedInUserAsync(ByVal userState As Object)
            If (Me.LoggedInUserOperationCompleted Is Nothing) Then
                Me.LoggedInUserOperationCompleted = AddressOf Me.OnLoggedInUserOperationCompleted
            End If
            Me.InvokeAsync("LoggedInUser", New Object(-1) {}, Me.LoggedInUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoggedInUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoggedInUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results at index 0 hold the decoded byte array that LoggedInUser returns, in the
                ' same form the blocking call hands back.
                RaiseEvent LoggedInUserCompleted(Me, New LoggedInUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/GetObjectItem", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetObjectItem(ByVal ObjectType As Integer, ByVal ObjectID As Long) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' ObjectType is Integer and ObjectID is Long, so ObjectID accepts values beyond
            ' 2,147,483,647 while ObjectType does not. Both go out as decimal text inside their
            ' own elements.
            Dim results() As Object = Me.Invoke("GetObjectItem", New Object() {ObjectType, ObjectID})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetObjectItemAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long)
            Me.GetObjectItemAsync(ObjectType, ObjectID, Nothing)
        End Sub
        
        Public Overloads Sub GetObjectItemAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByVal userState As Object)
            If (Me.GetObjectItemOperationCompleted Is Nothing) Then
                Me.GetObjectItemOperationCompleted = AddressOf Me.OnGetObjectItemOperationCompleted
            End If
            ' ObjectType and ObjectID go into the array in the same order as the blocking call's
            ' parameters. The metadata found by the name string decides their element names, not
            ' the variable names used here.
            Me.InvokeAsync("GetObjectItem", New Object() {ObjectType, ObjectID}, Me.GetObjectItemOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetObjectItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetObjectItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results at index 0 hold the already decoded byte array, so handlers receive raw
                ' bytes, just as the blocking GetObjectItem returns them.
                RaiseEvent GetObjectItemCompleted(Me, New GetObjectItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/GetCollection", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCollection(ByVal ObjectType As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Filter() As Byte) As System.Data.DataSet
            ' Filter is declared base64Binary, so its bytes go out as base64 text, at 4 characters
            ' per 3 bytes, rounded up. A 10-byte filter becomes 16 characters, and a 3,000-byte
            ' filter becomes 4,000.
            Dim results() As Object = Me.Invoke("GetCollection", New Object() {ObjectType, Filter})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetCollectionAsync(ByVal ObjectType As Integer, ByVal Filter() As Byte)
            Me.GetCollectionAsync(ObjectType, Filter, Nothing)
        End Sub
        
        Public Overloads Sub GetCollectionAsync(ByVal ObjectType As Integer, ByVal Filter() As Byte, ByVal userState As Object)
            If (Me.GetCollectionOperationCompleted Is Nothing) Then
                Me.GetCollectionOperationCompleted = AddressOf Me.OnGetCollectionOperationCompleted
            End If
            ' The array holds a reference to Filter, not a copy. The request body may be written
            ' after InvokeAsync has returned, so changing the array's contents before then may
            ' alter the bytes that are sent.
            Me.InvokeAsync("GetCollection", New Object() {ObjectType, Filter}, Me.GetCollectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCollectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCollectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results at index 0 hold a DataSet, the same shape as the LoginUser and RunReport
                ' replies.
                RaiseEvent GetCollectionCompleted(Me, New GetCollectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/GetObjectData", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetObjectData(ByVal ObjectType As Integer, ByVal ByteOffset As Long, ByVal ByteCount As Long, ByVal ObjectID As Long, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Sender() As Byte) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Arguments go out in the order ObjectType, ByteOffset, ByteCount, ObjectID, Sender.
            ' Three of them are Long, so swapping ByteOffset, ByteCount and ObjectID in this array
            ' would compile and send without error, only under the wrong element names.
            Dim results() As Object = Me.Invoke("GetObjectData", New Object() {ObjectType, ByteOffset, ByteCount, ObjectID, Sender})
            ' The decoded array is returned as it is. Nothing here compares its length with
            ' ByteCount.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetObjectDataAsync(ByVal ObjectType As Integer, ByVal ByteOffset As Long, ByVal ByteCount As Long, ByVal ObjectID As Long, ByVal Sender() As Byte)
            Me.GetObjectDataAsync(ObjectType, ByteOffset, ByteCount, ObjectID, Sender, Nothing)
        End Sub
        
        Public Overloads Sub GetObjectDataAsync(ByVal ObjectType As Integer, ByVal ByteOffset As Long, ByVal ByteCount As Long, ByVal ObjectID As Long, ByVal Sender() As Byte, ByVal userState As Object)
            If (Me.GetObjectDataOperationCompleted Is Nothing) Then
                Me.GetObjectDataOperationCompleted = AddressOf Me.OnGetObjectDataOperationCompleted
            End If
            ' Same five values in the same order as GetObjectData. The serializer unboxes each
            ' position as its declared type, so the three Long arguments have to stay boxed as
            ' Long; a boxed Integer in one of those positions would fail when the request is
            ' written.
            Me.InvokeAsync("GetObjectData", New Object() {ObjectType, ByteOffset, ByteCount, ObjectID, Sender}, Me.GetObjectDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetObjectDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetObjectDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results at index 0 hold the decoded bytes that GetObjectData returned, in the
                ' same form the blocking call returns.
                RaiseEvent GetObjectDataCompleted(Me, New GetObjectDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/SaveObjectData", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveObjectData(ByVal ObjectType As Integer, ByVal ObjectID As Long, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Sender() As Byte, ByVal ByteOffset As Long) As Long
            ' Here ObjectID comes second and ByteOffset last, an order that differs from
            ' GetObjectData's. Each array has to follow its own method's parameter list, not the
            ' other's.
            Dim results() As Object = Me.Invoke("SaveObjectData", New Object() {ObjectType, ObjectID, Sender, ByteOffset})
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub SaveObjectDataAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByVal Sender() As Byte, ByVal ByteOffset As Long)
            Me.SaveObjectDataAsync(ObjectType, ObjectID, Sender, ByteOffset, Nothing)
        End Sub
        
        Public Overloads Sub SaveObjectDataAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByVal Sender() As Byte, ByVal ByteOffset As Long, ByVal userState As Object)
            If (Me.SaveObjectDataOperationCompleted Is Nothing) Then
                Me.SaveObjectDataOperationCompleted = AddressOf Me.OnSaveObjectDataOperationCompleted
            End If
            Me.InvokeAsync("SaveObjectData", New Object() {ObjectType, ObjectID, Sender, ByteOffset}, Me.SaveObjectDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveObjectDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveObjectDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveObjectDataCompleted(Me, New SaveObjectDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/SaveObjectItem", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveObjectItem(ByVal ObjectType As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Sender() As Byte) As Long
            ' Sender carries the whole payload as base64-encoded bytes. ObjectType is the only
            ' other argument, so no separate ObjectID argument goes out with this request.
            Dim results() As Object = Me.Invoke("SaveObjectItem", New Object() {ObjectType, Sender})
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub SaveObjectItemAsync(ByVal ObjectType As Integer, ByVal Sender() As Byte)
            Me.SaveObjectItemAsync(ObjectType, Sender, Nothing)
        End Sub
        
        Public Overloads Sub SaveObjectItemAsync(ByVal ObjectType As Integer, ByVal Sender() As Byte, ByVal userState As Object)
            If (Me.SaveObjectItemOperationCompleted Is Nothing) Then
                Me.SaveObjectItemOperationCompleted = AddressOf Me.OnSaveObjectItemOperationCompleted
            End If
            Me.InvokeAsync("SaveObjectItem", New Object() {ObjectType, Sender}, Me.SaveObjectItemOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveObjectItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveObjectItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results at index 0 hold the Long that SaveObjectItem returns, read the same way
                ' as the blocking call's result.
                RaiseEvent SaveObjectItemCompleted(Me, New SaveObjectItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/SyncCollection", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncCollection(ByVal CollSyncType As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Collection() As Byte, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal ParentObject() As Byte) As Boolean
            ' Two byte arrays go out, Collection and then ParentObject, each base64-encoded on its
            ' own. Both have the same type, so swapping them in this array would still serialize,
            ' but each would arrive under the other's element name.
            Dim results() As Object = Me.Invoke("SyncCollection", New Object() {CollSyncType, Collection, ParentObject})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SyncCollectionAsync(ByVal CollSyncType As Integer, ByVal Collection() As Byte, ByVal ParentObject() As Byte)
            Me.SyncCollectionAsync(CollSyncType, Collection, ParentObject, Nothing)
        End Sub
        
        Public Overloads Sub SyncCollectionAsync(ByVal CollSyncType As Integer, ByVal Collection() As Byte, ByVal ParentObject() As Byte, ByVal userState As Object)
            If (Me.SyncCollectionOperationCompleted Is Nothing) Then
                Me.SyncCollectionOperationCompleted = AddressOf Me.OnSyncCollectionOperationCompleted
            End If
            ' This array repeats the Collection-then-ParentObject order and needs the same care. A
            ' swap here would not fail on this side either.
            Me.InvokeAsync("SyncCollection", New Object() {CollSyncType, Collection, ParentObject}, Me.SyncCollectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnSyncCollectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.SyncCollectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SyncCollectionCompleted(Me, New SyncCollectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/DeleteObjectItem", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteObjectItem(ByVal ObjectType As Integer, ByVal ObjectID As Long) As Boolean
            ' Same two arguments and wire types as GetObjectItem. Only the action, the wrapper
            ' element name and the Boolean result differ.
            Dim results() As Object = Me.Invoke("DeleteObjectItem", New Object() {ObjectType, ObjectID})
            ' CType to Boolean works as it does for Loggedin, so a Nothing would read as False,
            ' the same as a real False from the server.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DeleteObjectItemAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long)
            Me.DeleteObjectItemAsync(ObjectType, ObjectID, Nothing)
        End Sub
        
        Public Overloads Sub DeleteObjectItemAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByVal userState As Object)
            If (Me.DeleteObjectItemOperationCompleted Is Nothing) Then
                Me.DeleteObjectItemOperationCompleted = AddressOf Me.OnDeleteObjectItemOperationCompleted
            End If
            Me.InvokeAsync("DeleteObjectItem", New Object() {ObjectType, ObjectID}, Me.DeleteObjectItemOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteObjectItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteObjectItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteObjectItemCompleted(Me, New DeleteObjectItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/RunReport", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RunReport(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Sender() As Byte) As System.Data.DataSet
            ' The only argument is a base64Binary byte array. The reply is a DataSet, as it is for
            ' GetCollection and the three LoginUser operations.
            Dim results() As Object = Me.Invoke("RunReport", New Object() {Sender})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub RunReportAsync(ByVal Sender() As Byte)
            Me.RunReportAsync(Sender, Nothing)
        End Sub
        
        Public Overloads Sub RunReportAsync(ByVal Sender() As Byte, ByVal userState As Object)
            If (Me.RunReportOperationCompleted Is Nothing) Then
                Me.RunReportOperationCompleted = AddressOf Me.OnRunReportOperationCompleted
            End If
            Me.InvokeAsync("RunReport", New Object() {Sender}, Me.RunReportOperationCompleted, userState)
        End Sub
        
        Private Sub OnRunReportOperationCompleted(ByVal arg As Object)
            If (Not (Me.RunReportCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RunReportCompleted(Me, New RunReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DueDate is written as xs:dateTime, and its Kind decides whether an offset is included. A
        ''' Utc value ends in Z, a Local one carries this machine's offset, and an Unspecified one
        ''' carries none, so the same clock time can reach the server in three forms.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/RouteStart", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RouteStart(ByVal RouteType As Long, ByVal AssociateID As Integer, ByVal ObjectType As Long, ByVal ObjectID As Integer, ByRef Message As String, ByVal RouteBack As Boolean, ByVal DueDate As Date, ByVal Originator As Long) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' RouteType and ObjectType are Long here, while AssociateID and ObjectID are Integer.
            ' This is the reverse of GetObjectItem, where ObjectType is Integer and ObjectID is
            ' Long. An ObjectID above 2,147,483,647 fits those other operations but cannot be
            ' passed to this one.
            Dim results() As Object = Me.Invoke("RouteStart", New Object() {RouteType, AssociateID, ObjectType, ObjectID, Message, RouteBack, DueDate, Originator})
            ' results(1) carries the Message value the server sends back. The Async overloads take
            ' Message ByVal, so the updated text reaches an async caller only through the results
            ' handed to RouteStartCompleted.
            Message = CType(results(1),String)
            ' Message is assigned before this cast. If the cast threw, the caller's Message would
            ' already hold the server's text even though no result came back.
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Message is ByVal here. The value sent is the caller's text, and any replacement from the
        ''' server arrives only with the completion.
        ''' </summary>
        Public Overloads Sub RouteStartAsync(ByVal RouteType As Long, ByVal AssociateID As Integer, ByVal ObjectType As Long, ByVal ObjectID As Integer, ByVal Message As String, ByVal RouteBack As Boolean, ByVal DueDate As Date, ByVal Originator As Long)
            Me.RouteStartAsync(RouteType, AssociateID, ObjectType, ObjectID, Message, RouteBack, DueDate, Originator, Nothing)
        End Sub
        
        Public Overloads Sub RouteStartAsync(ByVal RouteType As Long, ByVal AssociateID As Integer, ByVal ObjectType As Long, ByVal ObjectID As Integer, ByVal Message As String, ByVal RouteBack As Boolean, ByVal DueDate As Date, ByVal Originator As Long, ByVal userState As Object)
            If (Me.RouteStartOperationCompleted Is Nothing) Then
                Me.RouteStartOperationCompleted = AddressOf Me.OnRouteStartOperationCompleted
            End If
            ' Message is at index 4 of this outgoing array, yet the server's Message value comes
            ' back at index 1 of the results. The request and reply arrays are numbered
            ' independently.
            Me.InvokeAsync("RouteStart", New Object() {RouteType, AssociateID, ObjectType, ObjectID, Message, RouteBack, DueDate, Originator}, Me.RouteStartOperationCompleted, userState)
        End Sub
        
        Private Sub OnRouteStartOperationCompleted(ByVal arg As Object)
            If (Not (Me.RouteStartCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results passed on here have two entries: the byte array at index 0 and the
                ' returned Message at index 1.
                RaiseEvent RouteStartCompleted(Me, New RouteStartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/RouteCancel", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RouteCancel(ByVal RoutedItemID As Long) As Boolean
            ' RoutedItemID is Long in all three route methods that take it. This differs from the
            ' Integer ObjectID that RouteStart takes.
            Dim results() As Object = Me.Invoke("RouteCancel", New Object() {RoutedItemID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub RouteCancelAsync(ByVal RoutedItemID As Long)
            Me.RouteCancelAsync(RoutedItemID, Nothing)
        End Sub
        
        Public Overloads Sub RouteCancelAsync(ByVal RoutedItemID As Long, ByVal userState As Object)
            If (Me.RouteCancelOperationCompleted Is Nothing) Then
                Me.RouteCancelOperationCompleted = AddressOf Me.OnRouteCancelOperationCompleted
            End If
            ' RouteCancel sends only the Long RoutedItemID. Unlike RouteNext and RouteReassign, it
            ' sends no Comment.
            Me.InvokeAsync("RouteCancel", New Object() {RoutedItemID}, Me.RouteCancelOperationCompleted, userState)
        End Sub
        
        Private Sub OnRouteCancelOperationCompleted(ByVal arg As Object)
            If (Not (Me.RouteCancelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RouteCancelCompleted(Me, New RouteCancelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ObjectType and UserID are Long, and ActivityType is Integer. ActivityDate follows the
        ''' same dateTime rules as RouteStart's DueDate, so its Kind decides whether an offset is
        ''' sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LogObjectActivity", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogObjectActivity(ByVal ObjectID() As Long, ByVal ObjectType As Long, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As Integer, ByVal Comments As String) As Boolean
            ' ObjectID is an array of Long, written as one ObjectID element with a child element
            ' per item. An empty array still sends the element, with no children.
            Dim results() As Object = Me.Invoke("LogObjectActivity", New Object() {ObjectID, ObjectType, UserID, ActivityDate, ActivityType, Comments})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LogObjectActivityAsync(ByVal ObjectID() As Long, ByVal ObjectType As Long, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As Integer, ByVal Comments As String)
            Me.LogObjectActivityAsync(ObjectID, ObjectType, UserID, ActivityDate, ActivityType, Comments, Nothing)
        End Sub
        
        Public Overloads Sub LogObjectActivityAsync(ByVal ObjectID() As Long, ByVal ObjectType As Long, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As Integer, ByVal Comments As String, ByVal userState As Object)
            If (Me.LogObjectActivityOperationCompleted Is Nothing) Then
                Me.LogObjectActivityOperationCompleted = AddressOf Me.OnLogObjectActivityOperationCompleted
            End If
            Me.InvokeAsync("LogObjectActivity", New Object() {ObjectID, ObjectType, UserID, ActivityDate, ActivityType, Comments}, Me.LogObjectActivityOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogObjectActivityOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogObjectActivityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogObjectActivityCompleted(Me, New LogObjectActivityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ObjectType and ActivityType here are enum types from JalneVan rather than plain numbers.
        ''' The serializer writes enum values by their XML names, so a value that matches no member
        ''' fails during serialization. Renaming a member changes the text sent, unless the enum
        ''' sets its own XML names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LogObjectChange", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogObjectChange(ByVal ObjectID As Long, ByVal ObjectType As ObjectType, ByVal UserID As Long, ByVal ActivityType As ChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String) As Boolean
            ' ObjectProperty, ValueOld and ValueNew are all strings at the end of the list.
            ' Swapping ValueOld and ValueNew in this array would compile and serialize, and the
            ' two values would be sent reversed.
            Dim results() As Object = Me.Invoke("LogObjectChange", New Object() {ObjectID, ObjectType, UserID, ActivityType, ObjectProperty, ValueOld, ValueNew})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LogObjectChangeAsync(ByVal ObjectID As Long, ByVal ObjectType As ObjectType, ByVal UserID As Long, ByVal ActivityType As ChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String)
            Me.LogObjectChangeAsync(ObjectID, ObjectType, UserID, ActivityType, ObjectProperty, ValueOld, ValueNew, Nothing)
        End Sub
        
        Public Overloads Sub LogObjectChangeAsync(ByVal ObjectID As Long, ByVal ObjectType As ObjectType, ByVal UserID As Long, ByVal ActivityType As ChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String, ByVal userState As Object)
            If (Me.LogObjectChangeOperationCompleted Is Nothing) Then
                Me.LogObjectChangeOperationCompleted = AddressOf Me.OnLogObjectChangeOperationCompleted
            End If
            Me.InvokeAsync("LogObjectChange", New Object() {ObjectID, ObjectType, UserID, ActivityType, ObjectProperty, ValueOld, ValueNew}, Me.LogObjectChangeOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogObjectChangeOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogObjectChangeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogObjectChangeCompleted(Me, New LogObjectChangeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Direction and ToStep are Long, Comment is an ordinary string, and Message is the only
        ''' ByRef parameter. RouteReassign, by contrast, takes no ByRef argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/RouteNext", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RouteNext(ByVal RoutedItemID As Long, ByVal Direction As Long, ByVal Comment As String, ByVal ToStep As Long, ByRef Message As String) As Long
            Dim results() As Object = Me.Invoke("RouteNext", New Object() {RoutedItemID, Direction, Comment, ToStep, Message})
            ' As in RouteStart, results(1) is the server's Message value and results(0) the Long
            ' return value. Message is overwritten even when the caller passed Nothing.
            Message = CType(results(1),String)
            ' Unlike RouteStart, which returns bytes, this returns a Long. It converts through
            ' CType, so a Nothing would read as 0.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Message is ByVal in both async overloads of RouteNext, so the returned text is available
        ''' only from the RouteNextCompleted results.
        ''' </summary>
        Public Overloads Sub RouteNextAsync(ByVal RoutedItemID As Long, ByVal Direction As Long, ByVal Comment As String, ByVal ToStep As Long, ByVal Message As String)
            Me.RouteNextAsync(RoutedItemID, Direction, Comment, ToStep, Message, Nothing)
        End Sub
        
        Public Overloads Sub RouteNextAsync(ByVal RoutedItemID As Long, ByVal Direction As Long, ByVal Comment As String, ByVal ToStep As Long, ByVal Message As String, ByVal userState As Object)
            If (Me.RouteNextOperationCompleted Is Nothing) Then
                Me.RouteNextOperationCompleted = AddressOf Me.OnRouteNextOperationCompleted
            End If
            ' Message is at index 4 of this outgoing array. The text the server sends back reaches
            ' RouteNextCompleted at index 1 of its Results.
            Me.InvokeAsync("RouteNext", New Object() {RoutedItemID, Direction, Comment, ToStep, Message}, Me.RouteNextOperationCompleted, userState)
        End Sub
        
        Private Sub OnRouteNextOperationCompleted(ByVal arg As Object)
            If (Not (Me.RouteNextCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RouteNextCompleted(Me, New RouteNextCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/RouteReassign", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RouteReassign(ByVal RoutedItemID As Long, ByVal Comment As String, ByVal UserID As Long) As Long
            ' RoutedItemID and UserID are Long, with Comment between them. There is no ByRef
            ' parameter, so the reply carries only the return value at index 0.
            Dim results() As Object = Me.Invoke("RouteReassign", New Object() {RoutedItemID, Comment, UserID})
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub RouteReassignAsync(ByVal RoutedItemID As Long, ByVal Comment As String, ByVal UserID As Long)
            Me.RouteReassignAsync(RoutedItemID, Comment, UserID, Nothing)
        End Sub
        
        Public Overloads Sub RouteReassignAsync(ByVal RoutedItemID As Long, ByVal Comment As String, ByVal UserID As Long, ByVal userState As Object)
            If (Me.RouteReassignOperationCompleted Is Nothing) Then
                Me.RouteReassignOperationCompleted = AddressOf Me.OnRouteReassignOperationCompleted
            End If
            Me.InvokeAsync("RouteReassign", New Object() {RoutedItemID, Comment, UserID}, Me.RouteReassignOperationCompleted, userState)
        End Sub
        
        Private Sub OnRouteReassignOperationCompleted(ByVal arg As Object)
            If (Not (Me.RouteReassignCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RouteReassignCompleted(Me, New RouteReassignCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/SetPassword", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetPassword(ByVal UserID As Long, ByVal Password As String) As Long
            ' The password goes into the SOAP body as an ordinary string element. Characters such
            ' as < and & are escaped as XML text, but the value is otherwise sent as given.
            Dim results() As Object = Me.Invoke("SetPassword", New Object() {UserID, Password})
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub SetPasswordAsync(ByVal UserID As Long, ByVal Password As String)
            Me.SetPasswordAsync(UserID, Password, Nothing)
        End Sub
        
        Public Overloads Sub SetPasswordAsync(ByVal UserID As Long, ByVal Password As String, ByVal userState As Object)
            If (Me.SetPasswordOperationCompleted Is Nothing) Then
                Me.SetPasswordOperationCompleted = AddressOf Me.OnSetPasswordOperationCompleted
            End If
            Me.InvokeAsync("SetPassword", New Object() {UserID, Password}, Me.SetPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetPasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetPasswordCompleted(Me, New SetPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/SetPassword2", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetPassword2(ByVal UserID As Long, ByVal Password As String, ByVal ResetPasswordExpires As Boolean) As Long
            ' Takes the same UserID and Password as SetPassword, plus the Boolean
            ' ResetPasswordExpires, written as the text true or false. It is a separate server
            ' operation with its own action, not an overload of SetPassword.
            Dim results() As Object = Me.Invoke("SetPassword2", New Object() {UserID, Password, ResetPasswordExpires})
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub SetPassword2Async(ByVal UserID As Long, ByVal Password As String, ByVal ResetPasswordExpires As Boolean)
            Me.SetPassword2Async(UserID, Password, ResetPasswordExpires, Nothing)
        End Sub
        
        Public Overloads Sub SetPassword2Async(ByVal UserID As Long, ByVal Password As String, ByVal ResetPasswordExpires As Boolean, ByVal userState As Object)
            If (Me.SetPassword2OperationCompleted Is Nothing) Then
                Me.SetPassword2OperationCompleted = AddressOf Me.OnSetPassword2OperationCompleted
            End If
            Me.InvokeAsync("SetPassword2", New Object() {UserID, Password, ResetPasswordExpires}, Me.SetPassword2OperationCompleted, userState)
        End Sub
        
        Private Sub OnSetPassword2OperationCompleted(ByVal arg As Object)
            If (Not (Me.SetPassword2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' SetPassword and SetPassword2 each have their own callback, handler and event. A
                ' handler on SetPasswordCompleted never hears about SetPassword2 calls, and the
                ' reverse also holds.
                RaiseEvent SetPassword2Completed(Me, New SetPassword2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/ExecuteCommands", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteCommands(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Collection() As Byte) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' One base64Binary array goes out and one comes back. The serializer encodes and
            ' decodes both, so the caller handles only raw bytes on either side.
            Dim results() As Object = Me.Invoke("ExecuteCommands", New Object() {Collection})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub ExecuteCommandsAsync(ByVal Collection() As Byte)
            Me.ExecuteCommandsAsync(Collection, Nothing)
        End Sub
        
        Public Overloads Sub ExecuteCommandsAsync(ByVal Collection() As Byte, ByVal userState As Object)
            If (Me.ExecuteCommandsOperationCompleted Is Nothing) Then
                Me.ExecuteCommandsOperationCompleted = AddressOf Me.OnExecuteCommandsOperationCompleted
            End If
            Me.InvokeAsync("ExecuteCommands", New Object() {Collection}, Me.ExecuteCommandsOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteCommandsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteCommandsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteCommandsCompleted(Me, New ExecuteCommandsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LicenseSummary", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LicenseSummary() As String
            Dim results() As Object = Me.Invoke("LicenseSummary", New Object(-1) {})
            ' CType to String goes through Visual Basic conversion. A String passes through and
            ' Nothing stays Nothing, so callers should allow for Nothing as well as an empty
            ' string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub LicenseSummaryAsync()
            Me.LicenseSummaryAsync(Nothing)
        End Sub
        
        Public Overloads Sub LicenseSummaryAsync(ByVal userState As Object)
            If (Me.LicenseSummaryOperationCompleted Is Nothing) Then
                Me.LicenseSummaryOperationCompleted = AddressOf Me.OnLicenseSummaryOperationCompleted
            End If
            Me.InvokeAsync("LicenseSummary", New Object(-1) {}, Me.LicenseSummaryOperationCompleted, userState)
        End Sub
        
        Private Sub OnLicenseSummaryOperationCompleted(ByVal arg As Object)
            If (Not (Me.LicenseSummaryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' LicenseSummaryCompleted and LicenseSummarySmallCompleted are likewise separate.
                ' Each is raised only by its own operation's handler.
                RaiseEvent LicenseSummaryCompleted(Me, New LicenseSummaryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/LicenseSummarySmall", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LicenseSummarySmall() As String
            ' A separate operation from LicenseSummary, with the same empty request and String
            ' reply. Only the action and the wrapper element name differ.
            Dim results() As Object = Me.Invoke("LicenseSummarySmall", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub LicenseSummarySmallAsync()
            Me.LicenseSummarySmallAsync(Nothing)
        End Sub
        
        Public Overloads Sub LicenseSummarySmallAsync(ByVal userState As Object)
            If (Me.LicenseSummarySmallOperationCompleted Is Nothing) Then
                Me.LicenseSummarySmallOperationCompleted = AddressOf Me.OnLicenseSummarySmallOperationCompleted
            End If
            Me.InvokeAsync("LicenseSummarySmall", New Object(-1) {}, Me.LicenseSummarySmallOperationCompleted, userState)
        End Sub
        
        Private Sub OnLicenseSummarySmallOperationCompleted(ByVal arg As Object)
            If (Not (Me.LicenseSummarySmallCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LicenseSummarySmallCompleted(Me, New LicenseSummarySmallCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.docs.example/DocService.asmx/HTML2EFORM", RequestNamespace:="http://www.docs.example/DocService.asmx", ResponseNamespace:="http://www.docs.example/DocService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub HTML2EFORM(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Data() As Byte)
            ' Like Logout, this is a Sub, so the reply's results are discarded. Success shows only
            ' as Invoke returning without an exception.
            Me.Invoke("HTML2EFORM", New Object() {Data})
        End Sub
        
        Public Overloads Sub HTML2EFORMAsync(ByVal Data() As Byte)
            Me.HTML2EFORMAsync(Data, Nothing)
        End Sub
        
        Public Overloads Sub HTML2EFORMAsync(ByVal Data() As Byte, ByVal userState As Object)
            If (Me.HTML2EFORMOperationCompleted Is Nothing) Then
                Me.HTML2EFORMOperationCompleted = AddressOf Me.OnHTML2EFORMOperationCompleted
            End If
            Me.InvokeAsync("HTML2EFORM", New Object() {Data}, Me.HTML2EFORMOperationCompleted, userState)
        End Sub
        
        Private Sub OnHTML2EFORMOperationCompleted(ByVal arg As Object)
            If (Not (Me.HTML2EFORMCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' HTML2EFORM has no return value either, so only Error, Cancelled and UserState
                ' reach the handler.
                RaiseEvent HTML2EFORMCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CancelAsync passes the same userState object that was given to the Async call being
        ''' cancelled. Calls started through the overloads that pass Nothing share that one Nothing
        ''' token.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The base looks up the pending call registered under this userState. Passing a state
            ' that no pending call used leaves every call running.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' OrElse stops at the first True, so for Nothing the empty-string test is never
            ' reached.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string throws here. Nothing is handled by the check above
            ' and returns False without parsing.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions are required. A high port on another host, or localhost on a port
            ' below 1024, counts as remote.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
