''' <summary>
''' Typed client for the IJalneVanWCF service contract. Each operation comes in up to four forms: a
''' sync and an async method taking the message-contract request object, and a sync and an async
''' method taking plain parameters that builds that request itself. All calls go through
''' MyBase.Channel, which ClientBase creates on first use and shares for the life of this instance.
''' If a call fails with a communication fault, the channel goes to the Faulted state and every
''' later call on this instance throws. After that, the instance has to be aborted and a new one
''' created. DebuggerStepThrough makes the debugger step over these members, so a breakpoint must go
''' in the caller.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class JalneVanWCFClient
    Inherits System.ServiceModel.ClientBase(Of IJalneVanWCF)
    Implements IJalneVanWCF

    ''' <summary>
    ''' Reads the endpoint for IJalneVanWCF from the application configuration file. If the file has
    ''' no such endpoint, or more than one, ClientBase throws InvalidOperationException.
    ''' </summary>
    Public Sub New()
        ' No channel is opened here. ClientBase reads the configuration now, so a bad endpoint
        ' entry throws at this point, but it creates the channel only when Channel is first read.
        ' A wrong or unreachable address therefore surfaces on the first operation call, not in
        ' the constructor.
        MyBase.New
    End Sub

    ''' <summary>
    ''' The name must match the name attribute of a client endpoint element for this contract. That
    ''' endpoint supplies the binding, the address and the behaviors. A name that matches nothing
    ''' makes ClientBase throw InvalidOperationException before any call is made.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub

    ''' <summary>
    ''' Binding and behaviors still come from the named endpoint, and only the address is replaced.
    ''' The string is turned into an EndpointAddress, so it must be an absolute URI, or construction
    ''' fails with a UriFormatException.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    ''' <summary>
    ''' Same as the string overload, but the EndpointAddress object can also carry an identity and
    ''' address headers. The named configuration entry still decides the binding.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    ''' <summary>
    ''' No configuration file is read on this path. The binding object must match what the service
    ''' exposes at remoteAddress; a mismatch is not detected here and shows up as a failure on the
    ''' first call.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LoginUser(ByVal request As LoginUserRequest) As LoginUserResponse Implements IJalneVanWCF.LoginUser
        ' Request-object form: the caller's LoginUserRequest goes to the channel unchanged and
        ' unvalidated, and the whole response wrapper comes back. The EditorBrowsable Advanced
        ' attribute hides it from IntelliSense lists in some editor settings, so most callers see
        ' only the two-string overload.
        Return MyBase.Channel.LoginUser(request)
    End Function

    ''' <summary>
    ''' Builds a LoginUserRequest from the two strings and unwraps the DataSet from LoginUserResult.
    ''' Neither string is checked here, so Nothing or empty values go to the service as given.
    ''' </summary>
    Public Function LoginUser(ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
        Dim inValue As LoginUserRequest = New LoginUserRequest()
        inValue.UserName = UserName
        inValue.Password = Password
        ' The cast sends the request through the IJalneVanWCF implementation above rather than
        ' through an overload picked by name. Both forms therefore reach Channel by one path, and
        ' any change to the request form also affects this one.
        Dim retVal As LoginUserResponse = CType(Me, IJalneVanWCF).LoginUser(inValue)
        Return retVal.LoginUserResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LoginUserAsync(ByVal request As LoginUserRequest) As System.Threading.Tasks.Task(Of LoginUserResponse) Implements IJalneVanWCF.LoginUserAsync
        ' Hands back the channel's Task without awaiting it. Nothing in this class runs after the
        ' send begins, so completion, faults and the response are all seen by whoever awaits the
        ' Task.
        Return MyBase.Channel.LoginUserAsync(request)
    End Function

    ''' <summary>
    ''' Unlike the sync overload, this returns Task(Of LoginUserResponse), not Task(Of DataSet).
    ''' After awaiting, the caller must read LoginUserResult from the response to get the DataSet.
    ''' </summary>
    Public Function LoginUserAsync(ByVal UserName As String, ByVal Password As String) As System.Threading.Tasks.Task(Of LoginUserResponse)
        Dim inValue As LoginUserRequest = New LoginUserRequest()
        inValue.UserName = UserName
        inValue.Password = Password
        Return CType(Me, IJalneVanWCF).LoginUserAsync(inValue)
    End Function

    ''' <summary>
    ''' This interface implementation is public under the name IJalneVanWCF_LoginUserAD. Code calling
    ''' through an IJalneVanWCF reference sees it as LoginUserAD, while code holding this class sees
    ''' the plain-parameter LoginUserAD below.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginUserAD(ByVal request As LoginUserADRequest) As LoginUserADResponse Implements IJalneVanWCF.LoginUserAD
        Return MyBase.Channel.LoginUserAD(request)
    End Function

    ''' <summary>
    ''' Sender is the only input. The request-form method for this operation is named
    ''' IJalneVanWCF_LoginUserAD, so this is the only member called LoginUserAD on the class itself.
    ''' </summary>
    Public Function LoginUserAD(ByVal Sender As String) As System.Data.DataSet
        Dim inValue As LoginUserADRequest = New LoginUserADRequest()
        inValue.Sender = Sender
        ' The interface cast is required here: the request form is declared under another name,
        ' and Me.LoginUserAD would resolve to this String overload, which does not take a
        ' LoginUserADRequest.
        Dim retVal As LoginUserADResponse = CType(Me, IJalneVanWCF).LoginUserAD(inValue)
        Return retVal.LoginUserADResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginUserADAsync(ByVal request As LoginUserADRequest) As System.Threading.Tasks.Task(Of LoginUserADResponse) Implements IJalneVanWCF.LoginUserADAsync
        Return MyBase.Channel.LoginUserADAsync(request)
    End Function

    ''' <summary>
    ''' Returns the response-wrapper Task, and LoginUserADResult is read after awaiting. Routing
    ''' goes through the interface cast, for the same naming reason as the sync form.
    ''' </summary>
    Public Function LoginUserADAsync(ByVal Sender As String) As System.Threading.Tasks.Task(Of LoginUserADResponse)
        Dim inValue As LoginUserADRequest = New LoginUserADRequest()
        inValue.Sender = Sender
        Return CType(Me, IJalneVanWCF).LoginUserADAsync(inValue)
    End Function

    ''' <summary>
    ''' Public on this class as IJalneVanWCF_LoginUserGUID and reached as LoginUserGUID through the
    ''' interface. The GUID overload below shares the operation name.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginUserGUID(ByVal request As LoginUserGUIDRequest) As LoginUserGUIDResponse Implements IJalneVanWCF.LoginUserGUID
        Return MyBase.Channel.LoginUserGUID(request)
    End Function

    ''' <summary>
    ''' Sends a single GUID string and returns the DataSet from LoginUserGUIDResult. The string's
    ''' format is not checked here, so any text, including Nothing, reaches the service.
    ''' </summary>
    Public Function LoginUserGUID(ByVal GUID As String) As System.Data.DataSet
        Dim inValue As LoginUserGUIDRequest = New LoginUserGUIDRequest()
        inValue.GUID = GUID
        ' Goes through the interface cast because the request form is named
        ' IJalneVanWCF_LoginUserGUID and cannot be reached by the name LoginUserGUID on this
        ' class.
        Dim retVal As LoginUserGUIDResponse = CType(Me, IJalneVanWCF).LoginUserGUID(inValue)
        Return retVal.LoginUserGUIDResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginUserGUIDAsync(ByVal request As LoginUserGUIDRequest) As System.Threading.Tasks.Task(Of LoginUserGUIDResponse) Implements IJalneVanWCF.LoginUserGUIDAsync
        Return MyBase.Channel.LoginUserGUIDAsync(request)
    End Function

    ''' <summary>
    ''' The awaited response holds the DataSet in LoginUserGUIDResult. This overload does not unwrap
    ''' it.
    ''' </summary>
    Public Function LoginUserGUIDAsync(ByVal GUID As String) As System.Threading.Tasks.Task(Of LoginUserGUIDResponse)
        Dim inValue As LoginUserGUIDRequest = New LoginUserGUIDRequest()
        inValue.GUID = GUID
        Return CType(Me, IJalneVanWCF).LoginUserGUIDAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function Login(ByVal request As LoginRequest) As LoginResponse Implements IJalneVanWCF.Login
        Return MyBase.Channel.Login(request)
    End Function

    ''' <summary>
    ''' Sends the same two fields as LoginUser, but the reply is a Long in LoginResult instead of a
    ''' DataSet. This class does not interpret the number, so any meaning it carries lies with the
    ''' caller and the service.
    ''' </summary>
    Public Function Login(ByVal UserName As String, ByVal Password As String) As Long
        Dim inValue As LoginRequest = New LoginRequest()
        inValue.UserName = UserName
        inValue.Password = Password
        Dim retVal As LoginResponse = CType(Me, IJalneVanWCF).Login(inValue)
        Return retVal.LoginResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LoginAsync(ByVal request As LoginRequest) As System.Threading.Tasks.Task(Of LoginResponse) Implements IJalneVanWCF.LoginAsync
        Return MyBase.Channel.LoginAsync(request)
    End Function

    ''' <summary>
    ''' Completes with a LoginResponse, and the Long is in LoginResult. The credentials are copied
    ''' into a new request object on each call.
    ''' </summary>
    Public Function LoginAsync(ByVal UserName As String, ByVal Password As String) As System.Threading.Tasks.Task(Of LoginResponse)
        Dim inValue As LoginRequest = New LoginRequest()
        inValue.UserName = UserName
        inValue.Password = Password
        Return CType(Me, IJalneVanWCF).LoginAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LoginUserActivity(ByVal request As LoginUserActivityRequest) As LoginUserActivityResponse Implements IJalneVanWCF.LoginUserActivity
        Return MyBase.Channel.LoginUserActivity(request)
    End Function

    ''' <summary>
    ''' All four parameters are String, so the compiler cannot catch swapped arguments. For example,
    ''' passing a GUID in the Password slot compiles and is sent as the password. Each value is
    ''' copied into the field with the same name, in the order declared.
    ''' </summary>
    Public Function LoginUserActivity(ByVal UserName As String, ByVal Password As String, ByVal GUID As String, ByVal Activity As String) As Long
        Dim inValue As LoginUserActivityRequest = New LoginUserActivityRequest()
        inValue.UserName = UserName
        inValue.Password = Password
        inValue.GUID = GUID
        inValue.Activity = Activity
        Dim retVal As LoginUserActivityResponse = CType(Me, IJalneVanWCF).LoginUserActivity(inValue)
        Return retVal.LoginUserActivityResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LoginUserActivityAsync(ByVal request As LoginUserActivityRequest) As System.Threading.Tasks.Task(Of LoginUserActivityResponse) Implements IJalneVanWCF.LoginUserActivityAsync
        Return MyBase.Channel.LoginUserActivityAsync(request)
    End Function

    ''' <summary>
    ''' Fills the same four fields as the sync form and returns the response Task.
    ''' LoginUserActivityResult holds the Long after the Task completes.
    ''' </summary>
    Public Function LoginUserActivityAsync(ByVal UserName As String, ByVal Password As String, ByVal GUID As String, ByVal Activity As String) As System.Threading.Tasks.Task(Of LoginUserActivityResponse)
        Dim inValue As LoginUserActivityRequest = New LoginUserActivityRequest()
        inValue.UserName = UserName
        inValue.Password = Password
        inValue.GUID = GUID
        inValue.Activity = Activity
        Return CType(Me, IJalneVanWCF).LoginUserActivityAsync(inValue)
    End Function

    ''' <summary>
    ''' Public here as IJalneVanWCF_LoginAD and reached as LoginAD through the interface. The
    ''' plain-parameter LoginAD below is the Long-returning counterpart of LoginUserAD.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginAD(ByVal request As LoginADRequest) As LoginADResponse Implements IJalneVanWCF.LoginAD
        Return MyBase.Channel.LoginAD(request)
    End Function

    ''' <summary>
    ''' Takes the same single Sender string as LoginUserAD, but returns the Long from LoginADResult.
    ''' The interface cast below is needed because the request form is named IJalneVanWCF_LoginAD.
    ''' </summary>
    Public Function LoginAD(ByVal Sender As String) As Long
        Dim inValue As LoginADRequest = New LoginADRequest()
        inValue.Sender = Sender
        Dim retVal As LoginADResponse = CType(Me, IJalneVanWCF).LoginAD(inValue)
        Return retVal.LoginADResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginADAsync(ByVal request As LoginADRequest) As System.Threading.Tasks.Task(Of LoginADResponse) Implements IJalneVanWCF.LoginADAsync
        Return MyBase.Channel.LoginADAsync(request)
    End Function

    ''' <summary>
    ''' Returns Task(Of LoginADResponse). Read LoginADResult from it after awaiting.
    ''' </summary>
    Public Function LoginADAsync(ByVal Sender As String) As System.Threading.Tasks.Task(Of LoginADResponse)
        Dim inValue As LoginADRequest = New LoginADRequest()
        inValue.Sender = Sender
        Return CType(Me, IJalneVanWCF).LoginADAsync(inValue)
    End Function

    ''' <summary>
    ''' Public here as IJalneVanWCF_LoginGUID and reached as LoginGUID through the interface. It
    ''' returns a Long where LoginUserGUID returns a DataSet.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginGUID(ByVal request As LoginGUIDRequest) As LoginGUIDResponse Implements IJalneVanWCF.LoginGUID
        Return MyBase.Channel.LoginGUID(request)
    End Function

    ''' <summary>
    ''' Returns the Long from LoginGUIDResult. The request form lives under IJalneVanWCF_LoginGUID,
    ''' hence the cast.
    ''' </summary>
    Public Function LoginGUID(ByVal GUID As String) As Long
        Dim inValue As LoginGUIDRequest = New LoginGUIDRequest()
        inValue.GUID = GUID
        Dim retVal As LoginGUIDResponse = CType(Me, IJalneVanWCF).LoginGUID(inValue)
        Return retVal.LoginGUIDResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_LoginGUIDAsync(ByVal request As LoginGUIDRequest) As System.Threading.Tasks.Task(Of LoginGUIDResponse) Implements IJalneVanWCF.LoginGUIDAsync
        Return MyBase.Channel.LoginGUIDAsync(request)
    End Function

    ''' <summary>
    ''' Builds a LoginGUIDRequest around the one string. The awaited response carries
    ''' LoginGUIDResult.
    ''' </summary>
    Public Function LoginGUIDAsync(ByVal GUID As String) As System.Threading.Tasks.Task(Of LoginGUIDResponse)
        Dim inValue As LoginGUIDRequest = New LoginGUIDRequest()
        inValue.GUID = GUID
        Return CType(Me, IJalneVanWCF).LoginGUIDAsync(inValue)
    End Function

    Public Sub Logout() Implements IJalneVanWCF.Logout
        ' The contract declares this operation with no request wrapper and no return value, so the
        ' call goes straight to the channel. The synchronous form still waits for the channel call
        ' to return, and any channel or timeout exception reaches the caller.
        MyBase.Channel.Logout()
    End Sub

    Public Function LogoutAsync() As System.Threading.Tasks.Task Implements IJalneVanWCF.LogoutAsync
        ' Returns a plain Task with no result. Awaiting it is the only way to observe whether the
        ' call failed.
        Return MyBase.Channel.LogoutAsync()
    End Function

    Public Function Loggedin() As Boolean Implements IJalneVanWCF.Loggedin
        ' Takes no arguments and returns the service's Boolean unchanged. These two members are
        ' the only forms of this operation; there is no request object.
        Return MyBase.Channel.Loggedin()
    End Function

    Public Function LoggedinAsync() As System.Threading.Tasks.Task(Of Boolean) Implements IJalneVanWCF.LoggedinAsync
        Return MyBase.Channel.LoggedinAsync()
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LoggedInUser(ByVal request As LoggedInUserRequest) As LoggedInUserResponse Implements IJalneVanWCF.LoggedInUser
        Return MyBase.Channel.LoggedInUser(request)
    End Function

    ''' <summary>
    ''' Creates an empty request and returns the raw Byte array from LoggedInUserResult. The bytes
    ''' are handed to the caller without being parsed.
    ''' </summary>
    Public Function LoggedInUser() As Byte()
        Dim inValue As LoggedInUserRequest = New LoggedInUserRequest()
        Dim retVal As LoggedInUserResponse = CType(Me, IJalneVanWCF).LoggedInUser(inValue)
        Return retVal.LoggedInUserResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LoggedInUserAsync(ByVal request As LoggedInUserRequest) As System.Threading.Tasks.Task(Of LoggedInUserResponse) Implements IJalneVanWCF.LoggedInUserAsync
        Return MyBase.Channel.LoggedInUserAsync(request)
    End Function

    ''' <summary>
    ''' The awaited response carries the bytes in LoggedInUserResult. The empty request is built
    ''' only to satisfy the message-contract signature.
    ''' </summary>
    Public Function LoggedInUserAsync() As System.Threading.Tasks.Task(Of LoggedInUserResponse)
        Dim inValue As LoggedInUserRequest = New LoggedInUserRequest()
        Return CType(Me, IJalneVanWCF).LoggedInUserAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetObjectItem(ByVal request As GetObjectItemRequest) As GetObjectItemResponse Implements IJalneVanWCF.GetObjectItem
        Return MyBase.Channel.GetObjectItem(request)
    End Function

    ''' <summary>
    ''' ObjectType is Integer and ObjectID is Long here; RouteStart below uses the opposite widths.
    ''' The returned Byte array is passed through as the service sent it, with no decoding in this
    ''' class.
    ''' </summary>
    Public Function GetObjectItem(ByVal ObjectType As Integer, ByVal ObjectID As Long) As Byte()
        Dim inValue As GetObjectItemRequest = New GetObjectItemRequest()
        inValue.ObjectType = ObjectType
        inValue.ObjectID = ObjectID
        Dim retVal As GetObjectItemResponse = CType(Me, IJalneVanWCF).GetObjectItem(inValue)
        Return retVal.GetObjectItemResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetObjectItemAsync(ByVal request As GetObjectItemRequest) As System.Threading.Tasks.Task(Of GetObjectItemResponse) Implements IJalneVanWCF.GetObjectItemAsync
        Return MyBase.Channel.GetObjectItemAsync(request)
    End Function

    ''' <summary>
    ''' Fills ObjectType and ObjectID, then returns the response Task. GetObjectItemResult holds the
    ''' bytes once the Task completes.
    ''' </summary>
    Public Function GetObjectItemAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long) As System.Threading.Tasks.Task(Of GetObjectItemResponse)
        Dim inValue As GetObjectItemRequest = New GetObjectItemRequest()
        inValue.ObjectType = ObjectType
        inValue.ObjectID = ObjectID
        Return CType(Me, IJalneVanWCF).GetObjectItemAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetCollection(ByVal request As GetCollectionRequest) As GetCollectionResponse Implements IJalneVanWCF.GetCollection
        Return MyBase.Channel.GetCollection(request)
    End Function

    ''' <summary>
    ''' Filter is stored in the request as the same array object the caller passed, since arrays are
    ''' reference types. It is not validated or cloned here, and a Nothing filter is forwarded as
    ''' Nothing.
    ''' </summary>
    Public Function GetCollection(ByVal ObjectType As Integer, ByVal Filter() As Byte) As System.Data.DataSet
        Dim inValue As GetCollectionRequest = New GetCollectionRequest()
        inValue.ObjectType = ObjectType
        inValue.Filter = Filter
        Dim retVal As GetCollectionResponse = CType(Me, IJalneVanWCF).GetCollection(inValue)
        Return retVal.GetCollectionResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetCollectionAsync(ByVal request As GetCollectionRequest) As System.Threading.Tasks.Task(Of GetCollectionResponse) Implements IJalneVanWCF.GetCollectionAsync
        Return MyBase.Channel.GetCollectionAsync(request)
    End Function

    Public Function GetCollectionAsync(ByVal ObjectType As Integer, ByVal Filter() As Byte) As System.Threading.Tasks.Task(Of GetCollectionResponse)
        Dim inValue As GetCollectionRequest = New GetCollectionRequest()
        inValue.ObjectType = ObjectType
        ' The request holds the caller's Filter array itself, so the caller should not change that
        ' array until the returned Task has completed.
        inValue.Filter = Filter
        Return CType(Me, IJalneVanWCF).GetCollectionAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetObjectData(ByVal request As GetObjectDataRequest) As GetObjectDataResponse Implements IJalneVanWCF.GetObjectData
        Return MyBase.Channel.GetObjectData(request)
    End Function

    ''' <summary>
    ''' Three adjacent Long parameters (ByteOffset, ByteCount, ObjectID) can be swapped without a
    ''' compile error. For example, GetObjectData(t, 0, 4096, 17, s) sends offset 0, count 4096 and
    ''' object 17. Calling GetObjectData(t, 17, 4096, 0, s) also compiles, and sends offset 17 for
    ''' object 0.
    ''' </summary>
    Public Function GetObjectData(ByVal ObjectType As Integer, ByVal ByteOffset As Long, ByVal ByteCount As Long, ByVal ObjectID As Long, ByVal Sender() As Byte) As Byte()
        Dim inValue As GetObjectDataRequest = New GetObjectDataRequest()
        inValue.ObjectType = ObjectType
        inValue.ByteOffset = ByteOffset
        inValue.ByteCount = ByteCount
        inValue.ObjectID = ObjectID
        inValue.Sender = Sender
        Dim retVal As GetObjectDataResponse = CType(Me, IJalneVanWCF).GetObjectData(inValue)
        Return retVal.GetObjectDataResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetObjectDataAsync(ByVal request As GetObjectDataRequest) As System.Threading.Tasks.Task(Of GetObjectDataResponse) Implements IJalneVanWCF.GetObjectDataAsync
        Return MyBase.Channel.GetObjectDataAsync(request)
    End Function

    ''' <summary>
    ''' Same field order as the sync form. The caller's Sender array is referenced, not copied, and
    ''' GetObjectDataResult is read from the awaited response.
    ''' </summary>
    Public Function GetObjectDataAsync(ByVal ObjectType As Integer, ByVal ByteOffset As Long, ByVal ByteCount As Long, ByVal ObjectID As Long, ByVal Sender() As Byte) As System.Threading.Tasks.Task(Of GetObjectDataResponse)
        Dim inValue As GetObjectDataRequest = New GetObjectDataRequest()
        inValue.ObjectType = ObjectType
        inValue.ByteOffset = ByteOffset
        inValue.ByteCount = ByteCount
        inValue.ObjectID = ObjectID
        inValue.Sender = Sender
        Return CType(Me, IJalneVanWCF).GetObjectDataAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SaveObjectData(ByVal request As SaveObjectDataRequest) As SaveObjectDataResponse Implements IJalneVanWCF.SaveObjectData
        Return MyBase.Channel.SaveObjectData(request)
    End Function

    ''' <summary>
    ''' The parameter order differs from GetObjectData: ObjectID comes second and ByteOffset last,
    ''' and there is no ByteCount. Code that copies arguments from a read call to a save call must
    ''' reorder them. The Long result comes from SaveObjectDataResult.
    ''' </summary>
    Public Function SaveObjectData(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByVal Sender() As Byte, ByVal ByteOffset As Long) As Long
        Dim inValue As SaveObjectDataRequest = New SaveObjectDataRequest()
        inValue.ObjectType = ObjectType
        inValue.ObjectID = ObjectID
        inValue.Sender = Sender
        inValue.ByteOffset = ByteOffset
        Dim retVal As SaveObjectDataResponse = CType(Me, IJalneVanWCF).SaveObjectData(inValue)
        Return retVal.SaveObjectDataResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SaveObjectDataAsync(ByVal request As SaveObjectDataRequest) As System.Threading.Tasks.Task(Of SaveObjectDataResponse) Implements IJalneVanWCF.SaveObjectDataAsync
        Return MyBase.Channel.SaveObjectDataAsync(request)
    End Function

    ''' <summary>
    ''' Returns the response Task without unwrapping SaveObjectDataResult. The Sender array must
    ''' stay unchanged until the Task completes, because the request holds that same array.
    ''' </summary>
    Public Function SaveObjectDataAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByVal Sender() As Byte, ByVal ByteOffset As Long) As System.Threading.Tasks.Task(Of SaveObjectDataResponse)
        Dim inValue As SaveObjectDataRequest = New SaveObjectDataRequest()
        inValue.ObjectType = ObjectType
        inValue.ObjectID = ObjectID
        inValue.Sender = Sender
        inValue.ByteOffset = ByteOffset
        Return CType(Me, IJalneVanWCF).SaveObjectDataAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SaveObjectItem(ByVal request As SaveObjectItemRequest) As SaveObjectItemResponse Implements IJalneVanWCF.SaveObjectItem
        Return MyBase.Channel.SaveObjectItem(request)
    End Function

    ''' <summary>
    ''' Sends an ObjectType with one Byte array and returns the Long from SaveObjectItemResult.
    ''' There is no ObjectID argument, unlike SaveObjectData.
    ''' </summary>
    Public Function SaveObjectItem(ByVal ObjectType As Integer, ByVal Sender() As Byte) As Long
        Dim inValue As SaveObjectItemRequest = New SaveObjectItemRequest()
        inValue.ObjectType = ObjectType
        inValue.Sender = Sender
        Dim retVal As SaveObjectItemResponse = CType(Me, IJalneVanWCF).SaveObjectItem(inValue)
        Return retVal.SaveObjectItemResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SaveObjectItemAsync(ByVal request As SaveObjectItemRequest) As System.Threading.Tasks.Task(Of SaveObjectItemResponse) Implements IJalneVanWCF.SaveObjectItemAsync
        Return MyBase.Channel.SaveObjectItemAsync(request)
    End Function

    ''' <summary>
    ''' Builds the same two-field request as the sync form. The Long arrives in SaveObjectItemResult
    ''' on the awaited response.
    ''' </summary>
    Public Function SaveObjectItemAsync(ByVal ObjectType As Integer, ByVal Sender() As Byte) As System.Threading.Tasks.Task(Of SaveObjectItemResponse)
        Dim inValue As SaveObjectItemRequest = New SaveObjectItemRequest()
        inValue.ObjectType = ObjectType
        inValue.Sender = Sender
        Return CType(Me, IJalneVanWCF).SaveObjectItemAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SyncCollection(ByVal request As SyncCollectionRequest) As SyncCollectionResponse Implements IJalneVanWCF.SyncCollection
        Return MyBase.Channel.SyncCollection(request)
    End Function

    ''' <summary>
    ''' Collection and ParentObject are both Byte arrays, so passing them in the wrong order
    ''' compiles and sends each in the other's field. The result is the Boolean in
    ''' SyncCollectionResult.
    ''' </summary>
    Public Function SyncCollection(ByVal CollSyncType As Integer, ByVal Collection() As Byte, ByVal ParentObject() As Byte) As Boolean
        Dim inValue As SyncCollectionRequest = New SyncCollectionRequest()
        inValue.CollSyncType = CollSyncType
        inValue.Collection = Collection
        inValue.ParentObject = ParentObject
        Dim retVal As SyncCollectionResponse = CType(Me, IJalneVanWCF).SyncCollection(inValue)
        Return retVal.SyncCollectionResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SyncCollectionAsync(ByVal request As SyncCollectionRequest) As System.Threading.Tasks.Task(Of SyncCollectionResponse) Implements IJalneVanWCF.SyncCollectionAsync
        Return MyBase.Channel.SyncCollectionAsync(request)
    End Function

    ''' <summary>
    ''' Both arrays are stored by reference in the request. Keep them unchanged until the Task
    ''' completes, then read SyncCollectionResult.
    ''' </summary>
    Public Function SyncCollectionAsync(ByVal CollSyncType As Integer, ByVal Collection() As Byte, ByVal ParentObject() As Byte) As System.Threading.Tasks.Task(Of SyncCollectionResponse)
        Dim inValue As SyncCollectionRequest = New SyncCollectionRequest()
        inValue.CollSyncType = CollSyncType
        inValue.Collection = Collection
        inValue.ParentObject = ParentObject
        Return CType(Me, IJalneVanWCF).SyncCollectionAsync(inValue)
    End Function

    Public Function DeleteObjectItem(ByVal ObjectType As Integer, ByVal ObjectID As Long) As Boolean Implements IJalneVanWCF.DeleteObjectItem
        ' Declared in the contract with plain parameters, so there is no request wrapper. This
        ' member and its async twin are the only forms of the operation. The Boolean is returned
        ' as the service sends it.
        Return MyBase.Channel.DeleteObjectItem(ObjectType, ObjectID)
    End Function

    Public Function DeleteObjectItemAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long) As System.Threading.Tasks.Task(Of Boolean) Implements IJalneVanWCF.DeleteObjectItemAsync
        ' Completes with the Boolean directly, because there is no response wrapper to unwrap.
        Return MyBase.Channel.DeleteObjectItemAsync(ObjectType, ObjectID)
    End Function

    ''' <summary>
    ''' Public as IJalneVanWCF_RunReport and reached as RunReport through the interface. The
    ''' plain-parameter RunReport below takes only the Sender bytes.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_RunReport(ByVal request As RunReportRequest) As RunReportResponse Implements IJalneVanWCF.RunReport
        Return MyBase.Channel.RunReport(request)
    End Function

    ''' <summary>
    ''' Sends only the Sender bytes and returns the DataSet from RunReportResult. The request form
    ''' is public under IJalneVanWCF_RunReport.
    ''' </summary>
    Public Function RunReport(ByVal Sender() As Byte) As System.Data.DataSet
        Dim inValue As RunReportRequest = New RunReportRequest()
        inValue.Sender = Sender
        Dim retVal As RunReportResponse = CType(Me, IJalneVanWCF).RunReport(inValue)
        Return retVal.RunReportResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_RunReportAsync(ByVal request As RunReportRequest) As System.Threading.Tasks.Task(Of RunReportResponse) Implements IJalneVanWCF.RunReportAsync
        Return MyBase.Channel.RunReportAsync(request)
    End Function

    ''' <summary>
    ''' The awaited response carries the DataSet in RunReportResult. It is not unwrapped here.
    ''' </summary>
    Public Function RunReportAsync(ByVal Sender() As Byte) As System.Threading.Tasks.Task(Of RunReportResponse)
        Dim inValue As RunReportRequest = New RunReportRequest()
        inValue.Sender = Sender
        Return CType(Me, IJalneVanWCF).RunReportAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function RouteStart(ByVal request As RouteStartRequest) As RouteStartResponse Implements IJalneVanWCF.RouteStart
        Return MyBase.Channel.RouteStart(request)
    End Function

    ''' <summary>
    ''' Message is ByRef: its value is sent in the request and then replaced by the response's
    ''' Message. Unlike GetObjectItem, ObjectType is Long and ObjectID is Integer here, so under
    ''' Option Strict On a Long object id needs an explicit narrowing conversion before it can be
    ''' passed.
    ''' </summary>
    Public Function RouteStart(ByVal RouteType As Long, ByVal AssociateID As Integer, ByVal ObjectType As Long, ByVal ObjectID As Integer, ByRef Message As String, ByVal RouteBack As Boolean, ByVal DueDate As Date, ByVal Originator As Long) As Byte()
        Dim inValue As RouteStartRequest = New RouteStartRequest()
        inValue.RouteType = RouteType
        inValue.AssociateID = AssociateID
        inValue.ObjectType = ObjectType
        inValue.ObjectID = ObjectID
        ' The caller's current Message text is sent. Nothing or an empty string is forwarded
        ' without any check.
        inValue.Message = Message
        inValue.RouteBack = RouteBack
        inValue.DueDate = DueDate
        inValue.Originator = Originator
        Dim retVal As RouteStartResponse = CType(Me, IJalneVanWCF).RouteStart(inValue)
        ' This assignment runs only after the reply arrives. If the call throws, the caller's
        ' Message keeps its input. For example, with Message "a" going in and "b" in the response,
        ' the caller sees "b". If the response's Message is Nothing, the caller's variable becomes
        ' Nothing.
        Message = retVal.Message
        Return retVal.RouteStartResult
    End Function

    ''' <summary>
    ''' There is no plain-parameter async overload for this operation. Async callers must build a
    ''' RouteStartRequest themselves and read both Message and RouteStartResult from the awaited
    ''' response, since no ByRef variable is updated.
    ''' </summary>
    Public Function RouteStartAsync(ByVal request As RouteStartRequest) As System.Threading.Tasks.Task(Of RouteStartResponse) Implements IJalneVanWCF.RouteStartAsync
        Return MyBase.Channel.RouteStartAsync(request)
    End Function

    Public Function RouteCancel(ByVal RoutedItemID As Long) As Boolean Implements IJalneVanWCF.RouteCancel
        ' Plain-parameter contract operation: one RoutedItemID goes in and the Boolean comes back,
        ' with no wrapper. These two members are its only forms.
        Return MyBase.Channel.RouteCancel(RoutedItemID)
    End Function

    Public Function RouteCancelAsync(ByVal RoutedItemID As Long) As System.Threading.Tasks.Task(Of Boolean) Implements IJalneVanWCF.RouteCancelAsync
        ' Completes with the Boolean directly, because there is no response object.
        Return MyBase.Channel.RouteCancelAsync(RoutedItemID)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogObjectActivity(ByVal request As LogObjectActivityRequest) As LogObjectActivityResponse Implements IJalneVanWCF.LogObjectActivity
        Return MyBase.Channel.LogObjectActivity(request)
    End Function

    ''' <summary>
    ''' ObjectID is an array, so one call carries several ids that share the same type, user, date,
    ''' activity type and comments. An empty array or Nothing is forwarded unchecked.
    ''' </summary>
    Public Function LogObjectActivity(ByVal ObjectID() As Long, ByVal ObjectType As Long, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As Integer, ByVal Comments As String) As Boolean
        Dim inValue As LogObjectActivityRequest = New LogObjectActivityRequest()
        inValue.ObjectID = ObjectID
        inValue.ObjectType = ObjectType
        inValue.UserID = UserID
        inValue.ActivityDate = ActivityDate
        inValue.ActivityType = ActivityType
        inValue.Comments = Comments
        Dim retVal As LogObjectActivityResponse = CType(Me, IJalneVanWCF).LogObjectActivity(inValue)
        Return retVal.LogObjectActivityResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogObjectActivityAsync(ByVal request As LogObjectActivityRequest) As System.Threading.Tasks.Task(Of LogObjectActivityResponse) Implements IJalneVanWCF.LogObjectActivityAsync
        Return MyBase.Channel.LogObjectActivityAsync(request)
    End Function

    ''' <summary>
    ''' Copies the six arguments into the request in declaration order and returns the response
    ''' Task. LogObjectActivityResult holds the Boolean.
    ''' </summary>
    Public Function LogObjectActivityAsync(ByVal ObjectID() As Long, ByVal ObjectType As Long, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As Integer, ByVal Comments As String) As System.Threading.Tasks.Task(Of LogObjectActivityResponse)
        Dim inValue As LogObjectActivityRequest = New LogObjectActivityRequest()
        inValue.ObjectID = ObjectID
        inValue.ObjectType = ObjectType
        inValue.UserID = UserID
        inValue.ActivityDate = ActivityDate
        inValue.ActivityType = ActivityType
        inValue.Comments = Comments
        Return CType(Me, IJalneVanWCF).LogObjectActivityAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogObjectChange(ByVal request As LogObjectChangeRequest) As LogObjectChangeResponse Implements IJalneVanWCF.LogObjectChange
        Return MyBase.Channel.LogObjectChange(request)
    End Function

    ''' <summary>
    ''' ObjectType and ActivityType are enum-typed here, so the compiler rejects raw numbers that
    ''' are not converted to those enums. ObjectProperty, ValueOld and ValueNew are all strings, and
    ''' swapping the old and new values still compiles.
    ''' </summary>
    Public Function LogObjectChange(ByVal ObjectID As Long, ByVal ObjectType As FBEnumerationsObjectType, ByVal UserID As Long, ByVal ActivityType As FBEnumerationsChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String) As Boolean
        Dim inValue As LogObjectChangeRequest = New LogObjectChangeRequest()
        inValue.ObjectID = ObjectID
        inValue.ObjectType = ObjectType
        inValue.UserID = UserID
        inValue.ActivityType = ActivityType
        inValue.ObjectProperty = ObjectProperty
        inValue.ValueOld = ValueOld
        inValue.ValueNew = ValueNew
        Dim retVal As LogObjectChangeResponse = CType(Me, IJalneVanWCF).LogObjectChange(inValue)
        Return retVal.LogObjectChangeResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogObjectChangeAsync(ByVal request As LogObjectChangeRequest) As System.Threading.Tasks.Task(Of LogObjectChangeResponse) Implements IJalneVanWCF.LogObjectChangeAsync
        Return MyBase.Channel.LogObjectChangeAsync(request)
    End Function

    ''' <summary>
    ''' Same seven fields as the sync form. The Boolean arrives in LogObjectChangeResult on the
    ''' awaited response.
    ''' </summary>
    Public Function LogObjectChangeAsync(ByVal ObjectID As Long, ByVal ObjectType As FBEnumerationsObjectType, ByVal UserID As Long, ByVal ActivityType As FBEnumerationsChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String) As System.Threading.Tasks.Task(Of LogObjectChangeResponse)
        Dim inValue As LogObjectChangeRequest = New LogObjectChangeRequest()
        inValue.ObjectID = ObjectID
        inValue.ObjectType = ObjectType
        inValue.UserID = UserID
        inValue.ActivityType = ActivityType
        inValue.ObjectProperty = ObjectProperty
        inValue.ValueOld = ValueOld
        inValue.ValueNew = ValueNew
        Return CType(Me, IJalneVanWCF).LogObjectChangeAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function RouteNext(ByVal request As RouteNextRequest) As RouteNextResponse Implements IJalneVanWCF.RouteNext
        Return MyBase.Channel.RouteNext(request)
    End Function

    ''' <summary>
    ''' Message is in and out, as in RouteStart: it is sent, then overwritten from the response.
    ''' Direction and ToStep are both Long and separated only by Comment, so keep them in the
    ''' declared order.
    ''' </summary>
    Public Function RouteNext(ByVal RoutedItemID As Long, ByVal Direction As Long, ByVal Comment As String, ByVal ToStep As Long, ByRef Message As String) As Long
        Dim inValue As RouteNextRequest = New RouteNextRequest()
        inValue.RoutedItemID = RoutedItemID
        inValue.Direction = Direction
        inValue.Comment = Comment
        inValue.ToStep = ToStep
        inValue.Message = Message
        Dim retVal As RouteNextResponse = CType(Me, IJalneVanWCF).RouteNext(inValue)
        ' Runs only on a successful reply, so a thrown call leaves the caller's Message as it was
        ' passed in.
        Message = retVal.Message
        Return retVal.RouteNextResult
    End Function

    ''' <summary>
    ''' No plain-parameter async overload exists. Async callers read the returned Message and
    ''' RouteNextResult from the response object, not from a ByRef variable.
    ''' </summary>
    Public Function RouteNextAsync(ByVal request As RouteNextRequest) As System.Threading.Tasks.Task(Of RouteNextResponse) Implements IJalneVanWCF.RouteNextAsync
        Return MyBase.Channel.RouteNextAsync(request)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function RouteReassign(ByVal request As RouteReassignRequest) As RouteReassignResponse Implements IJalneVanWCF.RouteReassign
        Return MyBase.Channel.RouteReassign(request)
    End Function

    ''' <summary>
    ''' Sends the routed item, a comment and the target UserID, and returns the Long from
    ''' RouteReassignResult. Nothing here checks the comment or the ids.
    ''' </summary>
    Public Function RouteReassign(ByVal RoutedItemID As Long, ByVal Comment As String, ByVal UserID As Long) As Long
        Dim inValue As RouteReassignRequest = New RouteReassignRequest()
        inValue.RoutedItemID = RoutedItemID
        inValue.Comment = Comment
        inValue.UserID = UserID
        Dim retVal As RouteReassignResponse = CType(Me, IJalneVanWCF).RouteReassign(inValue)
        Return retVal.RouteReassignResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function RouteReassignAsync(ByVal request As RouteReassignRequest) As System.Threading.Tasks.Task(Of RouteReassignResponse) Implements IJalneVanWCF.RouteReassignAsync
        Return MyBase.Channel.RouteReassignAsync(request)
    End Function

    ''' <summary>
    ''' Builds the same three-field request, then returns the response Task for the caller to await
    ''' and unwrap.
    ''' </summary>
    Public Function RouteReassignAsync(ByVal RoutedItemID As Long, ByVal Comment As String, ByVal UserID As Long) As System.Threading.Tasks.Task(Of RouteReassignResponse)
        Dim inValue As RouteReassignRequest = New RouteReassignRequest()
        inValue.RoutedItemID = RoutedItemID
        inValue.Comment = Comment
        inValue.UserID = UserID
        Return CType(Me, IJalneVanWCF).RouteReassignAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SetPassword(ByVal request As SetPasswordRequest) As SetPasswordResponse Implements IJalneVanWCF.SetPassword
        Return MyBase.Channel.SetPassword(request)
    End Function

    ''' <summary>
    ''' Sends the password string exactly as given; it is not transformed in this class. The Long
    ''' from SetPasswordResult is returned without interpretation.
    ''' </summary>
    Public Function SetPassword(ByVal UserID As Long, ByVal Password As String) As Long
        Dim inValue As SetPasswordRequest = New SetPasswordRequest()
        inValue.UserID = UserID
        inValue.Password = Password
        Dim retVal As SetPasswordResponse = CType(Me, IJalneVanWCF).SetPassword(inValue)
        Return retVal.SetPasswordResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SetPasswordAsync(ByVal request As SetPasswordRequest) As System.Threading.Tasks.Task(Of SetPasswordResponse) Implements IJalneVanWCF.SetPasswordAsync
        Return MyBase.Channel.SetPasswordAsync(request)
    End Function

    ''' <summary>
    ''' Returns Task(Of SetPasswordResponse), and the Long is in SetPasswordResult after awaiting.
    ''' </summary>
    Public Function SetPasswordAsync(ByVal UserID As Long, ByVal Password As String) As System.Threading.Tasks.Task(Of SetPasswordResponse)
        Dim inValue As SetPasswordRequest = New SetPasswordRequest()
        inValue.UserID = UserID
        inValue.Password = Password
        Return CType(Me, IJalneVanWCF).SetPasswordAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SetPassword2(ByVal request As SetPassword2Request) As SetPassword2Response Implements IJalneVanWCF.SetPassword2
        Return MyBase.Channel.SetPassword2(request)
    End Function

    ''' <summary>
    ''' Same fields as SetPassword plus the ResetPasswordExpires flag. It is a separate contract
    ''' operation, SetPassword2, not an overload that calls SetPassword.
    ''' </summary>
    Public Function SetPassword2(ByVal UserID As Long, ByVal Password As String, ByVal ResetPasswordExpires As Boolean) As Long
        Dim inValue As SetPassword2Request = New SetPassword2Request()
        inValue.UserID = UserID
        inValue.Password = Password
        inValue.ResetPasswordExpires = ResetPasswordExpires
        Dim retVal As SetPassword2Response = CType(Me, IJalneVanWCF).SetPassword2(inValue)
        Return retVal.SetPassword2Result
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function SetPassword2Async(ByVal request As SetPassword2Request) As System.Threading.Tasks.Task(Of SetPassword2Response) Implements IJalneVanWCF.SetPassword2Async
        Return MyBase.Channel.SetPassword2Async(request)
    End Function

    ''' <summary>
    ''' Fills all three fields, so ResetPasswordExpires is always sent, even when it is False.
    ''' </summary>
    Public Function SetPassword2Async(ByVal UserID As Long, ByVal Password As String, ByVal ResetPasswordExpires As Boolean) As System.Threading.Tasks.Task(Of SetPassword2Response)
        Dim inValue As SetPassword2Request = New SetPassword2Request()
        inValue.UserID = UserID
        inValue.Password = Password
        inValue.ResetPasswordExpires = ResetPasswordExpires
        Return CType(Me, IJalneVanWCF).SetPassword2Async(inValue)
    End Function

    ''' <summary>
    ''' Public as IJalneVanWCF_ExecuteCommands and reached as ExecuteCommands through the interface.
    ''' The plain-parameter form below sends one Byte array and returns one.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_ExecuteCommands(ByVal request As ExecuteCommandsRequest) As ExecuteCommandsResponse Implements IJalneVanWCF.ExecuteCommands
        Return MyBase.Channel.ExecuteCommands(request)
    End Function

    ''' <summary>
    ''' Sends one Byte array in the Collection field and returns the Byte array from
    ''' ExecuteCommandsResult. Neither array is parsed in this class. The request form is public
    ''' under IJalneVanWCF_ExecuteCommands.
    ''' </summary>
    Public Function ExecuteCommands(ByVal Collection() As Byte) As Byte()
        Dim inValue As ExecuteCommandsRequest = New ExecuteCommandsRequest()
        inValue.Collection = Collection
        Dim retVal As ExecuteCommandsResponse = CType(Me, IJalneVanWCF).ExecuteCommands(inValue)
        Return retVal.ExecuteCommandsResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_ExecuteCommandsAsync(ByVal request As ExecuteCommandsRequest) As System.Threading.Tasks.Task(Of ExecuteCommandsResponse) Implements IJalneVanWCF.ExecuteCommandsAsync
        Return MyBase.Channel.ExecuteCommandsAsync(request)
    End Function

    ''' <summary>
    ''' The array passed in is held by the request. The result bytes are in ExecuteCommandsResult on
    ''' the awaited response.
    ''' </summary>
    Public Function ExecuteCommandsAsync(ByVal Collection() As Byte) As System.Threading.Tasks.Task(Of ExecuteCommandsResponse)
        Dim inValue As ExecuteCommandsRequest = New ExecuteCommandsRequest()
        inValue.Collection = Collection
        Return CType(Me, IJalneVanWCF).ExecuteCommandsAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LicenseSummary(ByVal request As LicenseSummaryRequest) As LicenseSummaryResponse Implements IJalneVanWCF.LicenseSummary
        Return MyBase.Channel.LicenseSummary(request)
    End Function

    ''' <summary>
    ''' The request has no inputs. The String from LicenseSummaryResult is returned as sent, which
    ''' may be Nothing if the service sends none.
    ''' </summary>
    Public Function LicenseSummary() As String
        Dim inValue As LicenseSummaryRequest = New LicenseSummaryRequest()
        Dim retVal As LicenseSummaryResponse = CType(Me, IJalneVanWCF).LicenseSummary(inValue)
        Return retVal.LicenseSummaryResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LicenseSummaryAsync(ByVal request As LicenseSummaryRequest) As System.Threading.Tasks.Task(Of LicenseSummaryResponse) Implements IJalneVanWCF.LicenseSummaryAsync
        Return MyBase.Channel.LicenseSummaryAsync(request)
    End Function

    ''' <summary>
    ''' Builds an empty request and returns the response Task. Read LicenseSummaryResult after
    ''' awaiting.
    ''' </summary>
    Public Function LicenseSummaryAsync() As System.Threading.Tasks.Task(Of LicenseSummaryResponse)
        Dim inValue As LicenseSummaryRequest = New LicenseSummaryRequest()
        Return CType(Me, IJalneVanWCF).LicenseSummaryAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LicenseSummarySmall(ByVal request As LicenseSummarySmallRequest) As LicenseSummarySmallResponse Implements IJalneVanWCF.LicenseSummarySmall
        Return MyBase.Channel.LicenseSummarySmall(request)
    End Function

    ''' <summary>
    ''' A separate contract operation from LicenseSummary, also with no inputs. It returns the
    ''' String from LicenseSummarySmallResult.
    ''' </summary>
    Public Function LicenseSummarySmall() As String
        Dim inValue As LicenseSummarySmallRequest = New LicenseSummarySmallRequest()
        Dim retVal As LicenseSummarySmallResponse = CType(Me, IJalneVanWCF).LicenseSummarySmall(inValue)
        Return retVal.LicenseSummarySmallResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LicenseSummarySmallAsync(ByVal request As LicenseSummarySmallRequest) As System.Threading.Tasks.Task(Of LicenseSummarySmallResponse) Implements IJalneVanWCF.LicenseSummarySmallAsync
        Return MyBase.Channel.LicenseSummarySmallAsync(request)
    End Function

    ''' <summary>
    ''' The awaited response holds the string in LicenseSummarySmallResult.
    ''' </summary>
    Public Function LicenseSummarySmallAsync() As System.Threading.Tasks.Task(Of LicenseSummarySmallResponse)
        Dim inValue As LicenseSummarySmallRequest = New LicenseSummarySmallRequest()
        Return CType(Me, IJalneVanWCF).LicenseSummarySmallAsync(inValue)
    End Function

    ''' <summary>
    ''' Public as IJalneVanWCF_HTML2EFORM and reached as HTML2EFORM through the interface.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_HTML2EFORM(ByVal request As HTML2EFORMRequest) As HTML2EFORMResponse Implements IJalneVanWCF.HTML2EFORM
        Return MyBase.Channel.HTML2EFORM(request)
    End Function

    ''' <summary>
    ''' Declared as a Sub, so the response is received and not handed back. The call still waits for
    ''' the reply, and channel faults or timeouts still reach the caller as exceptions.
    ''' </summary>
    Public Sub HTML2EFORM(ByVal Data() As Byte)
        Dim inValue As HTML2EFORMRequest = New HTML2EFORMRequest()
        inValue.Data = Data
        Dim retVal As HTML2EFORMResponse = CType(Me, IJalneVanWCF).HTML2EFORM(inValue)
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function IJalneVanWCF_HTML2EFORMAsync(ByVal request As HTML2EFORMRequest) As System.Threading.Tasks.Task(Of HTML2EFORMResponse) Implements IJalneVanWCF.HTML2EFORMAsync
        Return MyBase.Channel.HTML2EFORMAsync(request)
    End Function

    ''' <summary>
    ''' Unlike the sync Sub, this returns the response Task. Awaiting it is how a caller learns
    ''' whether the send of Data succeeded.
    ''' </summary>
    Public Function HTML2EFORMAsync(ByVal Data() As Byte) As System.Threading.Tasks.Task(Of HTML2EFORMResponse)
        Dim inValue As HTML2EFORMRequest = New HTML2EFORMRequest()
        inValue.Data = Data
        Return CType(Me, IJalneVanWCF).HTML2EFORMAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetValue(ByVal request As GetValueRequest) As GetValueResponse Implements IJalneVanWCF.GetValue
        Return MyBase.Channel.GetValue(request)
    End Function

    ''' <summary>
    ''' No inputs; returns the String from GetValueResult. Each call builds a new empty request.
    ''' </summary>
    Public Function GetValue() As String
        Dim inValue As GetValueRequest = New GetValueRequest()
        Dim retVal As GetValueResponse = CType(Me, IJalneVanWCF).GetValue(inValue)
        Return retVal.GetValueResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetValueAsync(ByVal request As GetValueRequest) As System.Threading.Tasks.Task(Of GetValueResponse) Implements IJalneVanWCF.GetValueAsync
        Return MyBase.Channel.GetValueAsync(request)
    End Function

    ''' <summary>
    ''' Completes with GetValueResponse, and the string is read from GetValueResult.
    ''' </summary>
    Public Function GetValueAsync() As System.Threading.Tasks.Task(Of GetValueResponse)
        Dim inValue As GetValueRequest = New GetValueRequest()
        Return CType(Me, IJalneVanWCF).GetValueAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogActivityAudit(ByVal request As LogActivityAuditRequest) As LogActivityAuditResponse Implements IJalneVanWCF.LogActivityAudit
        Return MyBase.Channel.LogActivityAudit(request)
    End Function

    ''' <summary>
    ''' Same shape as LogObjectActivity, with ActionType and ActivitySource in place of ActivityType
    ''' and Comments. One call covers every id in the ObjectID array, and the Boolean comes from
    ''' LogActivityAuditResult.
    ''' </summary>
    Public Function LogActivityAudit(ByVal ObjectID() As Long, ByVal ObjectType As Long, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActionType As Integer, ByVal ActivitySource As String) As Boolean
        Dim inValue As LogActivityAuditRequest = New LogActivityAuditRequest()
        inValue.ObjectID = ObjectID
        inValue.ObjectType = ObjectType
        inValue.UserID = UserID
        inValue.ActivityDate = ActivityDate
        inValue.ActionType = ActionType
        inValue.ActivitySource = ActivitySource
        Dim retVal As LogActivityAuditResponse = CType(Me, IJalneVanWCF).LogActivityAudit(inValue)
        Return retVal.LogActivityAuditResult
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogActivityAuditAsync(ByVal request As LogActivityAuditRequest) As System.Threading.Tasks.Task(Of LogActivityAuditResponse) Implements IJalneVanWCF.LogActivityAuditAsync
        Return MyBase.Channel.LogActivityAuditAsync(request)
    End Function

    ''' <summary>
    ''' Copies the six arguments in order and returns the response Task. The ObjectID array is held
    ''' by reference until the request is sent.
    ''' </summary>
    Public Function LogActivityAuditAsync(ByVal ObjectID() As Long, ByVal ObjectType As Long, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActionType As Integer, ByVal ActivitySource As String) As System.Threading.Tasks.Task(Of LogActivityAuditResponse)
        Dim inValue As LogActivityAuditRequest = New LogActivityAuditRequest()
        inValue.ObjectID = ObjectID
        inValue.ObjectType = ObjectType
        inValue.UserID = UserID
        inValue.ActivityDate = ActivityDate
        inValue.ActionType = ActionType
        inValue.ActivitySource = ActivitySource
        Return CType(Me, IJalneVanWCF).LogActivityAuditAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogException(ByVal request As LogExceptionRequest) As LogExceptionResponse Implements IJalneVanWCF.LogException
        Return MyBase.Channel.LogException(request)
    End Function

    ''' <summary>
    ''' A Sub that discards the response. If the logging call itself fails, that exception
    ''' propagates, so a caller using this inside a Catch block gets a second exception in place of
    ''' the one being logged unless it wraps this call.
    ''' </summary>
    Public Sub LogException(ByVal ErrorNumber As Integer, ByVal MessageException As String, ByVal remoteStackTrace As String, ByVal ContextID As String)
        Dim inValue As LogExceptionRequest = New LogExceptionRequest()
        inValue.ErrorNumber = ErrorNumber
        inValue.MessageException = MessageException
        inValue.remoteStackTrace = remoteStackTrace
        inValue.ContextID = ContextID
        Dim retVal As LogExceptionResponse = CType(Me, IJalneVanWCF).LogException(inValue)
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function LogExceptionAsync(ByVal request As LogExceptionRequest) As System.Threading.Tasks.Task(Of LogExceptionResponse) Implements IJalneVanWCF.LogExceptionAsync
        Return MyBase.Channel.LogExceptionAsync(request)
    End Function

    ''' <summary>
    ''' Returns the response Task. A failure of the logging call is seen only when that Task is
    ''' awaited.
    ''' </summary>
    Public Function LogExceptionAsync(ByVal ErrorNumber As Integer, ByVal MessageException As String, ByVal remoteStackTrace As String, ByVal ContextID As String) As System.Threading.Tasks.Task(Of LogExceptionResponse)
        Dim inValue As LogExceptionRequest = New LogExceptionRequest()
        inValue.ErrorNumber = ErrorNumber
        inValue.MessageException = MessageException
        inValue.remoteStackTrace = remoteStackTrace
        inValue.ContextID = ContextID
        Return CType(Me, IJalneVanWCF).LogExceptionAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function CallActivity(ByVal request As CallActivityRequest) As CallActivityResponse Implements IJalneVanWCF.CallActivity
        Return MyBase.Channel.CallActivity(request)
    End Function

    ''' <summary>
    ''' A Sub: Code and Activity are sent, and the reply is received but not returned. Exceptions
    ''' from the channel still propagate to the caller.
    ''' </summary>
    Public Sub CallActivity(ByVal Code As Integer, ByVal Activity As String)
        Dim inValue As CallActivityRequest = New CallActivityRequest()
        inValue.Code = Code
        inValue.Activity = Activity
        Dim retVal As CallActivityResponse = CType(Me, IJalneVanWCF).CallActivity(inValue)
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function CallActivityAsync(ByVal request As CallActivityRequest) As System.Threading.Tasks.Task(Of CallActivityResponse) Implements IJalneVanWCF.CallActivityAsync
        Return MyBase.Channel.CallActivityAsync(request)
    End Function

    ''' <summary>
    ''' Returns Task(Of CallActivityResponse) so that completion and failure can be observed, even
    ''' though the sync form returns nothing.
    ''' </summary>
    Public Function CallActivityAsync(ByVal Code As Integer, ByVal Activity As String) As System.Threading.Tasks.Task(Of CallActivityResponse)
        Dim inValue As CallActivityRequest = New CallActivityRequest()
        inValue.Code = Code
        inValue.Activity = Activity
        Return CType(Me, IJalneVanWCF).CallActivityAsync(inValue)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function MultiAll_AssignToMe(ByVal request As MultiAll_AssignToMeRequest) As MultiAll_AssignToMeResponse Implements IJalneVanWCF.MultiAll_AssignToMe
        Return MyBase.Channel.MultiAll_AssignToMe(request)
    End Function

    ''' <summary>
    ''' Same ByRef pattern as RouteStart: message is sent, then replaced from the response's message
    ''' field after a successful reply. The Long is from MultiAll_AssignToMeResult.
    ''' </summary>
    Public Function MultiAll_AssignToMe(ByVal RoutedItemID As Long, ByRef message As String) As Long
        Dim inValue As MultiAll_AssignToMeRequest = New MultiAll_AssignToMeRequest()
        inValue.RoutedItemID = RoutedItemID
        inValue.message = message
        Dim retVal As MultiAll_AssignToMeResponse = CType(Me, IJalneVanWCF).MultiAll_AssignToMe(inValue)
        ' Runs only after a reply; on an exception the caller's message variable is left
        ' unchanged.
        message = retVal.message
        Return retVal.MultiAll_AssignToMeResult
    End Function

    ''' <summary>
    ''' There is no plain-parameter async overload. Async callers build the request and read both
    ''' message and MultiAll_AssignToMeResult from the response object.
    ''' </summary>
    Public Function MultiAll_AssignToMeAsync(ByVal request As MultiAll_AssignToMeRequest) As System.Threading.Tasks.Task(Of MultiAll_AssignToMeResponse) Implements IJalneVanWCF.MultiAll_AssignToMeAsync
        Return MyBase.Channel.MultiAll_AssignToMeAsync(request)
    End Function

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function MultiAll_ReturnToAll(ByVal request As MultiAll_ReturnToAllRequest) As MultiAll_ReturnToAllResponse Implements IJalneVanWCF.MultiAll_ReturnToAll
        Return MyBase.Channel.MultiAll_ReturnToAll(request)
    End Function

    ''' <summary>
    ''' Mirrors MultiAll_AssignToMe: RoutedItemID with a ByRef message that is overwritten from the
    ''' response. The Long is returned from MultiAll_ReturnToAllResult.
    ''' </summary>
    Public Function MultiAll_ReturnToAll(ByVal RoutedItemID As Long, ByRef message As String) As Long
        Dim inValue As MultiAll_ReturnToAllRequest = New MultiAll_ReturnToAllRequest()
        inValue.RoutedItemID = RoutedItemID
        inValue.message = message
        Dim retVal As MultiAll_ReturnToAllResponse = CType(Me, IJalneVanWCF).MultiAll_ReturnToAll(inValue)
        ' Replaces the caller's text with whatever the service returned, including Nothing. It is
        ' skipped if the call threw.
        message = retVal.message
        Return retVal.MultiAll_ReturnToAllResult
    End Function

    ''' <summary>
    ''' Like the other three operations with a ByRef message, this has no plain-parameter async
    ''' form. The returned message is available only on the awaited response object.
    ''' </summary>
    Public Function MultiAll_ReturnToAllAsync(ByVal request As MultiAll_ReturnToAllRequest) As System.Threading.Tasks.Task(Of MultiAll_ReturnToAllResponse) Implements IJalneVanWCF.MultiAll_ReturnToAllAsync
        Return MyBase.Channel.MultiAll_ReturnToAllAsync(request)
    End Function
End Class
