Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace Global.IISInfo

    ''' <summary>
    ''' Client of the site's Process/IISInfo.asmx, which reports the version of the web server that hosts
    ''' the site. The caller sets Url before calling.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="IISInfoSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class IISInfo
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Raised once for each GetVersionAsync call, from OnGetVersionOperationCompleted, whether
        ''' the call succeeded, failed or was cancelled; handlers read the reply through e.Result.
        ''' </summary>
        Public Event GetVersionCompleted As GetVersionCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVersion(ByVal MajorOnly As Boolean) As String
            ' Invoke sends the SOAP request named in the attribute above, with MajorOnly as its
            ' only parameter, and blocks until the reply comes back; the method's one return value
            ' arrives as element 0 of the results array.
            Dim results() As Object = Me.Invoke("GetVersion", New Object() {MajorOnly})
            Return CType(results(0), String)
        End Function

        Public Sub GetVersionAsync(ByVal MajorOnly As Boolean, ByVal userState As Object)
            ' InvokeAsync returns at once; when the call ends, OnGetVersionOperationCompleted runs
            ' with the same userState, so a handler can tell overlapping calls apart.
            Me.InvokeAsync("GetVersion", New Object() {MajorOnly}, AddressOf Me.OnGetVersionOperationCompleted, userState)
        End Sub

        Private Sub OnGetVersionOperationCompleted(ByVal arg As Object)
            ' Copies the result, error, cancel flag and user state into
            ' GetVersionCompletedEventArgs, so handlers get a String result instead of an object
            ' array.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetVersionCompleted(Me, New GetVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End Sub
    End Class

    Public Class GetVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' AsyncCompletedEventArgs throws here when the call failed or was cancelled, so
                ' reading Result after a failure raises the error instead of returning an empty
                ' value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

End Namespace
