Option Strict On
Option Explicit On

Imports System.ServiceModel

''' <summary>
''' Every operation appears twice: as a blocking method and as a Task method with an Async suffix.
''' Each pair shares one Action and one ReplyAction, so WCF folds it into a single operation, and
''' the service gets the same message whichever form is called. ConfigurationName must equal the
''' contract name on the client endpoint in the application configuration, or creating the channel
''' finds no matching endpoint.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute(ConfigurationName:="IJalneVanWCF")>  _
Public Interface IJalneVanWCF
    
    ''' <summary>
    ''' The service dispatches on the Action string, not on the method name. If only one method of a
    ''' pair is renamed, the two no longer pair by name and become two operations with the same
    ''' Action, and loading the contract fails. Rename both together and leave the Action unchanged.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUser", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginUser(ByVal request As LoginUserRequest) As LoginUserResponse
    
    ''' <summary>
    ''' This method must keep the same Action and request type as LoginUser. WCF pairs the two by
    ''' name and rejects a pair whose Actions differ. A failed call only shows when the returned
    ''' task is awaited, so discarding the task hides the error.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUser", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserResponse")>  _
    Function LoginUserAsync(ByVal request As LoginUserRequest) As System.Threading.Tasks.Task(Of LoginUserResponse)
    
    ''' <summary>
    ''' LoginUserAD, LoginUserGUID, Login, LoginAD and LoginGUID are separate operations with
    ''' separate Actions, not overloads. The service picks its behaviour by Action, so the shape of
    ''' the request does not redirect a call made to the wrong one.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserAD", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserADResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginUserAD(ByVal request As LoginUserADRequest) As LoginUserADResponse
    
    ''' <summary>
    ''' Only the blocking LoginUserAD carries XmlSerializerFormat, but the pair is still one
    ''' operation because both name the same Action and ReplyAction. Keep the two strings identical
    ''' here so the Task form stays attached to it. The awaited result is the LoginUserADResponse
    ''' wrapper, and its DataSet is in LoginUserADResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserAD", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserADResponse")>  _
    Function LoginUserADAsync(ByVal request As LoginUserADRequest) As System.Threading.Tasks.Task(Of LoginUserADResponse)
    
    ''' <summary>
    ''' LoginUserGUID sends one string in a GUID element and gets a DataSet back, the same reply
    ''' shape as LoginUser and LoginUserAD. LoginGUID takes the same single string but answers with
    ''' a Long. On the wire the two requests differ only in their wrapper element and Action.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserGUID", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserGUIDResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginUserGUID(ByVal request As LoginUserGUIDRequest) As LoginUserGUIDResponse
    
    ''' <summary>
    ''' This is the same operation as LoginUserGUID. The awaited wrapper holds the DataSet in
    ''' LoginUserGUIDResult, so a caller must read that field rather than treat the task result as
    ''' the DataSet itself.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserGUID", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserGUIDResponse")>  _
    Function LoginUserGUIDAsync(ByVal request As LoginUserGUIDRequest) As System.Threading.Tasks.Task(Of LoginUserGUIDResponse)
    
    ''' <summary>
    ''' Login takes UserName and Password in the same Order as LoginUser, but it replies with a Long
    ''' in LoginResult instead of a DataSet. The two request classes hold the same data but are not
    ''' interchangeable, because each is wrapped in an element named after its own operation.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Login", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function Login(ByVal request As LoginRequest) As LoginResponse
    
    ''' <summary>
    ''' This shares the Action of Login. The Long result is read from LoginResult on the awaited
    ''' response.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Login", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginResponse")>  _
    Function LoginAsync(ByVal request As LoginRequest) As System.Threading.Tasks.Task(Of LoginResponse)
    
    ''' <summary>
    ''' LoginUserActivity has its own Action and request type. The service does not reach it through
    ''' LoginUser.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserActivityResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginUserActivity(ByVal request As LoginUserActivityRequest) As LoginUserActivityResponse
    
    ''' <summary>
    ''' This shares the Action of LoginUserActivity, so either form sends the four strings UserName,
    ''' Password, GUID and Activity in that Order, and either form returns the Long in
    ''' LoginUserActivityResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserActivityResponse")>  _
    Function LoginUserActivityAsync(ByVal request As LoginUserActivityRequest) As System.Threading.Tasks.Task(Of LoginUserActivityResponse)
    
    ''' <summary>
    ''' LoginAD takes the same single Sender string as LoginUserAD. On the wire, only the wrapper
    ''' names differ, and the reply is a Long in LoginADResult rather than a DataSet.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginAD", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginADResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginAD(ByVal request As LoginADRequest) As LoginADResponse
    
    ''' <summary>
    ''' This is the same operation as LoginAD. The task completes with the wrapper once the reply
    ''' arrives, and the Long is in LoginADResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginAD", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginADResponse")>  _
    Function LoginADAsync(ByVal request As LoginADRequest) As System.Threading.Tasks.Task(Of LoginADResponse)
    
    ''' <summary>
    ''' LoginGUID sends the GUID string exactly as LoginUserGUID does. A caller that switches from
    ''' one to the other must also switch from reading a DataSet to reading a Long.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginGUID", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginGUIDResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginGUID(ByVal request As LoginGUIDRequest) As LoginGUIDResponse
    
    ''' <summary>
    ''' This shares the Action of LoginGUID. Awaiting the task is the only point at which a fault
    ''' from the service surfaces.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginGUID", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginGUIDResponse")>  _
    Function LoginGUIDAsync(ByVal request As LoginGUIDRequest) As System.Threading.Tasks.Task(Of LoginGUIDResponse)
    
    ''' <summary>
    ''' Logout takes nothing and returns nothing, but it still declares a ReplyAction and is not
    ''' one-way. The call therefore blocks until the service replies, and a fault on the service
    ''' side is thrown here.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Logout", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogoutResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Sub Logout()
    
    ''' <summary>
    ''' The task completes only after the reply arrives. There is no result to read, but awaiting
    ''' the task is still the only way to observe a failure.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Logout", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogoutResponse")>  _
    Function LogoutAsync() As System.Threading.Tasks.Task
    
    ''' <summary>
    ''' Loggedin and LoggedInUser differ in casing and in what they take. Action strings are
    ''' compared exactly, so neither spelling can be normalised without breaking the match with the
    ''' service.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Loggedin", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoggedinResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function Loggedin() As Boolean
    
    ''' <summary>
    ''' The Boolean is only available once the reply has arrived.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Loggedin", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoggedinResponse")>  _
    Function LoggedinAsync() As System.Threading.Tasks.Task(Of Boolean)
    
    ''' <summary>
    ''' Unlike Loggedin, which has no parameters and returns a bare Boolean, LoggedInUser sends an
    ''' empty LoggedInUserRequest wrapper. It gets back a byte array carried as base64 text in
    ''' LoggedInUserResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoggedInUser", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoggedInUserResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoggedInUser(ByVal request As LoggedInUserRequest) As LoggedInUserResponse
    
    ''' <summary>
    ''' This is the same operation as LoggedInUser. The byte array comes from LoggedInUserResult on
    ''' the awaited wrapper.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoggedInUser", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoggedInUserResponse")>  _
    Function LoggedInUserAsync(ByVal request As LoggedInUserRequest) As System.Threading.Tasks.Task(Of LoggedInUserResponse)
    
    ''' <summary>
    ''' The request pairs a 32-bit ObjectType with a 64-bit ObjectID. The reply is raw bytes in
    ''' GetObjectItemResult, which this contract passes through without interpreting.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectItemResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetObjectItem(ByVal request As GetObjectItemRequest) As GetObjectItemResponse
    
    ''' <summary>
    ''' This shares the Action of GetObjectItem, so both forms send the same two elements in the
    ''' same Order.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectItemResponse")>  _
    Function GetObjectItemAsync(ByVal request As GetObjectItemRequest) As System.Threading.Tasks.Task(Of GetObjectItemResponse)
    
    ''' <summary>
    ''' Filter goes out as bytes rather than as a typed object, so this contract does not check its
    ''' layout. The result comes back as a DataSet.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetCollection", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetCollectionResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetCollection(ByVal request As GetCollectionRequest) As GetCollectionResponse
    
    ''' <summary>
    ''' This is the same operation as GetCollection. The DataSet is in GetCollectionResult once the
    ''' task completes.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetCollection", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetCollectionResponse")>  _
    Function GetCollectionAsync(ByVal request As GetCollectionRequest) As System.Threading.Tasks.Task(Of GetCollectionResponse)
    
    ''' <summary>
    ''' GetObjectDataRequest orders its members ObjectType, ByteOffset, ByteCount, ObjectID, Sender.
    ''' SaveObjectDataRequest puts ObjectID second and ByteOffset last. Code that fills both must
    ''' therefore set fields by name, not by position.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectDataResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetObjectData(ByVal request As GetObjectDataRequest) As GetObjectDataResponse
    
    ''' <summary>
    ''' This shares the Action of GetObjectData. The returned bytes are in GetObjectDataResult on
    ''' the awaited wrapper.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectDataResponse")>  _
    Function GetObjectDataAsync(ByVal request As GetObjectDataRequest) As System.Threading.Tasks.Task(Of GetObjectDataResponse)
    
    ''' <summary>
    ''' SaveObjectData and SaveObjectItem are distinct operations, and each request type is bound to
    ''' its own Action. A request built for one cannot be sent through the other.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectDataResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SaveObjectData(ByVal request As SaveObjectDataRequest) As SaveObjectDataResponse
    
    ''' <summary>
    ''' This is the same operation as SaveObjectData. The awaited response gives a Long in
    ''' SaveObjectDataResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectDataResponse")>  _
    Function SaveObjectDataAsync(ByVal request As SaveObjectDataRequest) As System.Threading.Tasks.Task(Of SaveObjectDataResponse)
    
    ''' <summary>
    ''' SaveObjectItemRequest has no ObjectID, only ObjectType and a Sender byte array. The reply is
    ''' a Long in SaveObjectItemResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectItemResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SaveObjectItem(ByVal request As SaveObjectItemRequest) As SaveObjectItemResponse
    
    ''' <summary>
    ''' This shares the Action of SaveObjectItem. Discarding the task loses both the Long result and
    ''' any fault.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectItemResponse")>  _
    Function SaveObjectItemAsync(ByVal request As SaveObjectItemRequest) As System.Threading.Tasks.Task(Of SaveObjectItemResponse)
    
    ''' <summary>
    ''' Two byte arrays, Collection and ParentObject, travel together with an Integer CollSyncType.
    ''' The reply is a single Boolean in SyncCollectionResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SyncCollection", ReplyAction:="http://tempuri.org/IJalneVanWCF/SyncCollectionResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SyncCollection(ByVal request As SyncCollectionRequest) As SyncCollectionResponse
    
    ''' <summary>
    ''' This is the same operation as SyncCollection. The Boolean is read from SyncCollectionResult
    ''' after the task completes.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SyncCollection", ReplyAction:="http://tempuri.org/IJalneVanWCF/SyncCollectionResponse")>  _
    Function SyncCollectionAsync(ByVal request As SyncCollectionRequest) As System.Threading.Tasks.Task(Of SyncCollectionResponse)
    
    ''' <summary>
    ''' DeleteObjectItem takes bare parameters instead of a request object. Under XmlSerializer the
    ''' parameter names become element names in the message, so renaming ObjectType or ObjectID
    ''' changes what the service receives. ObjectID is a Long, and routing it through an Integer
    ''' fails for IDs above 2,147,483,647.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/DeleteObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/DeleteObjectItemResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function DeleteObjectItem(ByVal ObjectType As Integer, ByVal ObjectID As Long) As Boolean
    
    ''' <summary>
    ''' This method keeps the same parameter names and types as the blocking form, so both send an
    ''' identical message.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/DeleteObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/DeleteObjectItemResponse")>  _
    Function DeleteObjectItemAsync(ByVal ObjectType As Integer, ByVal ObjectID As Long) As System.Threading.Tasks.Task(Of Boolean)
    
    ''' <summary>
    ''' The whole request is one Sender byte array, and the reply is a DataSet in RunReportResult,
    ''' so any parameters must already be packed into those bytes.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RunReport", ReplyAction:="http://tempuri.org/IJalneVanWCF/RunReportResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RunReport(ByVal request As RunReportRequest) As RunReportResponse
    
    ''' <summary>
    ''' This shares the Action of RunReport. The DataSet is only available once the awaited reply
    ''' has been deserialized.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RunReport", ReplyAction:="http://tempuri.org/IJalneVanWCF/RunReportResponse")>  _
    Function RunReportAsync(ByVal request As RunReportRequest) As System.Threading.Tasks.Task(Of RunReportResponse)
    
    ''' <summary>
    ''' RouteStart, RouteNext and RouteReassign use request objects, while RouteCancel takes a bare
    ''' ID. The two styles produce differently shaped messages and cannot be swapped.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteStart", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteStartResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteStart(ByVal request As RouteStartRequest) As RouteStartResponse
    
    ''' <summary>
    ''' This is the same operation as RouteStart. The reply carries a byte array and a Message
    ''' string. Message also exists in the request, so the service's text must be read from the
    ''' response, not from the request that was sent.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteStart", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteStartResponse")>  _
    Function RouteStartAsync(ByVal request As RouteStartRequest) As System.Threading.Tasks.Task(Of RouteStartResponse)
    
    ''' <summary>
    ''' RoutedItemID travels as an element of that exact name. The Boolean result behaves as it does
    ''' for DeleteObjectItem.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteCancel", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteCancelResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteCancel(ByVal RoutedItemID As Long) As Boolean
    
    ''' <summary>
    ''' This keeps RouteCancel's bare Long parameter named RoutedItemID, so both forms write the
    ''' same element. The Boolean arrives as the task's result.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteCancel", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteCancelResponse")>  _
    Function RouteCancelAsync(ByVal RoutedItemID As Long) As System.Threading.Tasks.Task(Of Boolean)
    
    ''' <summary>
    ''' The logging operations are request-reply, not one-way. Each call waits for the service and
    ''' can throw, so logging on a failure path can raise a second exception.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectActivityResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogObjectActivity(ByVal request As LogObjectActivityRequest) As LogObjectActivityResponse
    
    ''' <summary>
    ''' Awaiting this task removes the blocking but not the round trip. The call still waits for the
    ''' reply and can still fault.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectActivityResponse")>  _
    Function LogObjectActivityAsync(ByVal request As LogObjectActivityRequest) As System.Threading.Tasks.Task(Of LogObjectActivityResponse)
    
    ''' <summary>
    ''' LogObjectChange differs from LogObjectActivity in two ways. It takes one ObjectID rather
    ''' than an array, and it types ObjectType and ActivityType as enumerations, which XmlSerializer
    ''' writes as member names instead of numbers.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectChange", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectChangeResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogObjectChange(ByVal request As LogObjectChangeRequest) As LogObjectChangeResponse
    
    ''' <summary>
    ''' This shares the Action of LogObjectChange. The Boolean is in LogObjectChangeResult on the
    ''' awaited wrapper.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectChange", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectChangeResponse")>  _
    Function LogObjectChangeAsync(ByVal request As LogObjectChangeRequest) As System.Threading.Tasks.Task(Of LogObjectChangeResponse)
    
    ''' <summary>
    ''' Both RouteNextRequest and RouteNextResponse contain a Message element. In the response,
    ''' Message follows the Long RouteNextResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteNext", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteNextResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteNext(ByVal request As RouteNextRequest) As RouteNextResponse
    
    ''' <summary>
    ''' This is the same operation as RouteNext. Both the Long and the Message string come from the
    ''' awaited wrapper.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteNext", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteNextResponse")>  _
    Function RouteNextAsync(ByVal request As RouteNextRequest) As System.Threading.Tasks.Task(Of RouteNextResponse)
    
    ''' <summary>
    ''' The request carries a RoutedItemID, a Comment and a UserID, and the reply is a single Long
    ''' in RouteReassignResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteReassign", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteReassignResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteReassign(ByVal request As RouteReassignRequest) As RouteReassignResponse
    
    ''' <summary>
    ''' This shares the Action of RouteReassign, so a fault appears only when the task is awaited.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteReassign", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteReassignResponse")>  _
    Function RouteReassignAsync(ByVal request As RouteReassignRequest) As System.Threading.Tasks.Task(Of RouteReassignResponse)
    
    ''' <summary>
    ''' SetPassword sends a Long UserID and a Password string in that Order. The reply is a Long in
    ''' SetPasswordResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPasswordResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SetPassword(ByVal request As SetPasswordRequest) As SetPasswordResponse
    
    ''' <summary>
    ''' This is the same operation as SetPassword. The Long result is read from the awaited wrapper.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPasswordResponse")>  _
    Function SetPasswordAsync(ByVal request As SetPasswordRequest) As System.Threading.Tasks.Task(Of SetPasswordResponse)
    
    ''' <summary>
    ''' SetPassword2 is a separate operation, not an overload. WCF requires operation names to be
    ''' unique within a contract, and this one has its own Action and request type.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword2", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPassword2Response"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SetPassword2(ByVal request As SetPassword2Request) As SetPassword2Response
    
    ''' <summary>
    ''' This shares the Action of SetPassword2. The request adds the ResetPasswordExpires Boolean,
    ''' which is always sent and is False when never assigned.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword2", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPassword2Response")>  _
    Function SetPassword2Async(ByVal request As SetPassword2Request) As System.Threading.Tasks.Task(Of SetPassword2Response)
    
    ''' <summary>
    ''' Both directions are opaque byte arrays: Collection goes out and ExecuteCommandsResult comes
    ''' back. Each is written as base64 text, which takes four characters for every three bytes, so
    ''' a 3,000-byte array becomes 4,000 characters on the wire.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/ExecuteCommands", ReplyAction:="http://tempuri.org/IJalneVanWCF/ExecuteCommandsResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function ExecuteCommands(ByVal request As ExecuteCommandsRequest) As ExecuteCommandsResponse
    
    ''' <summary>
    ''' This is the same operation as ExecuteCommands. The returned bytes are in
    ''' ExecuteCommandsResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/ExecuteCommands", ReplyAction:="http://tempuri.org/IJalneVanWCF/ExecuteCommandsResponse")>  _
    Function ExecuteCommandsAsync(ByVal request As ExecuteCommandsRequest) As System.Threading.Tasks.Task(Of ExecuteCommandsResponse)
    
    ''' <summary>
    ''' LicenseSummary and LicenseSummarySmall have separate request and response types, so one
    ''' response cannot be read as the other.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummary", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummaryResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LicenseSummary(ByVal request As LicenseSummaryRequest) As LicenseSummaryResponse
    
    ''' <summary>
    ''' The request wrapper has no members, so the call sends only the empty LicenseSummary element.
    ''' The text answer is read from LicenseSummaryResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummary", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummaryResponse")>  _
    Function LicenseSummaryAsync(ByVal request As LicenseSummaryRequest) As System.Threading.Tasks.Task(Of LicenseSummaryResponse)
    
    ''' <summary>
    ''' LicenseSummarySmall also sends an empty wrapper, and its string comes back in
    ''' LicenseSummarySmallResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmall", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmallResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LicenseSummarySmall(ByVal request As LicenseSummarySmallRequest) As LicenseSummarySmallResponse
    
    ''' <summary>
    ''' This shares the Action of LicenseSummarySmall. The string is available only after the task
    ''' completes.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmall", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmallResponse")>  _
    Function LicenseSummarySmallAsync(ByVal request As LicenseSummarySmallRequest) As System.Threading.Tasks.Task(Of LicenseSummarySmallResponse)
    
    ''' <summary>
    ''' The Action strings repeat the name exactly, digit and capitals included, and the service
    ''' must expose HTML2EFORM under that spelling.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/HTML2EFORM", ReplyAction:="http://tempuri.org/IJalneVanWCF/HTML2EFORMResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function HTML2EFORM(ByVal request As HTML2EFORMRequest) As HTML2EFORMResponse
    
    ''' <summary>
    ''' HTML2EFORMResponse has no members, so the task returns an empty wrapper. The only useful
    ''' outcome is whether the awaited task completes or throws.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/HTML2EFORM", ReplyAction:="http://tempuri.org/IJalneVanWCF/HTML2EFORMResponse")>  _
    Function HTML2EFORMAsync(ByVal request As HTML2EFORMRequest) As System.Threading.Tasks.Task(Of HTML2EFORMResponse)
    
    ''' <summary>
    ''' Neither direction carries input. The request wrapper is empty, and the reply is a single
    ''' string in GetValueResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetValue", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetValueResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetValue(ByVal request As GetValueRequest) As GetValueResponse
    
    ''' <summary>
    ''' This is the same operation as GetValue. The string is read from GetValueResult on the
    ''' awaited wrapper.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetValue", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetValueResponse")>  _
    Function GetValueAsync(ByVal request As GetValueRequest) As System.Threading.Tasks.Task(Of GetValueResponse)
    
    ''' <summary>
    ''' LogActivityAuditRequest matches LogObjectActivityRequest in its first four members but names
    ''' its last two ActionType and ActivitySource. One request cannot be filled from the other by
    ''' copying same-named fields.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogActivityAudit", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogActivityAuditResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogActivityAudit(ByVal request As LogActivityAuditRequest) As LogActivityAuditResponse
    
    ''' <summary>
    ''' This shares the Action of LogActivityAudit. The Boolean is in LogActivityAuditResult.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogActivityAudit", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogActivityAuditResponse")>  _
    Function LogActivityAuditAsync(ByVal request As LogActivityAuditRequest) As System.Threading.Tasks.Task(Of LogActivityAuditResponse)
    
    ''' <summary>
    ''' If the channel itself is failing, this call throws too. A catch block that reports through
    ''' LogException therefore needs its own handling around the call.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogException", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogExceptionResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogException(ByVal request As LogExceptionRequest) As LogExceptionResponse
    
    ''' <summary>
    ''' LogExceptionResponse is empty, so there is nothing to read. The task serves only to report
    ''' completion or failure.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogException", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogExceptionResponse")>  _
    Function LogExceptionAsync(ByVal request As LogExceptionRequest) As System.Threading.Tasks.Task(Of LogExceptionResponse)
    
    ''' <summary>
    ''' CallActivity sends an Integer Code and an Activity string. The empty CallActivityResponse
    ''' means the caller learns nothing back except that the call returned.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/CallActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/CallActivityResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function CallActivity(ByVal request As CallActivityRequest) As CallActivityResponse
    
    ''' <summary>
    ''' This is the same operation as CallActivity. Awaiting the task is still needed to see a
    ''' fault.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/CallActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/CallActivityResponse")>  _
    Function CallActivityAsync(ByVal request As CallActivityRequest) As System.Threading.Tasks.Task(Of CallActivityResponse)
    
    ''' <summary>
    ''' The underscore is part of the operation name and of both Action strings. MultiAll_AssignToMe
    ''' and MultiAll_ReturnToAll must keep that spelling to match the service.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMe", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMeResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function MultiAll_AssignToMe(ByVal request As MultiAll_AssignToMeRequest) As MultiAll_AssignToMeResponse
    
    ''' <summary>
    ''' This shares the Action of MultiAll_AssignToMe. The Long result and the lowercase message
    ''' both come from the awaited wrapper.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMe", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMeResponse")>  _
    Function MultiAll_AssignToMeAsync(ByVal request As MultiAll_AssignToMeRequest) As System.Threading.Tasks.Task(Of MultiAll_AssignToMeResponse)
    
    ''' <summary>
    ''' This has the same request and response shape as MultiAll_AssignToMe: a RoutedItemID and a
    ''' lowercase message going out, and a Long and message coming back. Only the wrapper names and
    ''' Actions tell the two apart.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAll", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAllResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function MultiAll_ReturnToAll(ByVal request As MultiAll_ReturnToAllRequest) As MultiAll_ReturnToAllResponse
    
    ''' <summary>
    ''' This is the same operation as MultiAll_ReturnToAll. Awaiting the task yields
    ''' MultiAll_ReturnToAllResult and message.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAll", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAllResponse")>  _
    Function MultiAll_ReturnToAllAsync(ByVal request As MultiAll_ReturnToAllRequest) As System.Threading.Tasks.Task(Of MultiAll_ReturnToAllResponse)
    
End Interface

' Message contracts of IJalneVanWCF: one wrapped request and response per operation, with the fields the
' typed client (JalneVanWCFClient) sets and reads. Results come first in each response, ByRef values after.

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUser", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserRequest
    ''' <summary>
    ''' Order 0 places UserName first inside the LoginUser wrapper. The element name is taken from
    ''' the field name, so renaming the field changes the XML the service reads.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public UserName As String
    ''' <summary>
    ''' Order 1 keeps Password after UserName. Swapping the two Order values would send the elements
    ''' in the opposite sequence.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Password As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUserResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserResponse
    ''' <summary>
    ''' A DataSet writes its own schema together with its rows inside this element, so the reply
    ''' grows with the number of rows returned.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LoginUserResult As System.Data.DataSet
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUserAD", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserADRequest
    ''' <summary>
    ''' Sender is the only member of this request, so it is the only input LoginUserAD receives.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public Sender As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUserADResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserADResponse
    ''' <summary>
    ''' LoginUserAD replies with a DataSet, the same type as LoginUserResult.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LoginUserADResult As System.Data.DataSet
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUserGUID", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserGUIDRequest
    ''' <summary>
    ''' GUID is typed as String, not System.Guid, so no format is checked on this side and the text
    ''' is sent as given.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public GUID As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUserGUIDResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserGUIDResponse
    ''' <summary>
    ''' This DataSet is read from the wrapper in the same way as LoginUserResult.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LoginUserGUIDResult As System.Data.DataSet
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="Login", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginRequest
    ''' <summary>
    ''' The names and Order match LoginUserRequest, but the enclosing wrapper is Login, so the
    ''' service tells the two requests apart by wrapper and Action.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public UserName As String
    ''' <summary>
    ''' Order 1 places Password after UserName, just as in LoginUserRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Password As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginResponse
    ''' <summary>
    ''' LoginResult is a 64-bit value. Storing it in an Integer under Option Strict needs an
    ''' explicit CInt, which throws OverflowException for values above 2,147,483,647.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LoginResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUserActivity", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserActivityRequest
    ''' <summary>
    ''' The four members run UserName, Password, GUID, Activity by Order 0 to 3. Inserting a field
    ''' means renumbering the members that follow it.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public UserName As String
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Password As String
    ''' <summary>
    ''' GUID is a string here as well, so it carries the same text as in LoginUserGUIDRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public GUID As String
    ''' <summary>
    ''' Activity, with Order 3, is the last element of this request.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public Activity As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginUserActivityResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginUserActivityResponse
    ''' <summary>
    ''' This is a Long, so it must be narrowed explicitly before use as an Integer.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LoginUserActivityResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginAD", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginADRequest
    ''' <summary>
    ''' LoginADRequest carries only Sender, the same as LoginUserADRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public Sender As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginADResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginADResponse
    ''' <summary>
    ''' The Long result goes in LoginADResult.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LoginADResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginGUID", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginGUIDRequest
    ''' <summary>
    ''' This is the same single GUID string that LoginUserGUIDRequest carries.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public GUID As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoginGUIDResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoginGUIDResponse
    ''' <summary>
    ''' LoginGUID returns a Long here, where LoginUserGUID returns a DataSet.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LoginGUIDResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoggedInUser", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoggedInUserRequest
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LoggedInUserResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LoggedInUserResponse
    ''' <summary>
    ''' DataType base64Binary makes XmlSerializer write the array as base64 text. For example, six
    ''' bytes become eight characters.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public LoggedInUserResult As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetObjectItem", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetObjectItemRequest
    ''' <summary>
    ''' ObjectType is an Integer here, while FBEnumerationsObjectType is based on Long. Under Option
    ''' Strict an enumeration value needs an explicit conversion, for example
    ''' CInt(FBEnumerationsObjectType.Document), which gives 6.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectType As Integer
    ''' <summary>
    ''' ObjectID is a Long, so IDs above 2,147,483,647 fit without overflow.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public ObjectID As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetObjectItemResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetObjectItemResponse
    ''' <summary>
    ''' The item comes back as base64 text and is decoded into this byte array.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public GetObjectItemResult As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetCollection", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetCollectionRequest
    ''' <summary>
    ''' ObjectType is an Integer, the same as in GetObjectItemRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectType As Integer
    ''' <summary>
    ''' Filter is sent as base64 text after ObjectType.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Filter As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetCollectionResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetCollectionResponse
    ''' <summary>
    ''' The collection returns as a DataSet, not as bytes like GetObjectItemResult.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public GetCollectionResult As System.Data.DataSet
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetObjectData", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetObjectDataRequest
    ''' <summary>
    ''' In this request ObjectType comes first, with Order 0.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectType As Integer
    ''' <summary>
    ''' ByteOffset is a Long, so offsets past 2,147,483,647 can be expressed. As a value type it is
    ''' always sent, as 0 if never set.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public ByteOffset As Long
    ''' <summary>
    ''' ByteCount is also a Long and is always sent, so leaving it unset still sends 0.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public ByteCount As Long
    ''' <summary>
    ''' ObjectID sits at Order 3 here, after both byte values, whereas SaveObjectDataRequest places
    ''' it at Order 1.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ObjectID As Long
    ''' <summary>
    ''' Sender is the last element and is written as base64 text.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Sender As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetObjectDataResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetObjectDataResponse
    ''' <summary>
    ''' The returned bytes are decoded from base64 into this array.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public GetObjectDataResult As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SaveObjectData", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SaveObjectDataRequest
    ''' <summary>
    ''' ObjectType opens SaveObjectDataRequest, the same as in GetObjectDataRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectType As Integer
    ''' <summary>
    ''' Here ObjectID comes second, before the data, unlike its position in GetObjectDataRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public ObjectID As Long
    ''' <summary>
    ''' Sender carries the bytes to store, written as base64.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Sender As Byte()
    ''' <summary>
    ''' ByteOffset is the final element here, but the second in GetObjectDataRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ByteOffset As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SaveObjectDataResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SaveObjectDataResponse
    ''' <summary>
    ''' The result is a Long, always present in the reply.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public SaveObjectDataResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SaveObjectItem", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SaveObjectItemRequest
    ''' <summary>
    ''' ObjectType is an Integer, so an enumeration value must be converted with CInt.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectType As Integer
    ''' <summary>
    ''' Sender is the only data member, and there is no ObjectID to go with it.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Sender As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SaveObjectItemResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SaveObjectItemResponse
    ''' <summary>
    ''' SaveObjectItemResult is a Long, so reading it into an Integer needs an explicit narrowing.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public SaveObjectItemResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SyncCollection", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SyncCollectionRequest
    ''' <summary>
    ''' CollSyncType is a plain Integer, not one of the enumerations declared here, so any number is
    ''' sent unchecked.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public CollSyncType As Integer
    ''' <summary>
    ''' Collection is written as base64 text with Order 1.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Collection As Byte()
    ''' <summary>
    ''' ParentObject follows Collection as a second base64 element.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public ParentObject As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SyncCollectionResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SyncCollectionResponse
    ''' <summary>
    ''' A Boolean always has a value, so the reply cannot express that no result was given. False is
    ''' sent and read like any other value.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public SyncCollectionResult As Boolean
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RunReport", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RunReportRequest
    ''' <summary>
    ''' The whole report request travels as these base64-encoded bytes.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Sender As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RunReportResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RunReportResponse
    ''' <summary>
    ''' The report comes back as a DataSet, carrying its own schema and rows.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RunReportResult As System.Data.DataSet
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RouteStart", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RouteStartRequest
    ''' <summary>
    ''' RouteType is a Long and is always sent, as 0 when unset.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RouteType As Long
    ''' <summary>
    ''' AssociateID is an Integer, so a Long ID must be narrowed with CInt, which throws above
    ''' 2,147,483,647.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public AssociateID As Integer
    ''' <summary>
    ''' ObjectType is a Long here, unlike the Integer ObjectType in GetObjectItemRequest and others.
    ''' An FBEnumerationsObjectType value therefore fits without narrowing;
    ''' CLng(FBEnumerationsObjectType.RoutedItem) is 38.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public ObjectType As Long
    ''' <summary>
    ''' ObjectID is an Integer in this request, although other requests carry it as a Long. A Long
    ''' ID must go through CInt, which throws OverflowException for values above 2,147,483,647.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ObjectID As Integer
    ''' <summary>
    ''' Message is sent with Order 4. A separate Message element comes back in RouteStartResponse.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4)>
    Public Message As String
    ''' <summary>
    ''' RouteBack is always sent, and it is False when never assigned.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=5)>
    Public RouteBack As Boolean
    ''' <summary>
    ''' Date is a value type, so an unset DueDate is still sent, as 0001-01-01T00:00:00.
    ''' XmlSerializer adds an offset or Z according to the value's Kind, so Local and Utc values for
    ''' the same moment look different on the wire.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=6)>
    Public DueDate As Date
    ''' <summary>
    ''' Originator is a Long and is the last element of RouteStartRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=7)>
    Public Originator As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RouteStartResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RouteStartResponse
    ''' <summary>
    ''' RouteStartResult comes back as base64 text and is decoded into this array.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public RouteStartResult As Byte()
    ''' <summary>
    ''' The reply's Message follows the result and is separate from the Message that was sent in the
    ''' request.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Message As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogObjectActivity", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogObjectActivityRequest
    ''' <summary>
    ''' ObjectID is an array here, unlike the single ID in LogObjectChangeRequest, so one call can
    ''' carry several IDs. All of them share the ObjectType, UserID, ActivityDate, ActivityType and
    ''' Comments that follow.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectID As Long()
    ''' <summary>
    ''' ObjectType is a Long, so an FBEnumerationsObjectType converts to it with CLng and no
    ''' overflow.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public ObjectType As Long
    ''' <summary>
    ''' A single UserID applies to every ID in the ObjectID array.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public UserID As Long
    ''' <summary>
    ''' ActivityDate follows the same Kind-dependent formatting as DueDate in RouteStartRequest, and
    ''' it is sent even when never assigned.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ActivityDate As Date
    ''' <summary>
    ''' ActivityType is a plain Integer and goes out as a number such as 2. LogObjectChangeRequest's
    ''' ActivityType is the enumeration and goes out as a name such as Edit.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4)>
    Public ActivityType As Integer
    ''' <summary>
    ''' Comments is the last element of this request.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=5)>
    Public Comments As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogObjectActivityResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogObjectActivityResponse
    ''' <summary>
    ''' A False result arrives in the same way as True, so the caller must read this field to tell
    ''' them apart.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LogObjectActivityResult As Boolean
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogObjectChange", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogObjectChangeRequest
    ''' <summary>
    ''' Only one ObjectID per call here, unlike the array in LogObjectActivityRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectID As Long
    ''' <summary>
    ''' ObjectType is typed as FBEnumerationsObjectType, so XmlSerializer writes the member name,
    ''' for example Document for 6. A number with no member, such as 19 or 61, makes serialization
    ''' throw instead of being sent.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public ObjectType As FBEnumerationsObjectType
    ''' <summary>
    ''' UserID is a Long, as in LogObjectActivityRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public UserID As Long
    ''' <summary>
    ''' ActivityType is an FBEnumerationsChangeLogType and is written by name, for example Delete
    ''' for 3. A field never assigned is sent as Unknown.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ActivityType As FBEnumerationsChangeLogType
    ''' <summary>
    ''' ObjectProperty, ValueOld and ValueNew are all strings, so the caller must turn any non-text
    ''' value into text before sending.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4)>
    Public ObjectProperty As String
    ''' <summary>
    ''' ValueOld comes before ValueNew by Order 5 and 6. Swapping those Order values would reverse
    ''' how the service reads them.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=5)>
    Public ValueOld As String
    ''' <summary>
    ''' ValueNew is the final element of LogObjectChangeRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=6)>
    Public ValueNew As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogObjectChangeResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogObjectChangeResponse
    ''' <summary>
    ''' The Boolean result is always present in the reply.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LogObjectChangeResult As Boolean
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RouteNext", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RouteNextRequest
    ''' <summary>
    ''' RoutedItemID is a Long and comes first.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RoutedItemID As Long
    ''' <summary>
    ''' Direction is a Long and is always sent, as 0 when unset.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Direction As Long
    ''' <summary>
    ''' RouteNextRequest carries both Comment and Message, as separate elements with Order 2 and 4.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public Comment As String
    ''' <summary>
    ''' ToStep is a Long sent between Comment and Message.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ToStep As Long
    ''' <summary>
    ''' Message is the last request element, and a separate Message returns in RouteNextResponse.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4)>
    Public Message As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RouteNextResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RouteNextResponse
    ''' <summary>
    ''' RouteNextResult is a Long and precedes the returned Message.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RouteNextResult As Long
    ''' <summary>
    ''' The returned Message must be read from the response, because the request's Message is not
    ''' updated.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Message As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RouteReassign", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RouteReassignRequest
    ''' <summary>
    ''' RoutedItemID comes first, as in RouteNextRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RoutedItemID As Long
    ''' <summary>
    ''' Comment is sent with Order 1.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Comment As String
    ''' <summary>
    ''' UserID is a Long and is the last element.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public UserID As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="RouteReassignResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class RouteReassignResponse
    ''' <summary>
    ''' The result is a single Long.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RouteReassignResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SetPassword", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SetPasswordRequest
    ''' <summary>
    ''' UserID is a Long, so it needs no narrowing from other Long IDs.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public UserID As Long
    ''' <summary>
    ''' Password follows UserID with Order 1.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Password As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SetPasswordResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SetPasswordResponse
    ''' <summary>
    ''' The result is a Long, always sent in the reply.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public SetPasswordResult As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SetPassword2", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SetPassword2Request
    ''' <summary>
    ''' UserID and Password have the same names and Order as in SetPasswordRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public UserID As Long
    ''' <summary>
    ''' Password keeps Order 1, just as in SetPasswordRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Password As String
    ''' <summary>
    ''' ResetPasswordExpires is a Boolean, so it is always sent, as False if never assigned.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public ResetPasswordExpires As Boolean
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="SetPassword2Response", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class SetPassword2Response
    ''' <summary>
    ''' SetPassword2Result is a Long.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public SetPassword2Result As Long
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="ExecuteCommands", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class ExecuteCommandsRequest
    ''' <summary>
    ''' Collection is the only input and travels as base64 text.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Collection As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="ExecuteCommandsResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class ExecuteCommandsResponse
    ''' <summary>
    ''' The reply is also an opaque byte array.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public ExecuteCommandsResult As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LicenseSummary", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LicenseSummaryRequest
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LicenseSummaryResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LicenseSummaryResponse
    ''' <summary>
    ''' The license summary returns as a single string.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LicenseSummaryResult As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LicenseSummarySmall", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LicenseSummarySmallRequest
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LicenseSummarySmallResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LicenseSummarySmallResponse
    ''' <summary>
    ''' This is a string, just like LicenseSummaryResult, but in its own wrapper.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LicenseSummarySmallResult As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="HTML2EFORM", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class HTML2EFORMRequest
    ''' <summary>
    ''' Data is sent as base64 text and is the only request member.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0), System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Data As Byte()
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="HTML2EFORMResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class HTML2EFORMResponse
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetValue", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetValueRequest
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="GetValueResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class GetValueResponse
    ''' <summary>
    ''' The reply is a single string.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public GetValueResult As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogActivityAudit", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogActivityAuditRequest
    ''' <summary>
    ''' ObjectID is an array, as in LogObjectActivityRequest, so one call can cover several IDs.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ObjectID As Long()
    ''' <summary>
    ''' ObjectType is a Long.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public ObjectType As Long
    ''' <summary>
    ''' One UserID applies to all IDs in the array.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public UserID As Long
    ''' <summary>
    ''' ActivityDate is formatted by its Kind and is always sent.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ActivityDate As Date
    ''' <summary>
    ''' ActionType is an Integer, written as a number.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4)>
    Public ActionType As Integer
    ''' <summary>
    ''' ActivitySource is the last element.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=5)>
    Public ActivitySource As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogActivityAuditResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogActivityAuditResponse
    ''' <summary>
    ''' The Boolean result is always present.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public LogActivityAuditResult As Boolean
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogException", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogExceptionRequest
    ''' <summary>
    ''' ErrorNumber is an Integer, so a Long code needs CInt, which throws above 2,147,483,647.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public ErrorNumber As Integer
    ''' <summary>
    ''' MessageException carries the error text.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public MessageException As String
    ''' <summary>
    ''' The lowercase first letter is part of the element name, so the field must stay
    ''' remoteStackTrace to match the service.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>
    Public remoteStackTrace As String
    ''' <summary>
    ''' ContextID is a string and is the last element.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>
    Public ContextID As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="LogExceptionResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class LogExceptionResponse
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="CallActivity", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class CallActivityRequest
    ''' <summary>
    ''' Code is an Integer and is sent first.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public Code As Integer
    ''' <summary>
    ''' Activity is a string with Order 1.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public Activity As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="CallActivityResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class CallActivityResponse
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="MultiAll_AssignToMe", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class MultiAll_AssignToMeRequest
    ''' <summary>
    ''' RoutedItemID is a Long.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RoutedItemID As Long
    ''' <summary>
    ''' The lowercase message is the element name and must keep that spelling.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public message As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="MultiAll_AssignToMeResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class MultiAll_AssignToMeResponse
    ''' <summary>
    ''' The result is a Long, placed before message.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public MultiAll_AssignToMeResult As Long
    ''' <summary>
    ''' The returned message is read here, separate from the one in the request.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public message As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="MultiAll_ReturnToAll", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class MultiAll_ReturnToAllRequest
    ''' <summary>
    ''' RoutedItemID is a Long, as in MultiAll_AssignToMeRequest.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public RoutedItemID As Long
    ''' <summary>
    ''' The lowercase message again names the element exactly.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public message As String
End Class

<System.ServiceModel.MessageContractAttribute(WrapperName:="MultiAll_ReturnToAllResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
Partial Public Class MultiAll_ReturnToAllResponse
    ''' <summary>
    ''' MultiAll_ReturnToAllResult is a Long.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>
    Public MultiAll_ReturnToAllResult As Long
    ''' <summary>
    ''' The returned message follows the Long result.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>
    Public message As String
End Class
' The service's FBEnumerations types as the message contracts carry them. Names and numbers are those of
' FBEnumerations, so a value converted by number keeps its name on the wire.
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="FBEnumerations.ObjectType", [Namespace]:="http://tempuri.org/")>
Public Enum FBEnumerationsObjectType As Long
    ''' <summary>
    ''' The six negative members run from -1 to -6. Because this enumeration is based on Long, they
    ''' pass unchanged into Long ObjectType fields, and into Integer ones after CInt, since they fit
    ''' that range.
    ''' </summary>
    Any = -1
    AnyBase = -2
    AnyBaseCollection = -3
    AnyBase_Or_Business = -4
    AnyBaseCollection_Or_Business = -5
    AnyJalneVanObject = -6
    ''' <summary>
    ''' Zero is the default of any unset field of this enumeration, so a LogObjectChangeRequest
    ''' whose ObjectType is never assigned is sent as Unknown.
    ''' </summary>
    Unknown = 0
    Business = 1
    Project = 2
    Group = 3
    ''' <summary>
    ''' For example, CType(4, FBEnumerationsObjectType) gives User, and XmlSerializer writes the
    ''' text User, not 4.
    ''' </summary>
    User = 4
    File = 5
    Document = 6
    Archive = 7
    Audit = 8
    Batch = 9
    Box = 10
    CAR = 11
    ChecklistItem = 12
    Checkout = 13
    Divider = 14
    DocLocation = 15
    DocumentRel = 16
    DocumentSec = 17
    DocumentSig = 18
    ''' <summary>
    ''' The numbering skips 19, so CType(19, FBEnumerationsObjectType) has no name and cannot be
    ''' written by XmlSerializer. Eform keeps 20.
    ''' </summary>
    Eform = 20
    EformData = 21
    EformDetail = 22
    ExtraData = 23
    Field = 24
    CheckListDef = 25
    FileLabel = 26
    Label = 27
    Monitor = 28
    Overlay = 29
    Password = 30
    Reason = 31
    Request = 32
    Route = 33
    RouteStep = 34
    RouteStepTask = 35
    Separator = 36
    Stamp = 37
    RoutedItem = 38
    Annotation = 39
    ExtendedProperty = 40
    Server = 41
    Setting = 42
    ''' <summary>
    ''' AnnotationCollection takes 43, and ExtendedPropertyCollection, ServerCollection and
    ''' SettingCollection are their single members plus 41. No single arithmetic rule maps every
    ''' single member to its collection.
    ''' </summary>
    AnnotationCollection = 43
    ProjectCollection = 44
    GroupCollection = 45
    UserCollection = 46
    FileCollection = 47
    DocumentCollection = 48
    ArchiveCollection = 49
    AuditCollection = 50
    BatchCollection = 51
    BoxCollection = 52
    CARCollection = 53
    ChecklistItemCollection = 54
    CheckoutCollection = 55
    DividerCollection = 56
    DocLocationCollection = 57
    DocumentRelCollection = 58
    DocumentSecCollection = 59
    DocumentSigCollection = 60
    ''' <summary>
    ''' 61 has no member. From Project to RoutedItem each collection is its single member plus 42,
    ''' for example Eform 20 and EformCollection 62.
    ''' </summary>
    EformCollection = 62
    EformDataCollection = 63
    EformDetailCollection = 64
    ExtraDataCollection = 65
    FieldCollection = 66
    ChecklistDefCollection = 67
    FileLabelCollection = 68
    LabelCollection = 69
    MonitorCollection = 70
    OverlayCollection = 71
    PasswordCollection = 72
    ReasonCollection = 73
    RequestCollection = 74
    RouteCollection = 75
    RouteStepCollection = 76
    RouteStepTaskCollection = 77
    SeparatorCollection = 78
    StampCollection = 79
    RoutedItemCollection = 80
    ExtendedPropertyCollection = 81
    ServerCollection = 82
    SettingCollection = 83
    ''' <summary>
    ''' Plugin and the members after it are numbered in pairs that follow the listed values, not the
    ''' +42 pattern above.
    ''' </summary>
    Plugin = 84
    PluginCollection = 85
    Report = 86
    ReportCollection = 87
    ReportParm = 88
    ReportParmCollection = 89
    Vendor = 90
    VendorCollection = 91
    EformProcess = 92
    EformProcessCollection = 93
    EformProcessStep = 94
    EformProcessStepCollection = 95
    EformGroup = 96
    EformGroupCollection = 97
    FileSecurity = 98
    FileSecurityCollection = 99
    FieldSecurity = 100
    FieldSecurityCollection = 101
    ReportSort = 102
    ReportSortCollection = 103
    Chain = 104
    ChainCollection = 105
    ChainModule = 106
    ChainModuleCollection = 107
    RouteStepFieldUpdate = 108
    RouteStepFieldUpdateCollection = 109
    Word = 110
    WordCollection = 111
    Clipboard = 112
    Login = 113
    Search = 114
    DocumentNote = 115
    Page = 116
    PageCollection = 117
    RouteStepChecklist = 118
    RouteStepChecklistCollection = 119
    Scope = 120
    ScopeCollection = 121
    Widget = 122
    WidgetCollection = 123
    ProcessRouteRevision = 124
    ProcessRouteRevisionCollection = 125
    ScheduledJob = 126
    ScheduledJobCollection = 127
    ScheduledJobExec = 128
    ScheduledJobExecCollection = 129
    RecycleBin = 130
    ServerGroup = 131
    ServerGroupCollection = 132
    AutomationEvent = 133
    AutomationEventCollection = 134
    RoutePath = 135
    RoutePathCollection = 136
    Template = 137
    TemplateCollection = 138
    FBRegexPattern = 139
    FBRegexPatternCollection = 140
    UserGridSetting = 141
    UserGridSettingsCollection = 142
    FormToken = 143
    FormTokenCollection = 144
    Dashboard = 145
    DashboardCollection = 146
    SearchPortalField = 147
    SearchPortalFieldCollection = 148
    SearchPortalAccessCode = 149
    SearchPortalAccessCodeCollection = 150
    UserSetting = 151
    UserSettingsCollection = 152
    Integration = 153
    IntegrationCollection = 154
    IntegrationResource = 155
    IntegrationResourceCollection = 156
    IntegrationParam = 157
    IntegrationParamCollection = 158
    ''' <summary>
    ''' Numbers 159 to 164 have no members, so IntegrationParamCollection at 158 is followed
    ''' directly by Policy at 165.
    ''' </summary>
    Policy = 165
    PolicyCollection = 166
    PolicyRule = 167
    PolicyRuleCollection = 168
    Record = 169
    RecordCollection = 170
    RecordNotification = 171
    RecordNotificationCollection = 172
    FormsReportingField = 173
    FormsReportingFieldCollection = 174
    FileRelation = 175
    FileRelationCollection = 176
    VisualReport = 177
    VisualReportCollection = 178
    ''' <summary>
    ''' Here the collection member has the lower number, 179, and FormsReportStructure the higher,
    ''' 180. The Item and Config pairs below do the same, so the order within a pair cannot be
    ''' assumed.
    ''' </summary>
    FormsReportStructureCollection = 179
    FormsReportStructure = 180
    FormsReportStructureItemCollection = 181
    FormsReportStructureItem = 182
    FormsReportStructureConfigCollection = 183
    FormsReportStructureConfig = 184
    EncryptionStatus = 185
    FileIndexes = 186
    ''' <summary>
    ''' 187 has no member.
    ''' </summary>
    SubDivider = 188
    SubDividerCollection = 189
    DevKey = 190
    DevKeyCollection = 191
    DevKeyMonitoring = 192
    DevKeyMonitoringCollection = 193
    ErrorLogEntry = 194
    FBSamlConfiguration = 195
    FBSamlConfigurationCollection = 196
    SecurityHeader = 197
    SecurityHeaderCollection = 198
    FileTransfer = 199
    DocumentComment = 200
    DocumentCommentCollection = 201
    FileComment = 202
    FileCommentCollection = 203
    AnonVisit = 204
    AnonVisitCollection = 205
    AnonVisitStatus = 206
    AnonVisitStatusCollection = 207
    AnonFormHist = 208
    AnonFormHistCollection = 209
    AnonFormHistStatus = 210
    AnonFormHistStatusCollection = 211
    ''' <summary>
    ''' This member is declared before 212 but numbered 226. A member added with no value takes one
    ''' more than the member above it, so one inserted right after AnonFormHistStatusCollection
    ''' would get 212 and share it with AnonResetPasswordToken.
    ''' </summary>
    AnonFormData = 226
    AnonFormDataCollection = 227
    AnonResetPasswordToken = 212
    AnonResetPasswordTokenCollection = 213
    IPAddressRange = 214
    IPAddressRangeCollection = 215
    ExternalDocument = 216
    ExternalDocumentCollection = 217
    ADSyncAdmins = 218
    ADSyncGroups = 219
    FileCopyRelationship = 220
    FileCopyRelationshipCollection = 221
    FileCopyRelationshipMatch = 222
    FileCopyRelationshipMatchCollection = 223
    FileCopyRelationshipMapping = 224
    FileCopyRelationshipMappingCollection = 225
    ''' <summary>
    ''' There is a jump from 227 to 256, so values 228 to 255 have no names.
    ''' </summary>
    DataType = 256
    DataTypeCollection = 257
    ''' <summary>
    ''' 258 to 267 are unused.
    ''' </summary>
    FormCategory = 268
    FormCategoryCollection = 269
End Enum

''' <summary>
''' TypeName keeps the dotted name so the schema type matches the service. This enumeration has no
''' As clause, so its base is Integer, unlike the Long base of FBEnumerationsObjectType.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="FBEnumerations.ChangeLogType", [Namespace]:="http://tempuri.org/")>
Public Enum FBEnumerationsChangeLogType
    ''' <summary>
    ''' Unknown is the value of an unassigned ActivityType in LogObjectChangeRequest, so forgetting
    ''' to set it sends Unknown rather than failing.
    ''' </summary>
    Unknown = 0
    ''' <summary>
    ''' XmlSerializer writes these names as text, so renaming Add would change what the service
    ''' receives even though the number stays 1.
    ''' </summary>
    Add = 1
    Edit = 2
    Delete = 3
    View = 4
    Move = 5
    ''' <summary>
    ''' Success and Failure are separate members, 6 and 7, so each is sent under its own name.
    ''' </summary>
    Success = 6
    Failure = 7
    Export = 8
    Search = 9
    Email = 10
    Print = 11
    Submission = 12
    Enabled = 13
    Disabled = 14
    ADSync = 15
    ''' <summary>
    ''' The four OCR members take 16 to 19 in sequence.
    ''' </summary>
    OCRQueued = 16
    OCRCompleted = 17
    OCRError = 18
    ''' <summary>
    ''' Values run without gaps from 0 to 19, so any Integer outside that range, such as 20, has no
    ''' name and XmlSerializer cannot write it.
    ''' </summary>
    OCRUnable = 19
End Enum
