' Acts as a SOAP client for a remote validation web service. Each remote operation has one
' blocking method that calls Invoke and unpacks the returned object array. It also has two Async
' overloads that call InvokeAsync and send the completion through a private handler, which raises
' a public Completed event. The constructor reads the endpoint address from application settings.
' The shadowing Url and UseDefaultCredentials properties share the
' useDefaultCredentialsSetExplicitly flag, so default credentials that were turned on
' automatically for a local endpoint are turned off again when the address moves away, unless the
' caller set them directly.
Option Strict Off
Option Explicit On

Imports JalneVan
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.ValidateService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ValidateServiceSoap", [Namespace]:="http://www.jalnevan.com/misc/ValidateService.asmx")>  _
    Partial Public Class ValidateService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each SendOrPostCallback field holds the completion delegate that InvokeAsync gets for
        ''' one operation. It stays Nothing until the first Async call for that operation assigns
        ''' it. After that the same delegate is reused, so every async call of that operation ends
        ''' in the same private handler.
        ''' </summary>
        Private ValidateCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ValidateCheckNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ValidateCheck71OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ValidateCheck72OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ValidateCheck73OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDevKeysOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RecordNoMatchOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned on default credentials by itself for a local
        ''' endpoint. It becomes true once credentials are assigned through the shadowing property
        ''' or the first address is not local. The Url setter reads it to decide whether to undo the
        ''' automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The address from settings is assigned through the shadowing Url property, so the
            ' setter's credential check runs on it. A value that is not an absolute URI makes the
            ' Uri constructor in IsLocalFileSystemWebService throw here.
            Me.Url = Global.JalneVan.My.MySettings.Default.JalneVan_ValidateService_ValidateService
            ' A local endpoint means host localhost on port 1024 or higher, for example
            ' localhost:8080. For such an endpoint, default credentials are turned on
            ' automatically.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above, because the shadowing UseDefaultCredentials
                ' setter sets the flag to true. Clearing it afterwards marks the credentials as
                ' chosen automatically, which makes them eligible for reset when the address
                ' changes.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local address the flag is set to true, so later Url changes never
                ' touch UseDefaultCredentials. It keeps whatever value the base class or the
                ' caller gives it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving away from a local endpoint can undo credentials that
        ''' were turned on automatically. Code holding the object through a base-class reference
        ''' bypasses this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The reset needs all three conditions. The current address is local, the
                ' credentials were set automatically, and the new address is not local. Example:
                ' the current address is localhost:8080, the flag is false, and the new address is
                ' a remote host on port 80, so credentials go off. Going from localhost:8080 to
                ' localhost:9000 keeps them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes through MyBase rather than Me, so the flag stays false. Going
                    ' through the shadowing setter would set the flag to true and stop any later
                    ' automatic handling.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment through this class, including the
        ''' constructor's, records that credentials were chosen deliberately.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once this is true, the Url setter never clears the credentials again for the
                ' lifetime of the object.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event fires once per finished async call of its operation, whether it
        ''' succeeded, failed or was cancelled. It fires only if at least one handler is attached at
        ''' that moment.
        ''' </summary>
        Public Event ValidateCheckCompleted As ValidateCheckCompletedEventHandler
        
        Public Event ValidateCheckNewCompleted As ValidateCheckNewCompletedEventHandler
        
        Public Event ValidateCheck71Completed As ValidateCheck71CompletedEventHandler
        
        Public Event ValidateCheck72Completed As ValidateCheck72CompletedEventHandler
        
        Public Event ValidateCheck73Completed As ValidateCheck73CompletedEventHandler
        
        Public Event GetDevKeysCompleted As GetDevKeysCompletedEventHandler
        
        Public Event RecordNoMatchCompleted As RecordNoMatchCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. ReturnMessage is sent as the first request parameter and then overwritten
        ''' with the reply's value, so the caller's string is both input and output.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/ValidateService.asmx/ValidateCheck", RequestNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateCheck(ByRef ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String) As Boolean
            ' Invoke blocks until the reply arrives. It returns the return value at index 0,
            ' followed by the ByRef values in declaration order, so index 1 is ReturnMessage. A
            ' fault from the service surfaces as an exception here, and ReturnMessage is left
            ' unchanged.
            Dim results() As Object = Me.Invoke("ValidateCheck", New Object() {ReturnMessage, Hash, AttemptDate, Version, DBInstance})
            ReturnMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the completion event cannot be told apart from other
        ''' calls in flight by state.
        ''' </summary>
        Public Overloads Sub ValidateCheckAsync(ByVal ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String)
            Me.ValidateCheckAsync(ReturnMessage, Hash, AttemptDate, Version, DBInstance, Nothing)
        End Sub
        
        Public Overloads Sub ValidateCheckAsync(ByVal ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal userState As Object)
            ' The delegate is created only on the first async call and kept in the field for later
            ' calls.
            If (Me.ValidateCheckOperationCompleted Is Nothing) Then
                Me.ValidateCheckOperationCompleted = AddressOf Me.OnValidateCheckOperationCompleted
            End If
            ' InvokeAsync returns at once. ReturnMessage is ByVal here, so the reply's text
            ' reaches the caller only through the event arguments and never through this
            ' parameter.
            Me.InvokeAsync("ValidateCheck", New Object() {ReturnMessage, Hash, AttemptDate, Version, DBInstance}, Me.ValidateCheckOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs from the base class and copies its Results, Error,
        ''' Cancelled and UserState into the operation-specific event-args type. Reading the result
        ''' is left to whoever handles the event.
        ''' </summary>
        Private Sub OnValidateCheckOperationCompleted(ByVal arg As Object)
            ' ValidateCheckCompletedEvent is the hidden backing field that Visual Basic creates
            ' for the event. It is Nothing when no handler is attached, and then the completed
            ' result is simply dropped.
            If (Not (Me.ValidateCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ValidateCheckCompleted(Me, New ValidateCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as ValidateCheck, with six Integer counts added after DBInstance. The object
        ''' array must list the arguments in the declared parameter order, because Invoke maps them
        ''' to the request's parameters by position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/ValidateService.asmx/ValidateCheckNew", RequestNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateCheckNew(ByRef ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer) As Boolean
            Dim results() As Object = Me.Invoke("ValidateCheckNew", New Object() {ReturnMessage, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount})
            ReturnMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Convenience overload that forwards with a userState of Nothing.
        ''' </summary>
        Public Overloads Sub ValidateCheckNewAsync(ByVal ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer)
            Me.ValidateCheckNewAsync(ReturnMessage, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount, Nothing)
        End Sub
        
        Public Overloads Sub ValidateCheckNewAsync(ByVal ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer, ByVal userState As Object)
            If (Me.ValidateCheckNewOperationCompleted Is Nothing) Then
                Me.ValidateCheckNewOperationCompleted = AddressOf Me.OnValidateCheckNewOperationCompleted
            End If
            ' Passes the same eleven values in the same order as the blocking method. Adding a
            ' parameter means changing the signature, both Async overloads and this array
            ' together.
            Me.InvokeAsync("ValidateCheckNew", New Object() {ReturnMessage, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount}, Me.ValidateCheckNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnValidateCheckNewOperationCompleted(ByVal arg As Object)
            ' Results are dropped when ValidateCheckNewCompleted has no subscribers.
            If (Not (Me.ValidateCheckNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ValidateCheckNewCompleted(Me, New ValidateCheckNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Adds the BPA string as the last parameter, after ErrorCount. Otherwise it works like
        ''' ValidateCheckNew: the Boolean result is at index 0 and ReturnMessage at index 1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/ValidateService.asmx/ValidateCheck71", RequestNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateCheck71(ByRef ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String) As Boolean
            Dim results() As Object = Me.Invoke("ValidateCheck71", New Object() {ReturnMessage, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount, BPA})
            ReturnMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ValidateCheck71Async(ByVal ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String)
            Me.ValidateCheck71Async(ReturnMessage, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount, BPA, Nothing)
        End Sub
        
        Public Overloads Sub ValidateCheck71Async(ByVal ReturnMessage As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String, ByVal userState As Object)
            If (Me.ValidateCheck71OperationCompleted Is Nothing) Then
                Me.ValidateCheck71OperationCompleted = AddressOf Me.OnValidateCheck71OperationCompleted
            End If
            ' BPA stays last in the array, matching the signature of the blocking ValidateCheck71.
            Me.InvokeAsync("ValidateCheck71", New Object() {ReturnMessage, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount, BPA}, Me.ValidateCheck71OperationCompleted, userState)
        End Sub
        
        Private Sub OnValidateCheck71OperationCompleted(ByVal arg As Object)
            ' Results are dropped when ValidateCheck71Completed has no subscribers.
            If (Not (Me.ValidateCheck71CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ValidateCheck71Completed(Me, New ValidateCheck71CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The first operation with two ByRef values, ReturnMessage and RecMan. Both are sent in
        ''' the request and replaced from the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/ValidateService.asmx/ValidateCheck72", RequestNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateCheck72(ByRef ReturnMessage As String, ByRef RecMan As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String) As Boolean
            ' RecMan comes second in the array, right after ReturnMessage, matching its position
            ' in the signature.
            Dim results() As Object = Me.Invoke("ValidateCheck72", New Object() {ReturnMessage, RecMan, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount, BPA})
            ReturnMessage = CType(results(1),String)
            ' The reply's ByRef values follow the return value in declaration order, so results(1)
            ' is ReturnMessage and results(2) is RecMan. Swapping the parameters in the signature
            ' would swap these indexes.
            RecMan = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ValidateCheck72Async(ByVal ReturnMessage As String, ByVal RecMan As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String)
            Me.ValidateCheck72Async(ReturnMessage, RecMan, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount, BPA, Nothing)
        End Sub
        
        Public Overloads Sub ValidateCheck72Async(ByVal ReturnMessage As String, ByVal RecMan As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String, ByVal userState As Object)
            If (Me.ValidateCheck72OperationCompleted Is Nothing) Then
                Me.ValidateCheck72OperationCompleted = AddressOf Me.OnValidateCheck72OperationCompleted
            End If
            ' In the async form, RecMan, like ReturnMessage, is ByVal and only sent. Its reply
            ' value is available only from the event arguments.
            Me.InvokeAsync("ValidateCheck72", New Object() {ReturnMessage, RecMan, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, ErrorCount, BPA}, Me.ValidateCheck72OperationCompleted, userState)
        End Sub
        
        Private Sub OnValidateCheck72OperationCompleted(ByVal arg As Object)
            If (Not (Me.ValidateCheck72CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ValidateCheck72Completed(Me, New ValidateCheck72CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like ValidateCheck72, but LicenseCount sits between GroupCount and ErrorCount rather
        ''' than at the end. Mixing up these two adjacent Integer parameters would not cause a
        ''' compile error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/ValidateService.asmx/ValidateCheck73", RequestNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateCheck73(ByRef ReturnMessage As String, ByRef RecMan As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal LicenseCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String) As Boolean
            ' LicenseCount is at index 11 of this array, so ErrorCount moves to index 12 and BPA
            ' to index 13.
            Dim results() As Object = Me.Invoke("ValidateCheck73", New Object() {ReturnMessage, RecMan, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, LicenseCount, ErrorCount, BPA})
            ReturnMessage = CType(results(1),String)
            RecMan = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ValidateCheck73Async(ByVal ReturnMessage As String, ByVal RecMan As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal LicenseCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String)
            Me.ValidateCheck73Async(ReturnMessage, RecMan, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, LicenseCount, ErrorCount, BPA, Nothing)
        End Sub
        
        Public Overloads Sub ValidateCheck73Async(ByVal ReturnMessage As String, ByVal RecMan As String, ByVal Hash As String, ByVal AttemptDate As Date, ByVal Version As String, ByVal DBInstance As String, ByVal FileCount As Integer, ByVal DocumentCount As Integer, ByVal UserCount As Integer, ByVal ProjectCount As Integer, ByVal GroupCount As Integer, ByVal LicenseCount As Integer, ByVal ErrorCount As Integer, ByVal BPA As String, ByVal userState As Object)
            If (Me.ValidateCheck73OperationCompleted Is Nothing) Then
                Me.ValidateCheck73OperationCompleted = AddressOf Me.OnValidateCheck73OperationCompleted
            End If
            ' Keeps the same argument order as the blocking ValidateCheck73, including
            ' LicenseCount before ErrorCount.
            Me.InvokeAsync("ValidateCheck73", New Object() {ReturnMessage, RecMan, Hash, AttemptDate, Version, DBInstance, FileCount, DocumentCount, UserCount, ProjectCount, GroupCount, LicenseCount, ErrorCount, BPA}, Me.ValidateCheck73OperationCompleted, userState)
        End Sub
        
        Private Sub OnValidateCheck73OperationCompleted(ByVal arg As Object)
            ' Results are dropped when ValidateCheck73Completed has no subscribers.
            If (Not (Me.ValidateCheck73CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ValidateCheck73Completed(Me, New ValidateCheck73CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation here with no ByRef parameters. The whole reply is the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/ValidateService.asmx/GetDevKeys", RequestNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDevKeys(ByVal licenseHash As String, ByVal subdomain As String) As DevKey()
            Dim results() As Object = Me.Invoke("GetDevKeys", New Object() {licenseHash, subdomain})
            ' Index 0 holds the deserialized array of DevKey. Nothing else comes back, so no other
            ' indexes are read.
            Return CType(results(0),DevKey())
        End Function
        
        Public Overloads Sub GetDevKeysAsync(ByVal licenseHash As String, ByVal subdomain As String)
            Me.GetDevKeysAsync(licenseHash, subdomain, Nothing)
        End Sub
        
        Public Overloads Sub GetDevKeysAsync(ByVal licenseHash As String, ByVal subdomain As String, ByVal userState As Object)
            If (Me.GetDevKeysOperationCompleted Is Nothing) Then
                Me.GetDevKeysOperationCompleted = AddressOf Me.OnGetDevKeysOperationCompleted
            End If
            ' Sends licenseHash and subdomain in the same order as the blocking GetDevKeys.
            Me.InvokeAsync("GetDevKeys", New Object() {licenseHash, subdomain}, Me.GetDevKeysOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDevKeysOperationCompleted(ByVal arg As Object)
            ' Results are dropped when GetDevKeysCompleted has no subscribers.
            If (Not (Me.GetDevKeysCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDevKeysCompleted(Me, New GetDevKeysCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends contact and purchase details along with Hash and ValLogID. ReturnMessage is both
        ''' sent and read back, and the Boolean result is at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/ValidateService.asmx/RecordNoMatch", RequestNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/ValidateService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecordNoMatch(ByRef ReturnMessage As String, ByVal Hash As String, ByVal ValLogID As Integer, ByVal ClientName As String, ByVal ContactFirstName As String, ByVal ContactLastName As String, ByVal ContactEmail As String, ByVal ContactPhone As String, ByVal PurchaseReseller As String, ByVal PurchaseDate As Date) As Boolean
            ' The ten values must stay in signature order. ValLogID is the only Integer, and
            ' PurchaseDate is the only Date, placed last.
            Dim results() As Object = Me.Invoke("RecordNoMatch", New Object() {ReturnMessage, Hash, ValLogID, ClientName, ContactFirstName, ContactLastName, ContactEmail, ContactPhone, PurchaseReseller, PurchaseDate})
            ' Index 1 is the only ByRef value in the reply.
            ReturnMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub RecordNoMatchAsync(ByVal ReturnMessage As String, ByVal Hash As String, ByVal ValLogID As Integer, ByVal ClientName As String, ByVal ContactFirstName As String, ByVal ContactLastName As String, ByVal ContactEmail As String, ByVal ContactPhone As String, ByVal PurchaseReseller As String, ByVal PurchaseDate As Date)
            Me.RecordNoMatchAsync(ReturnMessage, Hash, ValLogID, ClientName, ContactFirstName, ContactLastName, ContactEmail, ContactPhone, PurchaseReseller, PurchaseDate, Nothing)
        End Sub
        
        Public Overloads Sub RecordNoMatchAsync(ByVal ReturnMessage As String, ByVal Hash As String, ByVal ValLogID As Integer, ByVal ClientName As String, ByVal ContactFirstName As String, ByVal ContactLastName As String, ByVal ContactEmail As String, ByVal ContactPhone As String, ByVal PurchaseReseller As String, ByVal PurchaseDate As Date, ByVal userState As Object)
            If (Me.RecordNoMatchOperationCompleted Is Nothing) Then
                Me.RecordNoMatchOperationCompleted = AddressOf Me.OnRecordNoMatchOperationCompleted
            End If
            ' ReturnMessage is only sent here; its reply value reaches the caller through the
            ' RecordNoMatchCompleted event arguments.
            Me.InvokeAsync("RecordNoMatch", New Object() {ReturnMessage, Hash, ValLogID, ClientName, ContactFirstName, ContactLastName, ContactEmail, ContactPhone, PurchaseReseller, PurchaseDate}, Me.RecordNoMatchOperationCompleted, userState)
        End Sub
        
        Private Sub OnRecordNoMatchOperationCompleted(ByVal arg As Object)
            ' Results are dropped when RecordNoMatchCompleted has no subscribers.
            If (Not (Me.RecordNoMatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RecordNoMatchCompleted(Me, New RecordNoMatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes straight through to the base class, which cancels the pending async call started
        ''' with the same userState. That call's Completed event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty return false early, before the Uri constructor runs, so an
            ' unset address counts as not local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws on relative or malformed addresses. That makes both the
            ' constructor and the Url setter fail before the new address is stored.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
