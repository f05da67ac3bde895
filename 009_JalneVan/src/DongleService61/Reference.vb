' Wraps a remote SOAP web service with two operations, a dongle-record check and a dongle-record
' update, each callable either synchronously or asynchronously. Synchronous calls pass their
' arguments to the base protocol's Invoke and unpack a two-slot result array: slot 0 holds the
' return value and slot 1 holds the ReturnMessage written back by the server. Asynchronous calls
' go through InvokeAsync with a lazily created callback that wraps the completion data in a typed
' event-args object and raises the matching public event. The endpoint URL comes from application
' settings, and a flag records whether default credentials were chosen by the caller or switched
' on automatically for a localhost endpoint.
Option Strict Off
Option Explicit On

Imports JalneVan
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.DongleService61
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DongleServiceSoap", [Namespace]:="http://www.jalnevan.com/misc/DongleService.asmx")>  _
    Public Class DongleService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Assigned on the first async check call and reused afterwards, so every async call shares
        ''' one delegate instance.
        ''' </summary>
        Private DongleRecordCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DongleRecordUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials are the ones the constructor switched on for a
        ''' local endpoint. Any caller assignment to UseDefaultCredentials sets it true, which stops
        ''' the Url setter from turning credentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below, not straight to the base property.
            Me.Url = Global.JalneVan.My.MySettings.Default.JalneVan_DongleService61_DongleService
            ' A localhost endpoint on port 1024 or above gets the current user's default
            ' credentials, and the flag marks this as not the caller's choice. For any other URL
            ' the flag is set true, so later Url changes leave credentials alone.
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
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that every caller assignment is recorded as explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event DongleRecordCheckCompleted As DongleRecordCheckCompletedEventHandler
        
        Public Event DongleRecordUpdateCompleted As DongleRecordUpdateCompletedEventHandler
        
        ''' <summary>
        ''' ReturnMessage is sent as an in/out value and then overwritten with results(1). Invoke
        ''' throws on a SOAP fault, so in that case ReturnMessage keeps its old value and nothing is
        ''' returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/DongleService.asmx/DongleRecordCheck", RequestNamespace:="http://www.jalnevan.com/misc/DongleService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/DongleService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DongleRecordCheck(ByRef ReturnMessage As String, ByVal DongleSerialNum As Integer, ByVal Type As String) As DongleRecord()
            Dim results() As Object = Me.Invoke("DongleRecordCheck", New Object() {ReturnMessage, DongleSerialNum, Type})
            ReturnMessage = CType(results(1),String)
            Return CType(results(0),DongleRecord())
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the completion event cannot be matched to this
        ''' particular call by its state.
        ''' </summary>
        Public Overloads Sub DongleRecordCheckAsync(ByVal ReturnMessage As String, ByVal DongleSerialNum As Integer, ByVal Type As String)
            Me.DongleRecordCheckAsync(ReturnMessage, DongleSerialNum, Type, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once, and the result arrives later through DongleRecordCheckCompleted.
        ''' userState is handed back in the event args and is also the key that CancelAsync matches.
        ''' </summary>
        Public Overloads Sub DongleRecordCheckAsync(ByVal ReturnMessage As String, ByVal DongleSerialNum As Integer, ByVal Type As String, ByVal userState As Object)
            If (Me.DongleRecordCheckOperationCompleted Is Nothing) Then
                Me.DongleRecordCheckOperationCompleted = AddressOf Me.OnDongleRecordCheckOperationCompleted
            End If
            Me.InvokeAsync("DongleRecordCheck", New Object() {ReturnMessage, DongleSerialNum, Type}, Me.DongleRecordCheckOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs as the InvokeAsync callback. The arg is the base protocol's
        ''' InvokeCompletedEventArgs, whose Results array uses the same layout as the synchronous
        ''' call.
        ''' </summary>
        Private Sub OnDongleRecordCheckOperationCompleted(ByVal arg As Object)
            ' Tests the event's backing delegate field; with no subscriber the result is silently
            ' dropped.
            If (Not (Me.DongleRecordCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DongleRecordCheckCompleted(Me, New DongleRecordCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The server's Boolean outcome comes back in results(0) and its message in results(1),
        ''' following the same in/out pattern as DongleRecordCheck.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalnevan.com/misc/DongleService.asmx/DongleRecordUpdate", RequestNamespace:="http://www.jalnevan.com/misc/DongleService.asmx", ResponseNamespace:="http://www.jalnevan.com/misc/DongleService.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DongleRecordUpdate(ByRef ReturnMessage As String, ByVal FileID As Long, ByVal DBName As String, ByVal DBInstance As String, ByVal Version As String, ByVal ConcurrentMachineName As String, ByVal ConcurrentInstallLocation As String) As Boolean
            Dim results() As Object = Me.Invoke("DongleRecordUpdate", New Object() {ReturnMessage, FileID, DBName, DBInstance, Version, ConcurrentMachineName, ConcurrentInstallLocation})
            ReturnMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DongleRecordUpdateAsync(ByVal ReturnMessage As String, ByVal FileID As Long, ByVal DBName As String, ByVal DBInstance As String, ByVal Version As String, ByVal ConcurrentMachineName As String, ByVal ConcurrentInstallLocation As String)
            Me.DongleRecordUpdateAsync(ReturnMessage, FileID, DBName, DBInstance, Version, ConcurrentMachineName, ConcurrentInstallLocation, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once, and the Boolean outcome and message arrive through
        ''' DongleRecordUpdateCompleted together with the given userState.
        ''' </summary>
        Public Overloads Sub DongleRecordUpdateAsync(ByVal ReturnMessage As String, ByVal FileID As Long, ByVal DBName As String, ByVal DBInstance As String, ByVal Version As String, ByVal ConcurrentMachineName As String, ByVal ConcurrentInstallLocation As String, ByVal userState As Object)
            If (Me.DongleRecordUpdateOperationCompleted Is Nothing) Then
                Me.DongleRecordUpdateOperationCompleted = AddressOf Me.OnDongleRecordUpdateOperationCompleted
            End If
            Me.InvokeAsync("DongleRecordUpdate", New Object() {ReturnMessage, FileID, DBName, DBInstance, Version, ConcurrentMachineName, ConcurrentInstallLocation}, Me.DongleRecordUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnDongleRecordUpdateOperationCompleted(ByVal arg As Object)
            ' With no subscriber the update outcome is discarded.
            If (Not (Me.DongleRecordUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DongleRecordUpdateCompleted(Me, New DongleRecordUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call that was started with the same userState; declaring it here
        ''' makes the base method callable on this type.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A URL counts as local only when its host is localhost, in any letter case, and its port
        ''' is 1024 or higher. For example, localhost:8080 gives true, while localhost on the
        ''' default HTTP port 80 gives false. Nothing returns false early, but any other string that
        ''' is not an absolute URI makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DongleRecordCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw Results array from the call: slot 0 holds the records and slot 1 holds the message.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws if the call failed or was cancelled, so the array is
        ''' only read after a successful completion.
        ''' </summary>
        Public ReadOnly Property Result() As DongleRecord()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DongleRecord())
            End Get
        End Property
        
        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DongleRecordUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw Results array from the call: slot 0 holds the Boolean outcome and slot 1 holds the
        ''' message.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws instead of returning when the call ended in an error or a cancellation, and the
        ''' message property behaves the same way.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property ReturnMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
End Namespace
