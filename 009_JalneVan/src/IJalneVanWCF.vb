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
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserAD", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserADResponse")>  _
    Function LoginUserADAsync(ByVal request As LoginUserADRequest) As System.Threading.Tasks.Task(Of LoginUserADResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserGUID", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserGUIDResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginUserGUID(ByVal request As LoginUserGUIDRequest) As LoginUserGUIDResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserGUID", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserGUIDResponse")>  _
    Function LoginUserGUIDAsync(ByVal request As LoginUserGUIDRequest) As System.Threading.Tasks.Task(Of LoginUserGUIDResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Login", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function Login(ByVal request As LoginRequest) As LoginResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/Login", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginResponse")>  _
    Function LoginAsync(ByVal request As LoginRequest) As System.Threading.Tasks.Task(Of LoginResponse)
    
    ''' <summary>
    ''' LoginUserActivity has its own Action and request type. The service does not reach it through
    ''' LoginUser.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserActivityResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginUserActivity(ByVal request As LoginUserActivityRequest) As LoginUserActivityResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginUserActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginUserActivityResponse")>  _
    Function LoginUserActivityAsync(ByVal request As LoginUserActivityRequest) As System.Threading.Tasks.Task(Of LoginUserActivityResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginAD", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginADResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginAD(ByVal request As LoginADRequest) As LoginADResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginAD", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginADResponse")>  _
    Function LoginADAsync(ByVal request As LoginADRequest) As System.Threading.Tasks.Task(Of LoginADResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoginGUID", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoginGUIDResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoginGUID(ByVal request As LoginGUIDRequest) As LoginGUIDResponse
    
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
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoggedInUser", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoggedInUserResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LoggedInUser(ByVal request As LoggedInUserRequest) As LoggedInUserResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LoggedInUser", ReplyAction:="http://tempuri.org/IJalneVanWCF/LoggedInUserResponse")>  _
    Function LoggedInUserAsync(ByVal request As LoggedInUserRequest) As System.Threading.Tasks.Task(Of LoggedInUserResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectItemResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetObjectItem(ByVal request As GetObjectItemRequest) As GetObjectItemResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectItemResponse")>  _
    Function GetObjectItemAsync(ByVal request As GetObjectItemRequest) As System.Threading.Tasks.Task(Of GetObjectItemResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetCollection", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetCollectionResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetCollection(ByVal request As GetCollectionRequest) As GetCollectionResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetCollection", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetCollectionResponse")>  _
    Function GetCollectionAsync(ByVal request As GetCollectionRequest) As System.Threading.Tasks.Task(Of GetCollectionResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectDataResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetObjectData(ByVal request As GetObjectDataRequest) As GetObjectDataResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetObjectDataResponse")>  _
    Function GetObjectDataAsync(ByVal request As GetObjectDataRequest) As System.Threading.Tasks.Task(Of GetObjectDataResponse)
    
    ''' <summary>
    ''' SaveObjectData and SaveObjectItem are distinct operations, and each request type is bound to
    ''' its own Action. A request built for one cannot be sent through the other.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectDataResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SaveObjectData(ByVal request As SaveObjectDataRequest) As SaveObjectDataResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectData", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectDataResponse")>  _
    Function SaveObjectDataAsync(ByVal request As SaveObjectDataRequest) As System.Threading.Tasks.Task(Of SaveObjectDataResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectItemResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SaveObjectItem(ByVal request As SaveObjectItemRequest) As SaveObjectItemResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SaveObjectItem", ReplyAction:="http://tempuri.org/IJalneVanWCF/SaveObjectItemResponse")>  _
    Function SaveObjectItemAsync(ByVal request As SaveObjectItemRequest) As System.Threading.Tasks.Task(Of SaveObjectItemResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SyncCollection", ReplyAction:="http://tempuri.org/IJalneVanWCF/SyncCollectionResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SyncCollection(ByVal request As SyncCollectionRequest) As SyncCollectionResponse
    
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
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RunReport", ReplyAction:="http://tempuri.org/IJalneVanWCF/RunReportResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RunReport(ByVal request As RunReportRequest) As RunReportResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RunReport", ReplyAction:="http://tempuri.org/IJalneVanWCF/RunReportResponse")>  _
    Function RunReportAsync(ByVal request As RunReportRequest) As System.Threading.Tasks.Task(Of RunReportResponse)
    
    ''' <summary>
    ''' RouteStart, RouteNext and RouteReassign use request objects, while RouteCancel takes a bare
    ''' ID. The two styles produce differently shaped messages and cannot be swapped.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteStart", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteStartResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteStart(ByVal request As RouteStartRequest) As RouteStartResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteStart", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteStartResponse")>  _
    Function RouteStartAsync(ByVal request As RouteStartRequest) As System.Threading.Tasks.Task(Of RouteStartResponse)
    
    ''' <summary>
    ''' RoutedItemID travels as an element of that exact name. The Boolean result behaves as it does
    ''' for DeleteObjectItem.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteCancel", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteCancelResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteCancel(ByVal RoutedItemID As Long) As Boolean
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteCancel", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteCancelResponse")>  _
    Function RouteCancelAsync(ByVal RoutedItemID As Long) As System.Threading.Tasks.Task(Of Boolean)
    
    ''' <summary>
    ''' The logging operations are request-reply, not one-way. Each call waits for the service and
    ''' can throw, so logging on a failure path can raise a second exception.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectActivityResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogObjectActivity(ByVal request As LogObjectActivityRequest) As LogObjectActivityResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectActivityResponse")>  _
    Function LogObjectActivityAsync(ByVal request As LogObjectActivityRequest) As System.Threading.Tasks.Task(Of LogObjectActivityResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectChange", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectChangeResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogObjectChange(ByVal request As LogObjectChangeRequest) As LogObjectChangeResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogObjectChange", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogObjectChangeResponse")>  _
    Function LogObjectChangeAsync(ByVal request As LogObjectChangeRequest) As System.Threading.Tasks.Task(Of LogObjectChangeResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteNext", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteNextResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteNext(ByVal request As RouteNextRequest) As RouteNextResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteNext", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteNextResponse")>  _
    Function RouteNextAsync(ByVal request As RouteNextRequest) As System.Threading.Tasks.Task(Of RouteNextResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteReassign", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteReassignResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function RouteReassign(ByVal request As RouteReassignRequest) As RouteReassignResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/RouteReassign", ReplyAction:="http://tempuri.org/IJalneVanWCF/RouteReassignResponse")>  _
    Function RouteReassignAsync(ByVal request As RouteReassignRequest) As System.Threading.Tasks.Task(Of RouteReassignResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPasswordResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SetPassword(ByVal request As SetPasswordRequest) As SetPasswordResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPasswordResponse")>  _
    Function SetPasswordAsync(ByVal request As SetPasswordRequest) As System.Threading.Tasks.Task(Of SetPasswordResponse)
    
    ''' <summary>
    ''' SetPassword2 is a separate operation, not an overload. WCF requires operation names to be
    ''' unique within a contract, and this one has its own Action and request type.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword2", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPassword2Response"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function SetPassword2(ByVal request As SetPassword2Request) As SetPassword2Response
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/SetPassword2", ReplyAction:="http://tempuri.org/IJalneVanWCF/SetPassword2Response")>  _
    Function SetPassword2Async(ByVal request As SetPassword2Request) As System.Threading.Tasks.Task(Of SetPassword2Response)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/ExecuteCommands", ReplyAction:="http://tempuri.org/IJalneVanWCF/ExecuteCommandsResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function ExecuteCommands(ByVal request As ExecuteCommandsRequest) As ExecuteCommandsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/ExecuteCommands", ReplyAction:="http://tempuri.org/IJalneVanWCF/ExecuteCommandsResponse")>  _
    Function ExecuteCommandsAsync(ByVal request As ExecuteCommandsRequest) As System.Threading.Tasks.Task(Of ExecuteCommandsResponse)
    
    ''' <summary>
    ''' LicenseSummary and LicenseSummarySmall have separate request and response types, so one
    ''' response cannot be read as the other.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummary", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummaryResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LicenseSummary(ByVal request As LicenseSummaryRequest) As LicenseSummaryResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummary", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummaryResponse")>  _
    Function LicenseSummaryAsync(ByVal request As LicenseSummaryRequest) As System.Threading.Tasks.Task(Of LicenseSummaryResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmall", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmallResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LicenseSummarySmall(ByVal request As LicenseSummarySmallRequest) As LicenseSummarySmallResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmall", ReplyAction:="http://tempuri.org/IJalneVanWCF/LicenseSummarySmallResponse")>  _
    Function LicenseSummarySmallAsync(ByVal request As LicenseSummarySmallRequest) As System.Threading.Tasks.Task(Of LicenseSummarySmallResponse)
    
    ''' <summary>
    ''' The Action strings repeat the name exactly, digit and capitals included, and the service
    ''' must expose HTML2EFORM under that spelling.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/HTML2EFORM", ReplyAction:="http://tempuri.org/IJalneVanWCF/HTML2EFORMResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function HTML2EFORM(ByVal request As HTML2EFORMRequest) As HTML2EFORMResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/HTML2EFORM", ReplyAction:="http://tempuri.org/IJalneVanWCF/HTML2EFORMResponse")>  _
    Function HTML2EFORMAsync(ByVal request As HTML2EFORMRequest) As System.Threading.Tasks.Task(Of HTML2EFORMResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetValue", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetValueResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function GetValue(ByVal request As GetValueRequest) As GetValueResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/GetValue", ReplyAction:="http://tempuri.org/IJalneVanWCF/GetValueResponse")>  _
    Function GetValueAsync(ByVal request As GetValueRequest) As System.Threading.Tasks.Task(Of GetValueResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogActivityAudit", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogActivityAuditResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogActivityAudit(ByVal request As LogActivityAuditRequest) As LogActivityAuditResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogActivityAudit", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogActivityAuditResponse")>  _
    Function LogActivityAuditAsync(ByVal request As LogActivityAuditRequest) As System.Threading.Tasks.Task(Of LogActivityAuditResponse)
    
    ''' <summary>
    ''' If the channel itself is failing, this call throws too. A catch block that reports through
    ''' LogException therefore needs its own handling around the call.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogException", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogExceptionResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function LogException(ByVal request As LogExceptionRequest) As LogExceptionResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/LogException", ReplyAction:="http://tempuri.org/IJalneVanWCF/LogExceptionResponse")>  _
    Function LogExceptionAsync(ByVal request As LogExceptionRequest) As System.Threading.Tasks.Task(Of LogExceptionResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/CallActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/CallActivityResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function CallActivity(ByVal request As CallActivityRequest) As CallActivityResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/CallActivity", ReplyAction:="http://tempuri.org/IJalneVanWCF/CallActivityResponse")>  _
    Function CallActivityAsync(ByVal request As CallActivityRequest) As System.Threading.Tasks.Task(Of CallActivityResponse)
    
    ''' <summary>
    ''' The underscore is part of the operation name and of both Action strings. MultiAll_AssignToMe
    ''' and MultiAll_ReturnToAll must keep that spelling to match the service.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMe", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMeResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function MultiAll_AssignToMe(ByVal request As MultiAll_AssignToMeRequest) As MultiAll_AssignToMeResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMe", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_AssignToMeResponse")>  _
    Function MultiAll_AssignToMeAsync(ByVal request As MultiAll_AssignToMeRequest) As System.Threading.Tasks.Task(Of MultiAll_AssignToMeResponse)
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAll", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAllResponse"),  _
     System.ServiceModel.XmlSerializerFormatAttribute()>  _
    Function MultiAll_ReturnToAll(ByVal request As MultiAll_ReturnToAllRequest) As MultiAll_ReturnToAllResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAll", ReplyAction:="http://tempuri.org/IJalneVanWCF/MultiAll_ReturnToAllResponse")>  _
    Function MultiAll_ReturnToAllAsync(ByVal request As MultiAll_ReturnToAllRequest) As System.Threading.Tasks.Task(Of MultiAll_ReturnToAllResponse)
    
End Interface
