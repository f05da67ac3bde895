' Implements the data layer over web services. Web derives from BaseData and turns most collection
' reads, object saves, deletes, syncs, log entries, logins and workflow steps into calls on one
' JalneVanWCFClient, sending filters and objects as byte arrays made by FBFunctions.Serialize.
' Every constructor runs InitVariables first, because it builds that client from the connection
' text and starts the _request header collection. Login_Int, SetCookies and AddRequestHeader then
' add session, GUID, URL and IP headers to that shared collection, and AddRequestHeader and
' GetCollection_Settings attach it to outgoing messages. Document downloads, and document bytes
' over 20 MB, go instead through the DocumentTransfer HTTP endpoint, which remembers the ASP.NET
' session id per logged-in FBGUID between calls.
Imports System.Text
Imports JalneVan.Commands
Imports System.Net
Imports System.ServiceModel
Imports System.Collections.ObjectModel
Imports JalneVan.JalneVanService
Imports System.IO
Imports System.Web
Imports JalneVan.Common
Imports JalneVan.Integration
Imports JalneVan.Services
Imports Core.Models.Enums
Imports Core.Models.Data.CoreDashboard
Imports System.ServiceModel.Channels

Namespace Data
    ''' <summary>
    ''' Web is used to talk to the server using web services.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Class Web
        Inherits BaseData
        Implements IRemoteWorkflow
        Implements IHtml2Eform
        Implements System.Runtime.Serialization.ISerializable

#Region "Constructors"

        ''' <summary>
        ''' Every web-service call in this class goes through this client. InitVariables replaces
        ''' it when given a connection, so a changed Connection only takes effect after
        ''' InitVariables runs again.
        ''' </summary>
        Protected FbWebService As Global.JalneVan.JalneVanWCFClient
        ''' <summary>
        ''' InitVariables appends this to the connection base to form the WCF endpoint, so a base
        ''' ending in /app/ gives an endpoint ending in /app/Process/JalneVan.svc. A new value only
        ''' affects clients built after the change.
        ''' </summary>
        Protected MRelativeUrl As String = "Process/JalneVan.svc"
        Protected MDocumentTransferRelativeUrl As String = "Process/DocumentTransfer.svc"
        ''' <summary>
        ''' Overwritten by every Login_Int call, including with an empty string. It is sent as the
        ''' JalneVan.IPAddress header only when not empty.
        ''' </summary>
        Private _mIpAddress As String = String.Empty
        ''' <summary>
        ''' This is the per-instance download folder, chosen lazily by SetTempFolder. It stays empty
        ''' until the first document download. After that it holds a GUID-named subfolder path
        ''' ending in a backslash, kept for the life of the object, and download paths are built by
        ''' appending file names to it.
        ''' </summary>
        Private _mTempFolder As String = String.Empty
        ''' <summary>
        ''' This is the shared HTTP header collection. InitVariables replaces it; SetCookies,
        ''' AddRequestHeader and GetCollection_Settings add to it. It is attached to outgoing WCF
        ''' messages only in AddRequestHeader and GetCollection_Settings. Entries are added only
        ''' when their name is absent, so a header keeps its first value until InitVariables starts
        ''' a new collection.
        ''' </summary>
        Private _request As HttpRequestMessageProperty
        ''' <summary>
        ''' Paired with the session id below, this holds the FBGUID of the user whose
        ''' DocumentTransfer response last supplied an ASP.NET session id. The id is resent only
        ''' when the current user's FBGUID equals this value, so a different user's transfer goes
        ''' out without the remembered session.
        ''' </summary>
        Private _mDocumentTransferLastGuid As String = ""
        ''' <summary>
        ''' Holds the ASP.NET session id parsed from the last DocumentTransfer Set-Cookie header.
        ''' Document downloads and large document uploads share it. It stays empty until a response
        ''' supplies one, and while it is empty no Cookie header is added to transfer requests.
        ''' </summary>
        Private _mDocumentTransferLastAspSessionId As String = ""

        ''' <summary>
        ''' Initializes a new empty instance of the BaseData.Web database class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' With no connection, InitVariables builds no endpoint, so FbWebService stays Nothing.
            ' Every service call then fails until InitVariables runs again with a connection.
            InitVariables(String.Empty, String.Empty, String.Empty, String.Empty)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the BaseData.Web class based on the values passed in.
        ''' </summary>
        ''' <param name="Connection">URL to the JalneVan Web Server.</param>
        ''' <remarks></remarks>
        Public Sub New(Connection As String)
            ' Nothing and empty are both rejected before InitVariables runs, because without a
            ' connection no endpoint or client would be built.
            If String.IsNullOrEmpty(Connection) Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Connection cannot be blank"))
            InitVariables(String.Empty, Connection, String.Empty, String.Empty)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the BaseData.Web class based on the values passed in.
        ''' </summary>
        ''' <param name="Name">Name of the database connection.</param>
        ''' <param name="Connection">URL to the JalneVan Web Server.</param>
        ''' <remarks></remarks>
        Public Sub New(Name As String, Connection As String)
            ' Same guard as the single-argument constructor. InitVariables stores Name, but Name
            ' plays no part in building the endpoint or the headers.
            If String.IsNullOrEmpty(Connection) Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Connection cannot be blank"))
            InitVariables(Name, Connection, String.Empty, String.Empty)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the BaseData.Web class based on the values passed in.
        ''' </summary>
        ''' <param name="Name">Name of the database connection.</param>
        ''' <param name="Connection">URL to the JalneVan Web Server.</param>
        ''' <param name="SessionID">The current ASP.Net Session ID.</param>
        ''' <remarks></remarks>
        Public Sub New(Name As String, Connection As String, SessionID As String)
            ' A non-empty SessionID becomes the SessionId that SetCookies later queues as the
            ' ASP.NET_SessionId header.
            If String.IsNullOrEmpty(Connection) Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Connection cannot be blank"))

            ' Passing an empty GUID here leaves the GUID property as it was, since InitVariables
            ' only overwrites it with a non-empty value.
            InitVariables(Name, Connection, SessionID, String.Empty)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the BaseData.Web class based on the values passed in.
        ''' </summary>
        ''' <param name="Name">Name of the database connection.</param>
        ''' <param name="Connection">URL to the JalneVan Web Server.</param>
        ''' <param name="SessionID">The current ASP.Net Session ID.</param>
        ''' <param name="GUID">The current logged in user FBGUID.</param>
        ''' <remarks></remarks>
        Public Sub New(Name As String, Connection As String, SessionID As String, GUID As String)
            ' A non-empty GUID becomes the GUID property that SetCookies later queues as the
            ' JalneVan.GUID header.
            If String.IsNullOrEmpty(Connection) Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Connection cannot be blank"))
            InitVariables(Name, Connection, SessionID, GUID)
        End Sub

        ''' <summary>
        ''' Deserialization constructor for the ISerializable contract. It reads the same keys
        ''' GetObjectData writes, so a key renamed on only one side makes GetString throw here.
        ''' </summary>
        Private Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            With info
                Name = .GetString("Name")
                Connection = .GetString("Connection")
                ' The connection is checked after it is read and before InitVariables, so a stream
                ' without a usable connection fails with an FBException instead of producing an
                ' instance without a client.
                If String.IsNullOrEmpty(Connection) Then Throw New FBException("Connection cannot be blank")
                ' GetObjectData stored a Boolean here. GetString turns it into text such as True
                ' or False, and CBool parses it back.
                MLocal = CBool(.GetString("Local"))
                SessionId = .GetString("SessionID")
                [GUID] = .GetString("GUID")
                LogFile = .GetString("LogFile")
                RelativeDocRoot = .GetString("RelativeDocRoot")
                ' The encryption type was stored as an Integer. It is read back as text, parsed
                ' with CInt and cast to the enum by its number.
                MEncType = CType(CInt(.GetString("Encryption_Type")), FBEnumerations.EncryptionType)
                MKey = .GetString("Encryption_Key")
                MIv = .GetString("Encryption_IV")
            End With

            ' Rebuilds the client and headers from the restored values, because the WCF client
            ' itself is never serialized. The restored SessionId and GUID are non-empty only if
            ' they were set, so only those overwrite the properties again.
            InitVariables(Name, Connection, SessionId, [GUID])
            ' Logs in again straight away. Login with two empty strings reaches Login_Int with an
            ' empty GUID argument, so LoginUserActivity is called with empty credentials, after
            ' SetCookies has queued the restored session id and GUID headers.
            Login(String.Empty, String.Empty)
        End Sub

#End Region

#Region "Methods - Connection"


        ''' <summary>
        ''' Will close connection
        ''' </summary>
        ''' <returns>true or false depending on status</returns>
        ''' <remarks></remarks>
        Public Overrides Function CloseConnection() As Boolean
            ' SessionId and GUID are cleared first, so a later SetCookies queues no session or
            ' user headers. Headers already in _request stay until InitVariables replaces it.
            SessionId = String.Empty
            [GUID] = String.Empty
            ' The factory is closed before the client. A closed WCF client cannot be reopened, so
            ' InitVariables must build a new one before any further service call.
            FbWebService.ChannelFactory.Close()
            FbWebService.Close()
            Return True
        End Function
        ''' <summary>
        ''' Implements the System.Runtime.Serialization.ISerializable interface and will return the data needed to serialize.
        ''' </summary>
        ''' <param name="info">Used to store the data needed to be serialized.</param>
        ''' <param name="context">The streamContext parameter should be a valid System.Runtime.Serialization.StreamingContext structure.</param>
        ''' <remarks></remarks>
        <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter:=True)>
        Public Overridable Overloads Sub GetObjectData(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
            With info
                ' Records the runtime type name, so deserialization constructs that exact type
                ' through its serialization constructor. A derived class therefore needs a
                ' constructor with the same signature.
                .FullTypeName = Me.GetType().ToString
                ' The keys written here are exactly the ones the serialization constructor reads
                ' back. Both lists must change together.
                .AddValue("Name", Name)
                .AddValue("Connection", Connection)
                ' MLocal goes in as a Boolean. The constructor reads it back as text, and
                ' InitVariables then sets it to False anyway.
                .AddValue("Local", MLocal)
                .AddValue("SessionID", SessionId)
                .AddValue("GUID", [GUID])
                .AddValue("LogFile", LogFile)
                .AddValue("RelativeDocRoot", RelativeDocRoot)
                ' The enum is stored as its Integer value, which the constructor reads back with
                ' CInt.
                .AddValue("Encryption_Type", CInt(MEncType))
                .AddValue("Encryption_Key", MKey)
                .AddValue("Encryption_IV", MIv)
            End With
        End Sub

        Protected Sub InitVariables(Name As String, Connection As String, SessionID As String, GUID As String)
            Dim url As String = String.Empty

            If Not String.IsNullOrEmpty(Connection) Then
                ' The slash is appended to the whole text, query included. That is why the relay
                ' value in the example above ends with a slash.
                If Right(Connection, 1) <> "/" Then Connection &= "/"
            End If

            ' Only the text before the question mark forms the endpoint; the query is used further
            ' down for the relay header.
            If Connection.Contains("?") Then
                Dim intIndex As Integer = Connection.IndexOf("?")
                url = Connection.Substring(0, intIndex)
                ' The base before the query may lack a slash even though the whole text now ends
                ' with one, so it is checked again here.
                If Right(url, 1) <> "/" Then url &= "/"
                url &= MRelativeUrl
            Else
                ' When Connection is not empty it already ends with a slash here, so the relative
                ' path joins cleanly. With an empty connection, url is just the relative path and
                ' is never turned into an endpoint.
                url = Connection + MRelativeUrl
            End If

            ' EndpointAddress rejects a relative address, so no endpoint is built without a
            ' connection.
            Dim endpoint As EndpointAddress = Nothing
            If Not String.IsNullOrEmpty(Connection) Then endpoint = New EndpointAddress(url)

            Dim binding As New System.ServiceModel.BasicHttpBinding
            ' The binding keeps cookies, so a session cookie the server sets on one call goes back
            ' on later calls through the same client.
            binding.AllowCookies = True
            ' Buffered mode holds each whole message in memory. For buffered transfer WCF requires
            ' MaxBufferSize to equal MaxReceivedMessageSize, which is why both are set to the same
            ' value.
            binding.TransferMode = System.ServiceModel.TransferMode.Buffered
            ' A pool size of 0 means no buffers are kept pooled between messages.
            binding.MaxBufferPoolSize = 0
            binding.MaxBufferSize = Int32.MaxValue
            ' Int32.MaxValue is 2,147,483,647 bytes, so large DataSets and binary payloads are
            ' bounded only by available memory.
            binding.MaxReceivedMessageSize = Int32.MaxValue
            ' The reader quotas are raised as well; otherwise the XML reader would still reject
            ' long arrays and strings inside messages the size limits allow.
            binding.ReaderQuotas.MaxArrayLength = Int32.MaxValue
            binding.ReaderQuotas.MaxBytesPerRead = Int32.MaxValue
            binding.ReaderQuotas.MaxNameTableCharCount = Int32.MaxValue
            binding.ReaderQuotas.MaxStringContentLength = Int32.MaxValue
            ' One-hour send and receive timeouts let long server operations complete on the same
            ' channel.
            binding.SendTimeout = TimeSpan.FromHours(1)
            binding.ReceiveTimeout = TimeSpan.FromHours(1)

            If Connection.ToUpper().StartsWith("HTTPS://") Then
                binding.Security.Mode = BasicHttpSecurityMode.Transport

                Dim httpTransportSecurity As HttpTransportSecurity = New HttpTransportSecurity()
                ' No client or proxy credentials are sent at the transport level. In this class
                ' the user is identified by the header entries SetCookies queues.
                httpTransportSecurity.ClientCredentialType = HttpClientCredentialType.None
                httpTransportSecurity.ProxyCredentialType = HttpProxyCredentialType.None
                httpTransportSecurity.Realm = String.Empty
                binding.Security.Transport = httpTransportSecurity

                ' ServicePointManager.ServerCertificateValidationCallback is process-wide. From
                ' here on, FBFunctions.RemoteCertificateValidate decides certificates for every
                ' HTTPS request made through ServicePointManager in the application, not only for
                ' this client.
                Dim certificateValidate As New System.Net.Security.RemoteCertificateValidationCallback(AddressOf FBFunctions.RemoteCertificateValidate)
                ServicePointManager.ServerCertificateValidationCallback = certificateValidate
            End If

            ' Without an endpoint the existing client, if there is one, is left in place.
            If endpoint IsNot Nothing Then FbWebService = New JalneVanWCFClient(binding, endpoint)
            ' A new header collection replaces the old one, so every header queued before is
            ' dropped. SetCookies must run again to queue the session and user headers.
            _request = New HttpRequestMessageProperty

            Me.Name = Name
            ' Marks the instance as remote. This also overwrites the Local value the serialization
            ' constructor restored.
            MLocal = False

            If Connection <> String.Empty Then
                'Break apart the connection string and store the useful information

                Dim con As String = String.Empty
                Dim renderFarmConnection As String = String.Empty
                If Connection.IndexOf("?") > -1 Then
                    con = Connection.Substring(0, Connection.IndexOf("?"))
                    ' Everything after the question mark becomes the relay value; 'URL=r/' leaves
                    ' 'r/' after the Replace on the next line. Replace removes every occurrence of
                    ' URL=, not only a leading one.
                    renderFarmConnection = Connection.Substring(Connection.IndexOf("?") + 1)
                    renderFarmConnection = renderFarmConnection.Replace("URL=", String.Empty)
                Else
                    con = Connection
                End If

                ' Connection is stored without the query, so later methods that rebuild the host
                ' from it never see the relay text.
                Me.Connection = con
                If Right(Me.Connection, 1) <> "/" Then Me.Connection &= "/"

                ' Strips the scheme and lowercases the rest, leaving host, optional port and path.
                Dim con1 As String = Me.Connection.ToLower.Replace("http://", String.Empty).Replace("https://", String.Empty)
                'Check to see if con contains a forward slash
                If con1.IndexOf("/") > 0 Then
                    ' Keeps only the host and port, so 'h:8443/app/' becomes 'h:8443'. Text that
                    ' starts with a slash has IndexOf 0 and is left whole.
                    con1 = con1.Substring(0, con1.IndexOf("/"))
                End If

                Dim cookie As System.Net.Cookie

                If Not String.IsNullOrEmpty(renderFarmConnection) Then
                    cookie = New System.Net.Cookie
                    'Check and see if con contains a colon
                    If con1.Contains(":") Then
                        ' The port is dropped, so the domain is the bare host: 'h' in the example.
                        cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                    Else
                        cookie.Domain = con1
                    End If

                    cookie.Name = "FBConnectionRelay"
                    cookie.Path = "/"
                    cookie.Value = renderFarmConnection

                    ' Only the name and value reach _request, and as an HTTP header rather than a
                    ' cookie; the Domain and Path set on the Cookie never leave this method.
                    ' Because _request was just created, the absence test always passes here.
                    If String.IsNullOrEmpty(_request.Headers.Get(cookie.Name)) Then _request.Headers.Add(cookie.Name, cookie.Value)
                End If

                cookie = New System.Net.Cookie

                'Check and see if con contains a colon
                If con1.Contains(":") Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "FBTrafficInit"
                cookie.Path = "/"
                ' Every non-empty connection gets FBTrafficInit set to General, with or without a
                ' relay.
                cookie.Value = "General"

                If String.IsNullOrEmpty(_request.Headers.Get(cookie.Name)) Then _request.Headers.Add(cookie.Name, cookie.Value)

            End If

            ' Empty values leave the existing SessionId and GUID untouched, so reinitialising with
            ' empty ones keeps the previous session and user. The parameters shadow the
            ' properties, hence the Me qualifier.
            If SessionID <> String.Empty Then Me.SessionId = SessionID
            If GUID <> String.Empty Then Me.GUID = GUID

        End Sub

        ''' <summary>
        ''' Adds one header to _request, but only when code equals a fixed value; any other code
        ''' returns False and changes nothing. The scope is opened on FbWebService's channel before
        ''' the Try, so a missing client throws outside the FBException wrapping.
        ''' </summary>
        Friend Function AddRequestHeader(name As String, value As String, code As String) As Boolean
            Using scope As OperationContextScope = New OperationContextScope(FbWebService.InnerChannel)
                Dim return_Value As Boolean = False
                Try

                    If code = "1AB0852429398481B120EA2B6B67789975ED49E8" Then
                        ' Same host extraction as InitVariables: the scheme is removed, then
                        ' everything from the first slash after position 0.
                        Dim con1 As String = Me.Connection.ToLower.Replace("http://", String.Empty).Replace("https://", String.Empty)

                        If (con1.IndexOf("/") > 0) Then
                            con1 = con1.Substring(0, con1.IndexOf("/"))
                        End If

                        ' Add cookies to the header that is sent to the server
                        Dim cookie As System.Net.Cookie = New System.Net.Cookie
                        If (con1.Contains(":")) Then
                            cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                        Else
                            cookie.Domain = con1
                        End If

                        cookie.Name = name
                        cookie.Value = value
                        ' If a header with this name already exists, it keeps its first value;
                        ' calling again with a new value changes nothing.
                        If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)

                        ' The whole shared collection is assigned to this scope's outgoing
                        ' properties, so every header queued so far is attached, not only this
                        ' one.
                        OperationContext.Current.OutgoingMessageProperties(HttpRequestMessageProperty.Name) = _request
                        return_Value = True
                    End If

                Catch ex As Exception
                    ' Any failure inside the Try is rethrown as an FBException with Error_None
                    ' that wraps the cause.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
                End Try

                Return return_Value
            End Using
        End Function

        ''' <summary>
        ''' Same as the coded overload but without the code check. It always tries to add the header
        ''' and returns True unless an exception is rethrown.
        ''' </summary>
        Friend Function AddRequestHeader(name As String, value As String) As Boolean
            Using scope As OperationContextScope = New OperationContextScope(FbWebService.InnerChannel)
                Try

                    Dim con1 As String = Me.Connection.ToLower.Replace("http://", String.Empty).Replace("https://", String.Empty)

                    If (con1.IndexOf("/") > 0) Then
                        con1 = con1.Substring(0, con1.IndexOf("/"))
                    End If

                    ' Add cookies to the header that is sent to the server
                    Dim cookie As System.Net.Cookie = New System.Net.Cookie
                    If (con1.Contains(":")) Then
                        cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                    Else
                        cookie.Domain = con1
                    End If

                    cookie.Name = name
                    cookie.Value = value
                    ' A name already present keeps its earlier value, so this overload cannot
                    ' change a header that SetCookies or InitVariables queued first.
                    If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)

                    ' Attaches the whole collection to the outgoing properties of this scope, the
                    ' same way the coded overload does.
                    OperationContext.Current.OutgoingMessageProperties(HttpRequestMessageProperty.Name) = _request
                    Return True

                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
                End Try

            End Using
        End Function


        ''' <summary>
        ''' Will check to see if user can login
        ''' </summary>
        ''' <returns>true or false depending on status</returns>
        ''' <remarks></remarks>
        Public Overrides Function LoginError(username As String, ipAddress As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Will log in the user.
        ''' </summary>
        ''' <param name="userName">The name of the user.</param>
        ''' <param name="password">The password of the user.</param>
        ''' <returns>A dataset containing the logon information.</returns>
        ''' <remarks></remarks>
        Public Overrides Function LoginUser(userName As String, password As String) As DataSet
            ' Password login through LoginUser_Int, which also stores the returned FBGUID in the
            ' GUID property.
            Return LoginUser_Int(userName, password, String.Empty)
        End Function

        Public Overrides Function LoginUser([GUID] As String) As DataSet
            ' GUID login: the non-empty GUID makes LoginUser_Int call LoginUserGUID.
            Return LoginUser_Int(String.Empty, String.Empty, [GUID])
        End Function

        ''' <summary>
        ''' Will log in the user.
        ''' </summary>
        ''' <param name="userName">The name of the user.</param>
        ''' <param name="password">The password of the user.</param>
        ''' <returns>The session id.</returns>
        ''' <remarks></remarks>
        Public Overrides Function Login(userName As String, password As String) As Long
            ' Passing no IP address resets _mIpAddress to empty, so no IPAddress header is queued
            ' by this login.
            Return Login_Int(userName, password, String.Empty, String.Empty, String.Empty)
        End Function

        Public Overrides Function Login(userName As String, password As String, ipAddress As String) As Long
            ' The IP address is stored before SetCookies runs, so it is queued as
            ' JalneVan.IPAddress unless that header is already present.
            Return Login_Int(userName, password, String.Empty, ipAddress, String.Empty)
        End Function


        ''' <summary>
        ''' Will log in the user.
        ''' </summary>
        ''' <param name="loginGuid">The unique id(guid) that was supplied during the login. </param>
        ''' <returns>The session id.</returns>
        ''' <remarks></remarks>
        Public Overrides Function Login(loginGuid As String) As Long
            ' A non-empty loginGuid takes the LoginGUID branch of Login_Int. An empty one falls
            ' through to LoginUserActivity with empty credentials.
            Return Login_Int(String.Empty, String.Empty, loginGuid, String.Empty, String.Empty)
        End Function

        Public Overrides Function Login(userName As String, password As String, ipAddress As String, activity As String) As Long
            ' The GUID argument is always empty here, so this overload always reaches
            ' LoginUserActivity, which receives the activity text.
            Return Login_Int(userName, password, String.Empty, ipAddress, activity)
        End Function

        ''' <summary>
        ''' Shared login path for every Login overload. The GUID parameter shadows the property: an
        ''' empty argument means a name-and-password login, anything else a GUID login. Unlike
        ''' LoginUser_Int, it does not store a GUID from the result.
        ''' </summary>
        Private Function Login_Int(username As String, password As String, [GUID] As String, ipAddress As String, activity As String) As Long
            _mIpAddress = ipAddress
            ' Queues the session, GUID, URL and IP headers in _request. No operation scope is
            ' opened here, so these headers reach the server only when AddRequestHeader or
            ' GetCollection_Settings later attaches _request.
            SetCookies()

            Dim loginGuid As Long = 0
            If [GUID] = String.Empty Then
                ' The GUID passed to the service on this branch is always the empty string.
                loginGuid = FbWebService.LoginUserActivity(username, password, [GUID], activity)
            Else
                loginGuid = FbWebService.LoginGUID([GUID])
            End If

            ' The Long comes straight from the service and is not checked here.
            Return loginGuid
        End Function

        ''' <summary>
        ''' Queues up to five headers in _request: ASP.NET_SessionId, JalneVan.GUID,
        ''' JalneVan.SourceURL, JalneVan.FullURL and JalneVan.IPAddress. Each is added only when its
        ''' value is not empty and its name is not present yet.
        ''' </summary>
        Private Sub SetCookies()
            ' Host extraction as in InitVariables. The domain computed from it is set on each
            ' Cookie, but only each Cookie's Name and Value are added to _request.
            Dim con1 As String = Me.Connection.ToLower.Replace("http://", String.Empty).Replace("https://", String.Empty)

            If (con1.IndexOf("/") > 0) Then
                con1 = con1.Substring(0, con1.IndexOf("/"))
            End If

            ' Each header passes two gates: its value must be non-empty and its name absent. So a
            ' later change of SessionId does not replace an ASP.NET_SessionId header already
            ' queued.
            If SessionId <> String.Empty Then
                'Cookie for the session id
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "ASP.NET_SessionId"
                cookie.Path = "/"
                cookie.Value = SessionId
                If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)
            End If

            ' This reads the GUID property, which holds a GUID stored by LoginUser_Int or a
            ' constructor.
            If Me.[GUID] <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.GUID"
                cookie.Path = "/"
                cookie.Value = [GUID]
                If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)
            End If

            ' SourceUrl and FullUrl come from the base class and are sent only when they are
            ' non-empty.
            If SourceUrl <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.SourceURL"
                cookie.Path = "/"
                cookie.Value = SourceUrl
                If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)
            End If

            If FullUrl <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.FullURL"
                cookie.Path = "/"
                cookie.Value = FullUrl
                If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)
            End If

            ' Login_Int has just set _mIpAddress. An empty IP leaves any earlier
            ' JalneVan.IPAddress header in place rather than removing it.
            If _mIpAddress <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.IPAddress"
                cookie.Path = "/"
                cookie.Value = _mIpAddress
                If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)
            End If
        End Sub

        ''' <summary>
        ''' Variant that writes the same five name and value pairs into a WCF MessageProperties
        ''' dictionary instead of HTTP headers. Only GetCollection_Settings calls it, using the
        ''' properties of its own operation scope.
        ''' </summary>
        Private Sub SetCookies(ByRef request As MessageProperties)
            Dim con1 As String = Me.Connection.ToLower.Replace("http://", String.Empty).Replace("https://", String.Empty)

            If (con1.IndexOf("/") > 0) Then
                con1 = con1.Substring(0, con1.IndexOf("/"))
            End If

            If SessionId <> String.Empty Then
                'Cookie for the session id
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "ASP.NET_SessionId"
                cookie.Path = "/"
                cookie.Value = SessionId

                ' Adding a key that MessageProperties already holds would throw. The ContainsKey
                ' test avoids that and keeps the first value.
                If Not request.ContainsKey(cookie.Name) Then
                    request.Add(cookie.Name, cookie.Value)
                End If
            End If

            If Me.[GUID] <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.GUID"
                cookie.Path = "/"
                cookie.Value = [GUID]

                ' The GUID property is used here too, so the user header matches the one
                ' SetCookies queues in _request.
                If Not request.ContainsKey(cookie.Name) Then
                    request.Add(cookie.Name, cookie.Value)
                End If
            End If

            If SourceUrl <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.SourceURL"
                cookie.Path = "/"
                cookie.Value = SourceUrl
                If Not request.ContainsKey(cookie.Name) Then
                    request.Add(cookie.Name, cookie.Value)
                End If
            End If

            If FullUrl <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.FullURL"
                cookie.Path = "/"
                cookie.Value = FullUrl
                If Not request.ContainsKey(cookie.Name) Then
                    request.Add(cookie.Name, cookie.Value)
                End If
            End If

            If _mIpAddress <> String.Empty Then
                Dim cookie As System.Net.Cookie = New System.Net.Cookie
                If (con1.Contains(":")) Then
                    cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                Else
                    cookie.Domain = con1
                End If

                cookie.Name = "JalneVan.IPAddress"
                cookie.Path = "/"
                cookie.Value = _mIpAddress

                If Not request.ContainsKey(cookie.Name) Then
                    request.Add(cookie.Name, cookie.Value)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the service DataSet. When one comes back, the FBGUID from the first row of the
        ''' first table is copied into the GUID property, so SetCookies can send it later. A
        ''' returned DataSet without tables or rows makes that read throw.
        ''' </summary>
        Private Function LoginUser_Int(userName As String, password As String, [GUID] As String) As DataSet
            Dim retData As DataSet = Nothing
            If [GUID] = String.Empty Then
                retData = FbWebService.LoginUser(userName, password)
            Else
                ' A non-empty GUID argument selects the GUID login.
                retData = FbWebService.LoginUserGUID([GUID])
            End If

            If retData IsNot Nothing Then
                ' Replaces any earlier GUID. The next SetCookies queues it only if no
                ' JalneVan.GUID header is already in _request.
                Me.[GUID] = retData.Tables(0).Rows(0)("FBGUID").ToString
            End If

            Return retData
        End Function

        Public Function LoginAd(sender As String) As Long
            ' Passes sender to the service's LoginAD and returns its Long unchanged. Unlike
            ' Login_Int, it queues no headers first.
            Return FbWebService.LoginAD(sender)
        End Function

        ''' <summary>
        ''' Will log out the user.
        ''' </summary>
        ''' <param name="loginGuid">The unique Id that was supplied during the login.</param>
        ''' <returns>True or false depending if logout worked or not.</returns>
        ''' <remarks></remarks>
        Public Overrides Function Logout(loginGuid As String) As Boolean
            Try
                ' Any failure of the service logout is reported as Security_Logout_Failed; when
                ' the call returns, the method reports True.
                FbWebService.Logout()
            Catch e As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Security_Logout_Failed, e)
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Will set the password in jalneVan for the user passed in.
        ''' </summary>
        ''' <param name="userId">Unique identifier for the User table.</param>
        ''' <param name="password">The password to set for the user.</param>
        ''' <returns>True or False depending if set password failed or succeeded.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SetPassword(userId As Long, password As String) As Boolean
            ' The service returns a Long; any non-zero value counts as success, so only 0 makes
            ' this return False.
            Dim return_Value As Long = FbWebService.SetPassword(userId, password)
            Return return_Value <> 0
        End Function

        Public Overrides Function SetPassword(userId As Long, password As String, resetPasswordExpires As Boolean) As Boolean
            ' Same rule as the two-argument overload, but through SetPassword2, which also carries
            ' resetPasswordExpires.
            Dim return_Value As Long = FbWebService.SetPassword2(userId, password, resetPasswordExpires)
            Return return_Value <> 0
        End Function

        Public Overrides Function LicenseSummary() As String
            ' The summary text comes from the server unchanged; nothing is computed locally.
            Return FbWebService.LicenseSummary()
        End Function

        Public Overrides Function LicenseSummarySmall() As String
            ' The short form of the license summary, also passed through unchanged.
            Return FbWebService.LicenseSummarySmall()
        End Function

        Public Overrides Function ExecuteCommands(commands As CommandCollection) As Long
            ' The whole command collection is serialized, run by the server, and returned as a
            ' serialized collection of result commands.
            Dim byteData As Byte() = commands.Serialize
            byteData = FbWebService.ExecuteCommands(byteData)
            Dim results As New CommandCollection
            ' The type for deserialization comes from an empty CommandCollection, which is then
            ' replaced by the deserialized one.
            results = DirectCast(FBFunctions.Deserialize(byteData, results.GetType), CommandCollection)
            For Each resultCommand As Command In results
                ' Results are matched back by Name through Find. A result whose name has no match
                ' in the original collection is skipped.
                Dim cmd As Command = commands.Find(resultCommand.Name)
                If cmd IsNot Nothing Then
                    ' A result with Nothing for Results leaves the caller's command untouched.
                    If resultCommand.Results IsNot Nothing Then
                        cmd.Results = resultCommand.Results
                    End If
                End If
            Next
        End Function

#End Region

#Region "Methods - Low Level Data"

        ''' <summary>
        ''' Downloads a URL fully into memory. Dim buffer(4096) declares an upper bound, so the
        ''' buffer holds 4097 bytes. Each Read fills up to that many, and the loop stops when Read
        ''' returns 0 at the end of the stream. The new empty CookieContainer means no cookies go
        ''' with the request.
        ''' </summary>
        Private Function GetWebData(url As String) As Byte()
            Dim wr As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            wr.CookieContainer = New CookieContainer()
            Using wresp As HttpWebResponse = CType(wr.GetResponse(), HttpWebResponse)
                Using rstream As Stream = wresp.GetResponseStream()
                    Dim buffer(4096) As Byte
                    Dim count As Integer
                    Using memStream As New System.IO.MemoryStream
                        Do
                            count = rstream.Read(buffer, 0, buffer.Length)
                            If count > 0 Then memStream.Write(buffer, 0, count)
                        Loop Until count <= 0
                        Return memStream.ToArray()
                    End Using
                End Using
            End Using
        End Function
#End Region

#Region "Methods - Loading Binary Data"

        ''' <summary>
        ''' Will save the binary data that is sent with a document object
        ''' </summary>
        ''' <param name="document">Document object that holds the information about the document being saved</param>
        ''' <param name="bytes">Byte array of data to be saved</param>
        ''' <param name="byteOffset">Current length of the data stream</param>
        ''' <returns>Return an updated length</returns>
        ''' <remarks></remarks>
        Public Overrides Function SaveBinaryData(document As Document, bytes() As Byte, byteOffset As Long) As Long
            Dim businessObj As Business.Standard = Nothing
            Try
                ' The business object is looked up only so a failure can be reported with it in
                ' the FBException.
                businessObj = CType(document.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                ' Sends this chunk under the Document kind code, keyed by the document's OriginID
                ' and placed at byteOffset. The returned Long is the service's updated length.
                Return FbWebService.SaveObjectData(FBColl.Document, document.OriginID(), bytes, byteOffset)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, businessObj)
            End Try
        End Function

        ''' <summary>
        ''' Loads byte size from the JalneVan Server.
        ''' </summary>
        ''' <param name="document">Document object that holds the information about the document to get</param>
        ''' <param name="byteOffset">The data offset to start from.</param>
        ''' <param name="byteCount">The amount of data to collect.</param>
        ''' <returns>Returns the amount of bytes it ultimately collected.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetBinaryData(document As Document, byteOffset As Long, byteCount As Long) As Long
            ' Downloads the whole document over HTTP to a local file, then reads it back from
            ' disk. A document without a PhysicalLocation gets one in the instance temp folder: ID
            ' 42 with Extension pdf gives <temp>\<guid>\42.pdf. Returns the byte length the
            ' document then holds, or 0.
            Dim businessObj As Business.Standard = Nothing
            Try
                businessObj = CType(document.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                If String.IsNullOrEmpty(document.PhysicalLocation) Then
                    ' SetTempFolder must run before the path is built, since _mTempFolder stays
                    ' empty until it does.
                    SetTempFolder()
                    document.PhysicalLocation = _mTempFolder + document.ID.ToString & "." & document.Extension
                End If

                ' The DocumentTransfer endpoint sits under the business object's WebURL, not this
                ' instance's Connection. The user is identified by FBGUID in the query string.
                Dim url As String = businessObj.WebURL + "Process/DocumentTransfer.svc/DownloadDocument" & "?ID=" & document.DocumentID.ToString & "&FBGuid=" + businessObj.LoggedInUser.FBGUID
                Dim webClient As New WebClient

                ' The remembered session id is sent only when one exists and it belongs to the
                ' same FBGUID. Otherwise the request goes without a session cookie.
                If _mDocumentTransferLastAspSessionId <> "" And _mDocumentTransferLastGuid = businessObj.LoggedInUser.FBGUID Then
                    webClient.Headers.Add("Cookie", "ASP.NET_SessionId=" & _mDocumentTransferLastAspSessionId)
                End If
                ' WebClient.DownloadFile writes the response to PhysicalLocation and replaces any
                ' file already at that path.
                webClient.DownloadFile(New Uri(url), document.PhysicalLocation)
                ' Set-Cookie is split on semicolons. For 'ASP.NET_SessionId=abc; path=/; HttpOnly'
                ' the first segment yields abc. Later segments keep their leading space and so
                ' never match, which means the id is picked up only when it starts the header.
                If webClient.ResponseHeaders("Set-Cookie") IsNot Nothing AndAlso webClient.ResponseHeaders("Set-Cookie").Contains("ASP.NET_SessionId=") Then
                    Dim responseCookies As String = webClient.ResponseHeaders("Set-Cookie")
                    Dim cookies As String() = responseCookies.Split(";".ToCharArray())
                    Dim newSessionId As String = ""
                    For Each cookiePart As String In cookies
                        If cookiePart.StartsWith("ASP.NET_SessionId=") Then
                            newSessionId = cookiePart.Replace("ASP.NET_SessionId=", "")
                        End If
                    Next
                    ' An empty parsed value keeps the previous pair. A non-empty value replaces
                    ' the id and its owning FBGUID together, so the two always describe the same
                    ' user.
                    If newSessionId <> "" Then
                        _mDocumentTransferLastAspSessionId = newSessionId
                        _mDocumentTransferLastGuid = businessObj.LoggedInUser.FBGUID
                    End If

                End If

                ' Only the exact text false marks the document as not found. A missing header, or
                ' any other value, counts as found.
                If webClient.ResponseHeaders("DocumentFound") = "false" Then
                    document.IsDocumentFound = False
                Else
                    document.IsDocumentFound = True
                End If


                ' Reads the file just written back into the document before the length is taken
                ' below.
                document.LoadFromDisk(document.PhysicalLocation, True)
            Catch ex As Exception
                ' Clearing the path on failure makes the next call choose a fresh path in the temp
                ' folder instead of reusing this one.
                document.PhysicalLocation = String.Empty
                Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, businessObj)
            End Try

            ' Returns the number of bytes the document holds now, or 0 when BinaryData is Nothing.
            If document IsNot Nothing AndAlso Not document.BinaryData Is Nothing Then
                Return document.BinaryData.Length
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Unlike the document overload, signatures go through the WCF client. The whole
        ''' DocumentSig is serialized and sent with the offset, the count and its DocumentID, and
        ''' the returned bytes replace BinaryData.
        ''' </summary>
        Public Overrides Function GetBinaryData(documentSig As DocumentSig, byteOffset As Long, byteCount As Long) As Long
            Dim businessObj As Business.Standard = Nothing

            Try
                businessObj = CType(documentSig.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                Dim pmBytes() As Byte = FBFunctions.Serialize(documentSig)
                pmBytes = FbWebService.GetObjectData(FBColl.DocumentSig, byteOffset, byteCount, documentSig.DocumentID, pmBytes)
                documentSig.BinaryData = pmBytes
            Catch ex As Exception
                ' Rethrown as DocumentSig_Load_Error with the business object, which is Nothing
                ' when FindParent failed or found no parent.
                Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Load_Error, ex, businessObj)
            End Try

            If documentSig IsNot Nothing AndAlso Not documentSig.BinaryData Is Nothing Then
                ' The length reported is that of the bytes the service returned, not byteCount.
                Return documentSig.BinaryData.Length
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Loads byte data from the JalneVan Server.
        ''' </summary>
        ''' <param name="eform">Eform object that holds the information about the e-form to get</param>
        ''' <param name="byteOffset">The data offset to start from.</param>
        ''' <param name="byteCount">The amount of data to collect.</param>
        ''' <returns>Returns the amount of bytes it ultimately collected.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetBinaryData(eform As Eform, byteOffset As Long, byteCount As Long) As Long
            Dim businessObj As Business.Standard = Nothing

            Try
                businessObj = CType(eform.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                ' Same pattern as the signature overload, but keyed by EformID.
                Dim pmBytes() As Byte = FBFunctions.Serialize(eform)
                pmBytes = FbWebService.GetObjectData(FBColl.Eform, byteOffset, byteCount, eform.EformID, pmBytes)
                ' Whatever the service returns replaces the eform's bytes. Nothing here makes the
                ' method return 0.
                eform.BinaryData = pmBytes
            Catch ex As Exception
                ' Reported as Eform_Load_Error, with the business object when it was found.
                Throw New FBException(FBEnumerations.ErrorCodes.Eform_Load_Error, ex, businessObj)
            End Try

            If eform IsNot Nothing AndAlso Not eform.BinaryData Is Nothing Then
                Return eform.BinaryData.Length
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Loads byte size from the JalneVan Server.
        ''' </summary>
        ''' <param name="overlay">Overlay object that holds the information about the overlay to get</param>
        ''' <param name="byteOffset">The data offset to start from.</param>
        ''' <param name="byteCount">The amount of data to collect.</param>
        ''' <returns>Returns the amount of bytes it ultimately collected.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetBinaryData(overlay As Overlay, byteOffset As Long, byteCount As Long) As Long
            Dim businessObj As Business.Standard = Nothing

            Try
                businessObj = CType(overlay.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                Dim pmBytes() As Byte = FBFunctions.Serialize(overlay)
                ' The overlay itself is serialized and sent with its OverlayID, and the returned
                ' bytes replace its BinaryData.
                pmBytes = FbWebService.GetObjectData(FBColl.Overlay, byteOffset, byteCount, overlay.OverlayID, pmBytes)
                overlay.BinaryData = pmBytes
            Catch ex As Exception
                ' Failures are rethrown as Overlay_Load_Error with the business object.
                Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Load_Error, ex, businessObj)
            End Try

            If overlay IsNot Nothing AndAlso Not overlay.BinaryData Is Nothing Then
                Return overlay.BinaryData.Length
            Else
                Return 0
            End If

        End Function


        ''' <summary>
        ''' Loads binary data from the JalneVan Server.
        ''' </summary>
        ''' <param name="page">Page object that holds the information about the page information to get</param>
        ''' <param name="byteOffset">The data offset to start from.</param>
        ''' <param name="byteCount">The amount of data to collect.</param>
        ''' <returns>Returns the amount of bytes it ultimately collected.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetBinaryData(page As Page, byteOffset As Long, byteCount As Long) As Long
            Dim businessObj As Business.Standard = Nothing

            Try
                businessObj = CType(page.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                Dim pmBytes() As Byte = FBFunctions.Serialize(page)
                ' Page bytes are fetched by PageID together with the serialized page, using the
                ' caller's offset and count.
                pmBytes = FbWebService.GetObjectData(FBColl.Page, byteOffset, byteCount, page.PageID, pmBytes)
                page.BinaryData = pmBytes
            Catch ex As Exception
                ' Reported as Page_Load_Error, wrapping the original exception.
                Throw New FBException(FBEnumerations.ErrorCodes.Page_Load_Error, ex, businessObj)
            End Try

            If page IsNot Nothing AndAlso Not page.BinaryData Is Nothing Then
                Return page.BinaryData.Length
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Loads binary data from the JalneVan Server.
        ''' </summary>
        ''' <param name="stamp">Stamp object that holds the information about the stamp to get</param>
        ''' <param name="byteOffset">The data offset to start from.</param>
        ''' <param name="byteCount">The amount of data to collect.</param>
        ''' <returns>Returns the amount of bytes it ultimately collected.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetBinaryData(stamp As Stamp, byteOffset As Long, byteCount As Long) As Long
            Dim businessObj As Business.Standard = Nothing

            Try
                businessObj = CType(stamp.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                Dim pmBytes() As Byte = FBFunctions.Serialize(stamp)
                ' Stamp bytes are fetched by StampID in the same way, and replace the stamp's
                ' BinaryData.
                pmBytes = FbWebService.GetObjectData(FBColl.Stamp, byteOffset, byteCount, stamp.StampID, pmBytes)
                stamp.BinaryData = pmBytes
            Catch ex As Exception
                ' Reported as Stamp_Load_Error with the business object.
                Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Load_Error, ex, businessObj)
            End Try

            If stamp IsNot Nothing AndAlso Not stamp.BinaryData Is Nothing Then
                Return stamp.BinaryData.Length
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Loads binary data from the JalneVan Server.
        ''' </summary>
        ''' <param name="template">The template object that holds the information about the template to get.</param>
        ''' <param name="byteOffset">The data offset to start from.</param>
        ''' <param name="byteCount">The amount of data to collect.</param>
        ''' <returns>Returns the amount of bytes it ultimately collected.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetBinaryData(template As Template, byteOffset As Long, byteCount As Long) As Long
            Dim businessObj As Business.Standard = Nothing

            Try
                businessObj = CType(template.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                Dim pmBytes() As Byte = FBFunctions.Serialize(template)
                ' Template bytes are fetched by TemplateID.
                pmBytes = FbWebService.GetObjectData(FBColl.Template, byteOffset, byteCount, template.TemplateID, pmBytes)
                ' The bytes are stored on the template's TemplateMap.Document, not on the template
                ' itself, and the length below is read from the same place.
                template.TemplateMap.Document.BinaryData = pmBytes
            Catch ex As Exception
                ' A template without a TemplateMap or Document makes the assignment above throw,
                ' which ends up here as Template_Load_Error.
                Throw New FBException(FBEnumerations.ErrorCodes.Template_Load_Error, ex, businessObj)
            End Try

            If template IsNot Nothing AndAlso Not template.TemplateMap.Document.BinaryData Is Nothing Then
                Return template.TemplateMap.Document.BinaryData.Length
            Else
                Return 0
            End If
        End Function

#End Region

        Public Overrides Sub CallActivity(code As Integer, activity As String)
            Try
                ' Forwards the code and activity text to the service unchanged.
                FbWebService.CallActivity(code, activity)
            Catch ex As Exception
                ' Any failure is reported with the Document_Load_Error code and no business
                ' object.
                Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex)
            End Try
        End Sub

#Region "Low Level File Names (NOT SUPPORTED FOR WEB)"

        ''' <summary>
        ''' Will return the filename for the document passed in and the Alternate Location
        ''' </summary>
        ''' <param name="document">The document object to get the filename for.</param>
        ''' <returns>The filename of the document passed.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetDocumentFileName(document As Document, ByRef docLocAlt As String) As String
            ' Both the alternate location and the returned name are empty strings, so a caller
            ' that tests for a path sees none.
            docLocAlt = String.Empty
            Return String.Empty
        End Function

        Public Overrides Function GetDocumentSigFileName(documentSig As DocumentSig, ByRef altLoc As String) As String
            ' As with documents, signatures have no local path here, and altLoc is cleared as
            ' well.
            altLoc = String.Empty
            Return String.Empty
        End Function


        ''' <summary>
        ''' Will return the filename for the eform passed in.
        ''' </summary>
        ''' <param name="eform">The eform object to get the filename for.</param>
        ''' <returns>The filename of the eform passed.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetEformFileName(eform As Eform, ByRef altLoc As String) As String
            ' E-forms return empty names too; the caller's altLoc variable is overwritten with an
            ' empty string.
            altLoc = String.Empty
            Return String.Empty
        End Function

        ''' <summary>
        ''' Will return the filename for the Overlay passed in.
        ''' </summary>
        ''' <param name="overlay">The overlay object to get the filename for.</param>
        ''' <returns>The filename of the overlay passed.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetOverlayFileName(overlay As Overlay, ByRef altLoc As String) As String
            ' Overlay paths are likewise empty in both outputs.
            altLoc = String.Empty
            Return String.Empty
        End Function
        ''' <summary>
        ''' Will return the filename for the page passed in.
        ''' </summary>
        ''' <param name="page">The page object to get the filename for.</param>
        ''' <returns>The filename of the page passed.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetPageFileName(page As Page, ByRef altLoc As String) As String
            ' Pages have no file name in the web layer; both outputs are empty.
            altLoc = String.Empty
            Return String.Empty
        End Function

        ''' <summary>
        ''' Will return the filename for the stamp passed in.
        ''' </summary>
        ''' <param name="stamp">The stamp object to get the filename for.</param>
        ''' <returns>The filename of the stamp passed.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetStampFileName(stamp As Stamp, ByRef altLoc As String) As String
            ' Stamps return an empty name and an empty alternate location.
            altLoc = String.Empty
            Return String.Empty
        End Function

        ''' <summary>
        ''' Will return the filename for the template passed in.
        ''' </summary>
        ''' <param name="template">The template object to get the filename for.</param>
        ''' <returns>The filename of the template passed.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetTemplateFileName(template As Template, ByRef altLoc As String) As String
            ' Templates return empty strings in both outputs, like every file-name method in this
            ' region.
            altLoc = String.Empty
            Return String.Empty
        End Function

#End Region

#Region "Low Level Collections"

        ''' <summary>
        ''' Every GetCollection method follows this shape. Only the collection's Filter is
        ''' serialized and sent with a kind code; items already in the collection are not sent. The
        ''' server's DataSet is returned without being loaded into the collection here.
        ''' </summary>
        Public Overrides Function GetCollection_Annotations(annotations As AnnotationCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(annotations.Filter)
            Return FbWebService.GetCollection(FBColl.Annotation, byteArray)
        End Function

        ''' <summary>
        ''' AnonVisit rows matching the filter; the collection passed in is read only for its
        ''' Filter.
        ''' </summary>
        Public Overrides Function GetCollection_AnonVisits(AnonVisits As AnonVisitCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(AnonVisits.Filter)
            Return FbWebService.GetCollection(FBColl.AnonVisit, byteArray)
        End Function


        ''' <summary>
        ''' AnonVisitStatus rows, selected by the serialized filter under the AnonVisitStatus kind
        ''' code.
        ''' </summary>
        Public Overrides Function GetCollection_AnonVisitStatus(AnonVisitStatus As AnonVisitStatusCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(AnonVisitStatus.Filter)
            Return FbWebService.GetCollection(FBColl.AnonVisitStatus, byteArray)
        End Function

        ''' <summary>
        ''' AnonFormHist rows; a filter that selects nothing still yields whatever DataSet the
        ''' service returns.
        ''' </summary>
        Public Overrides Function GetCollection_AnonFormHist(AnonFormHist As AnonFormHistCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(AnonFormHist.Filter)
            Return FbWebService.GetCollection(FBColl.AnonFormHist, byteArray)
        End Function


        ''' <summary>
        ''' Status rows for AnonFormHist, requested by the AnonFormHistStatus kind code.
        ''' </summary>
        Public Overrides Function GetCollection_AnonFormHistStatus(AnonFormHistStatus As AnonFormHistStatusCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(AnonFormHistStatus.Filter)
            Return FbWebService.GetCollection(FBColl.AnonFormHistStatus, byteArray)
        End Function

        ''' <summary>
        ''' AnonFormData rows; the collection object itself is not changed by this call.
        ''' </summary>
        Public Overrides Function GetCollection_AnonFormData(AnonFormData As AnonFormDataCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(AnonFormData.Filter)
            Return FbWebService.GetCollection(FBColl.AnonFormData, byteArray)
        End Function

        ''' <summary>
        ''' Reset-password-token rows, selected by the token collection's filter.
        ''' </summary>
        Public Overrides Function GetCollection_AnonResetPasswordToken(AnonResetPasswordToken As AnonResetPasswordTokenCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(AnonResetPasswordToken.Filter)
            Return FbWebService.GetCollection(FBColl.AnonResetPasswordToken, byteArray)
        End Function

        ''' <summary>
        ''' Archive rows requested under FBColl.Archive.
        ''' </summary>
        Public Overrides Function GetCollection_Archives(archives As ArchiveCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(archives.Filter)
            Return FbWebService.GetCollection(FBColl.Archive, byteArray)
        End Function

        ''' <summary>
        ''' Audit rows for the audit filter; the DataSet comes back as the service sends it.
        ''' </summary>
        Public Overrides Function GetCollection_Audits(audits As AuditCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(audits.Filter)
            Return FbWebService.GetCollection(FBColl.Audit, byteArray)
        End Function

        ''' <summary>
        ''' AutomationEvent rows under the AutomationEvent kind code.
        ''' </summary>
        Public Overrides Function GetCollection_AutomationEvents(automationEvents As AutomationEventCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(automationEvents.Filter)
            Return FbWebService.GetCollection(FBColl.AutomationEvent, byteArray)
        End Function

        ''' <summary>
        ''' Batch rows selected by the batch filter.
        ''' </summary>
        Public Overrides Function GetCollection_Batches(batches As BatchCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(batches.Filter)
            Return FbWebService.GetCollection(FBColl.Batch, byteArray)
        End Function

        ''' <summary>
        ''' Box rows under FBColl.Box.
        ''' </summary>
        Public Overrides Function GetCollection_Boxes(boxes As BoxCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(boxes.Filter)
            Return FbWebService.GetCollection(FBColl.Box, byteArray)
        End Function

        ''' <summary>
        ''' CAR rows, requested with the Car kind code.
        ''' </summary>
        Public Overrides Function GetCollection_CARs(cars As CARCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(cars.Filter)
            Return FbWebService.GetCollection(FBColl.Car, byteArray)
        End Function

        ''' <summary>
        ''' Will return a dataset getting ChecklistDefs that meets the criteria given by the checklistDef.Filter object.
        ''' </summary>
        ''' <param name="checklistDef">Used to fill the ChecklistDefCollection.</param>
        ''' <returns>A dataset containing is the result of the function call.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetCollection_ChecklistDefs(checklistDef As ChecklistDefCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(checklistDef.Filter)
            ' The checklist definition filter is serialized alone; the server returns the matching
            ' rows.
            Return FbWebService.GetCollection(FBColl.ChecklistDef, byteArray)
        End Function

        Public Overrides Function GetCollection_ChecklistItems(checklists As ChecklistItemCollection) As DataSet
            ' ChecklistItem rows under FBColl.ChecklistItem.
            Dim byteArray() As Byte = FBFunctions.Serialize(checklists.Filter)
            Return FbWebService.GetCollection(FBColl.ChecklistItem, byteArray)
        End Function

        Public Overrides Function GetCollection_Checkouts(checkouts As CheckoutCollection) As DataSet
            ' Checkout rows matching the checkout filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(checkouts.Filter)
            Return FbWebService.GetCollection(FBColl.Checkout, byteArray)
        End Function

        Public Overrides Function GetCollection_Dashboards(dashboards As DashboardCollection) As DataSet
            ' Dashboard rows under the Dashboard kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(dashboards.Filter)
            Return FbWebService.GetCollection(FBColl.Dashboard, byteArray)
        End Function

        Public Overrides Function GetCollection_DataTypes(datatypes As DataTypeCollection) As DataSet
            ' DataType rows selected by the data type filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(datatypes.Filter)
            Return FbWebService.GetCollection(FBColl.DataType, byteArray)
        End Function

        Public Overrides Function GetCollection_DevKeyMonitoring(devKeyMonitoring As DevKeyMonitoringCollection) As DataSet
            ' DevKeyMonitoring rows requested with FBColl.DevKeyMonitoring.
            Dim byteArray() As Byte = FBFunctions.Serialize(devKeyMonitoring.Filter)
            Return FbWebService.GetCollection(FBColl.DevKeyMonitoring, byteArray)
        End Function

        Public Overrides Function GetCollection_DevKeys(devKeys As DevKeyCollection) As DataSet
            ' DevKey rows, selected by the key collection's filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(devKeys.Filter)
            Return FbWebService.GetCollection(FBColl.DevKey, byteArray)
        End Function

        Public Overrides Function GetCollection_Dividers(dividers As DividerCollection) As DataSet
            ' Divider rows under FBColl.Divider.
            Dim byteArray() As Byte = FBFunctions.Serialize(dividers.Filter)
            Return FbWebService.GetCollection(FBColl.Divider, byteArray)
        End Function

        Public Overrides Function GetCollection_DocLocations(docLocations As DocLocationCollection) As DataSet
            ' DocLocation rows matching the location filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(docLocations.Filter)
            Return FbWebService.GetCollection(FBColl.DocLocation, byteArray)
        End Function

        Public Overrides Function GetCollection_Documents(documents As DocumentCollection) As DataSet
            ' Document rows only. Binary content is fetched separately through GetBinaryData.
            Dim byteArray() As Byte = FBFunctions.Serialize(documents.Filter)
            Return FbWebService.GetCollection(FBColl.Document, byteArray)
        End Function

        Public Overrides Function GetCollection_DocumentComments(documentComments As DocumentCommentCollection) As DataSet
            ' DocumentComment rows for the comment filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(documentComments.Filter)
            Return FbWebService.GetCollection(FBColl.DocumentComment, byteArray)
        End Function

        Public Overrides Function GetCollection_DocumentRels(documentRels As DocumentRelCollection) As DataSet
            ' DocumentRel rows under FBColl.DocumentRel.
            Dim byteArray() As Byte = FBFunctions.Serialize(documentRels.Filter)
            Return FbWebService.GetCollection(FBColl.DocumentRel, byteArray)
        End Function

        Public Overrides Function GetCollection_DocumentSecs(documentSecs As DocumentSecCollection) As DataSet
            ' DocumentSec rows, selected by the security filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(documentSecs.Filter)
            Return FbWebService.GetCollection(FBColl.DocumentSec, byteArray)
        End Function

        Public Overrides Function GetCollection_SubDividers(subDividers As SubDividerCollection) As DataSet
            ' SubDivider rows under FBColl.SubDivider.
            Dim byteArray() As Byte = FBFunctions.Serialize(subDividers.Filter)
            Return FbWebService.GetCollection(FBColl.SubDivider, byteArray)
        End Function


        Public Overrides Function GetCollection_DocumentSigs(documentSigs As DocumentSigCollection) As DataSet
            ' DocumentSig rows. The signature bytes themselves come from the DocumentSig overload
            ' of GetBinaryData.
            Dim byteArray() As Byte = FBFunctions.Serialize(documentSigs.Filter)
            Return FbWebService.GetCollection(FBColl.DocumentSig, byteArray)
        End Function

        Public Overrides Function GetCollection_Eforms(eforms As EformCollection) As DataSet
            ' Eform rows; the e-form content is loaded separately by the Eform overload of
            ' GetBinaryData.
            Dim byteArray() As Byte = FBFunctions.Serialize(eforms.Filter)
            Return FbWebService.GetCollection(FBColl.Eform, byteArray)
        End Function

        Public Overrides Function GetCollection_EformData(eformData As EformDataCollection) As DataSet
            ' EformData rows matching the data filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(eformData.Filter)
            Return FbWebService.GetCollection(FBColl.EformData, byteArray)
        End Function

        Public Overrides Function GetCollection_EformDetails(eFormDetails As EformDetailCollection) As DataSet
            ' EformDetail rows under FBColl.EformDetail.
            Dim byteArray() As Byte = FBFunctions.Serialize(eFormDetails.Filter)
            Return FbWebService.GetCollection(FBColl.EformDetail, byteArray)
        End Function

        Public Overrides Function GetCollection_EformGroups(eformGroups As EFormGroupCollection) As DataSet
            ' EFormGroup rows, selected by the e-form group filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(eformGroups.Filter)
            Return FbWebService.GetCollection(FBColl.EFormGroup, byteArray)
        End Function

        Public Overrides Function GetCollection_FormCategories(formCategories As FormCategoryCollection) As DataSet
            ' FormCategory rows under the FormCategory kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(formCategories.Filter)
            Return FbWebService.GetCollection(FBColl.FormCategory, byteArray)
        End Function

        Public Overrides Function GetCollection_EformProcesses(eformProcesses As EformProcessCollection) As DataSet
            ' EformProcess rows matching the process filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(eformProcesses.Filter)
            Return FbWebService.GetCollection(FBColl.EformProcess, byteArray)
        End Function

        Public Overrides Function GetCollection_EformProcessSteps(eformProcessSteps As EformProcessStepCollection) As DataSet
            ' EformProcessStep rows under FBColl.EformProcessStep.
            Dim byteArray() As Byte = FBFunctions.Serialize(eformProcessSteps.Filter)
            Return FbWebService.GetCollection(FBColl.EformProcessStep, byteArray)
        End Function

        Public Overrides Function GetCollection_ExtendedProperties(extendedProperties As ExtendedPropertyCollection) As DataSet
            ' ExtendedProperty rows; SyncCollection_ExtendedProperties handles writing them back.
            Dim byteArray() As Byte = FBFunctions.Serialize(extendedProperties.Filter)
            Return FbWebService.GetCollection(FBColl.ExtendedProperty, byteArray)
        End Function

        Public Overrides Function GetCollection_ExtraDatas(extraDatas As ExtraDataCollection) As DataSet
            ' ExtraData rows selected by the extra data filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(extraDatas.Filter)
            Return FbWebService.GetCollection(FBColl.ExtraData, byteArray)
        End Function

        Public Overrides Function GetCollection_FBSamlConfigurationCollection(FBSamlConfig As FBSamlConfigurationCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(FBSamlConfig.Filter)
            ' Unlike its neighbours, this call passes a numeric kind code directly instead of an
            ' FBColl member, while the save and delete for the same objects use
            ' FBColl.FBSamlConfiguration.
            Return FbWebService.GetCollection(196, byteArray)
        End Function

        Public Overrides Function GetCollection_Fields(fields As FieldCollection) As DataSet
            ' Field rows under FBColl.Field.
            Dim byteArray() As Byte = FBFunctions.Serialize(fields.Filter)
            Return FbWebService.GetCollection(FBColl.Field, byteArray)
        End Function

        Public Overrides Function GetCollection_Files(files As FileCollection) As DataSet
            ' Files travel under the FileCabinet kind code here, as they do in SaveObjectItem_File
            ' and DeleteObjectItem_File.
            Dim byteArray() As Byte = FBFunctions.Serialize(files.Filter)
            Return FbWebService.GetCollection(FBColl.FileCabinet, byteArray)
        End Function

        Public Overrides Function GetCollection_FileComments(fileComments As FileCommentCollection) As DataSet
            ' FileComment rows matching the comment filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(fileComments.Filter)
            Return FbWebService.GetCollection(FBColl.FileComment, byteArray)
        End Function

        Public Overrides Function GetCollection_FileLabels(fileLabels As FileLabelCollection) As DataSet
            ' FileLabel rows under FBColl.FileLabel.
            Dim byteArray() As Byte = FBFunctions.Serialize(fileLabels.Filter)
            Return FbWebService.GetCollection(FBColl.FileLabel, byteArray)
        End Function

        Public Overrides Function GetCollection_FileRelations(fileRelations As FileRelationCollection) As DataSet
            ' FileRelation rows, selected by the relation filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(fileRelations.Filter)
            Return FbWebService.GetCollection(FBColl.FileRelation, byteArray)
        End Function

        Public Overrides Function GetCollection_FileSecurities(fileSecurities As FileSecurityCollection) As DataSet
            ' FileSecurity rows under the FileSecurity kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(fileSecurities.Filter)
            Return FbWebService.GetCollection(FBColl.FileSecurity, byteArray)
        End Function

        Public Overrides Function GetCollection_FieldSecurities(fieldSecurities As FieldSecurityCollection) As DataSet
            ' FieldSecurity rows matching the field security filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(fieldSecurities.Filter)
            Return FbWebService.GetCollection(FBColl.FieldSecurity, byteArray)
        End Function

        Public Overrides Function GetCollection_FormTokens(formTokens As FormTokenCollection) As DataSet
            ' FormToken rows under FBColl.FormToken.
            Dim byteArray() As Byte = FBFunctions.Serialize(formTokens.Filter)
            Return FbWebService.GetCollection(FBColl.FormToken, byteArray)
        End Function

        Public Overrides Function GetCollection_SecurityHeaders(securityHeaders As SecurityHeaderCollection) As DataSet
            ' SecurityHeader rows, selected by the header filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(securityHeaders.Filter)
            Return FbWebService.GetCollection(FBColl.SecurityHeader, byteArray)
        End Function

        Public Overrides Function GetCollection_FormsReportStructures(formsReportStructures As FormsReportStructureCollection) As DataSet
            ' FormsReportStructure rows under their kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(formsReportStructures.Filter)
            Return FbWebService.GetCollection(FBColl.FormsReportStructure, byteArray)
        End Function

        Public Overrides Function GetCollection_FormsReportStructureItems(formsReportStructureItems As FormsReportStructureItemCollection) As DataSet
            ' Items of report structures, selected by the item filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(formsReportStructureItems.Filter)
            Return FbWebService.GetCollection(FBColl.FormsReportStructureItem, byteArray)
        End Function

        Public Overrides Function GetCollection_FormsReportStructureConfigs(formsReportStructureConfigs As FormsReportStructureConfigCollection) As DataSet
            ' Report structure configuration rows under FBColl.FormsReportStructureConfig.
            Dim byteArray() As Byte = FBFunctions.Serialize(formsReportStructureConfigs.Filter)
            Return FbWebService.GetCollection(FBColl.FormsReportStructureConfig, byteArray)
        End Function

        Public Overrides Function GetCollection_Groups(groups As GroupCollection) As DataSet
            ' Group rows matching the group filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(groups.Filter)
            Return FbWebService.GetCollection(FBColl.Group, byteArray)
        End Function

        Public Overrides Function GetCollection_Integration(integrations As IntegrationCollection) As DataSet
            ' Integration rows under FBColl.Integration.
            Dim byteArray() As Byte = FBFunctions.Serialize(integrations.Filter)
            Return FbWebService.GetCollection(FBColl.Integration, byteArray)
        End Function

        Public Overrides Function GetCollection_IntegrationParam(integrationParams As IntegrationParamCollection) As DataSet
            ' IntegrationParam rows, selected by the parameter filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(integrationParams.Filter)
            Return FbWebService.GetCollection(FBColl.IntegrationParam, byteArray)
        End Function

        Public Overrides Function GetCollection_IntegrationResource(integrationResources As IntegrationResourceCollection) As DataSet
            ' IntegrationResource rows under their kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(integrationResources.Filter)
            Return FbWebService.GetCollection(FBColl.IntegrationResource, byteArray)
        End Function

        Public Overrides Function GetCollection_Labels(labels As LabelCollection) As DataSet
            ' Label rows; these are saved and deleted as ProjectLabel objects under the same Label
            ' kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(labels.Filter)
            Return FbWebService.GetCollection(FBColl.Label, byteArray)
        End Function

        Public Overrides Function GetCollection_Monitors(monitors As MonitorCollection) As DataSet
            ' Monitor rows matching the monitor filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(monitors.Filter)
            Return FbWebService.GetCollection(FBColl.Monitor, byteArray)
        End Function

        Public Overrides Function GetCollection_Overlays(overlays As OverlayCollection) As DataSet
            ' Overlay rows only; overlay bytes come from the Overlay overload of GetBinaryData.
            Dim byteArray() As Byte = FBFunctions.Serialize(overlays.Filter)
            Return FbWebService.GetCollection(FBColl.Overlay, byteArray)
        End Function

        Public Overrides Function GetCollection_Pages(pages As PageCollection) As DataSet
            ' Page rows; page images are fetched separately by PageID.
            Dim byteArray() As Byte = FBFunctions.Serialize(pages.Filter)
            Return FbWebService.GetCollection(FBColl.Page, byteArray)
        End Function

        Public Overrides Function GetCollection_Passwords(passwords As PasswordCollection) As DataSet
            ' Password rows selected by the password filter, returned as the service sends them.
            Dim byteArray() As Byte = FBFunctions.Serialize(passwords.Filter)
            Return FbWebService.GetCollection(FBColl.Password, byteArray)
        End Function

        Public Overrides Function GetCollection_Plugins(plugins As PluginCollection) As DataSet
            ' Plugin rows under FBColl.Plugin.
            Dim byteArray() As Byte = FBFunctions.Serialize(plugins.Filter)
            Return FbWebService.GetCollection(FBColl.Plugin, byteArray)
        End Function

        Public Overrides Function GetCollection_ProcessRouteRevisions(processRouteRevisions As ProcessRouteRevisionCollection) As DataSet
            ' ProcessRouteRevision rows matching the revision filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(processRouteRevisions.Filter)
            Return FbWebService.GetCollection(FBColl.ProcessRouteRevision, byteArray)
        End Function

        Public Overrides Function GetCollection_Projects(projects As ProjectCollection) As DataSet
            ' Project rows under the Project kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(projects.Filter)
            Return FbWebService.GetCollection(FBColl.Project, byteArray)
        End Function

        Public Overrides Function GetCollection_Policy(policies As PolicyCollection) As DataSet
            ' Policy rows, selected by the policy filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(policies.Filter)
            Return FbWebService.GetCollection(FBColl.Policy, byteArray)
        End Function

        Public Overrides Function GetCollection_PolicyRule(policyRules As PolicyRuleCollection) As DataSet
            ' PolicyRule rows under FBColl.PolicyRule.
            Dim byteArray() As Byte = FBFunctions.Serialize(policyRules.Filter)
            Return FbWebService.GetCollection(FBColl.PolicyRule, byteArray)
        End Function

        Public Overrides Function GetCollection_Record(records As RecordCollection) As DataSet
            ' Record rows matching the record filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(records.Filter)
            Return FbWebService.GetCollection(FBColl.Record, byteArray)
        End Function

        Public Overrides Function GetCollection_RecordNotification(recordNotifications As RecordNotificationCollection) As DataSet
            ' RecordNotification rows under their kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(recordNotifications.Filter)
            Return FbWebService.GetCollection(FBColl.RecordNotification, byteArray)
        End Function

        Public Overrides Function GetCollection_Reasons(reasons As ReasonCollection) As DataSet
            ' Reason rows selected by the reason filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(reasons.Filter)
            Return FbWebService.GetCollection(FBColl.Reason, byteArray)
        End Function

        Public Overrides Function GetCollection_RecycleBin(recycleBin As RecycleBin) As DataSet
            ' The recycle bin is read through its own Filter under FBColl.RecycleBin, like a
            ' collection.
            Dim byteArray() As Byte = FBFunctions.Serialize(recycleBin.Filter)
            Return FbWebService.GetCollection(FBColl.RecycleBin, byteArray)
        End Function

        Public Overrides Function GetCollection_Reports(reports As ReportCollection) As DataSet
            ' Report definition rows. RunReport, not this call, executes a report.
            Dim byteArray() As Byte = FBFunctions.Serialize(reports.Filter)
            Return FbWebService.GetCollection(FBColl.Report, byteArray)
        End Function

        Public Overrides Function GetCollection_ReportParms(reportParms As ReportParmCollection) As DataSet
            ' ReportParm rows under FBColl.ReportParm.
            Dim byteArray() As Byte = FBFunctions.Serialize(reportParms.Filter)
            Return FbWebService.GetCollection(FBColl.ReportParm, byteArray)
        End Function

        Public Overrides Function GetCollection_ReportSorts(reportSorts As ReportSortCollection) As DataSet
            ' ReportSort rows matching the sort filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(reportSorts.Filter)
            Return FbWebService.GetCollection(FBColl.ReportSort, byteArray)
        End Function

        Public Overrides Function GetCollection_Requests(requests As RequestCollection) As DataSet
            ' Request rows under the Request kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(requests.Filter)
            Return FbWebService.GetCollection(FBColl.Request, byteArray)
        End Function

        Public Overrides Function GetCollection_Routes(routes As RouteCollection) As DataSet
            ' Route rows selected by the route filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(routes.Filter)
            Return FbWebService.GetCollection(FBColl.Route, byteArray)
        End Function

        Public Overrides Function GetCollection_Routesteps(routeSteps As RouteStepCollection) As DataSet
            ' RouteStep rows under FBColl.RouteStep.
            Dim byteArray() As Byte = FBFunctions.Serialize(routeSteps.Filter)
            Return FbWebService.GetCollection(FBColl.RouteStep, byteArray)
        End Function


        Public Overrides Function GetCollection_RoutePaths(routePaths As RoutePathCollection) As DataSet
            ' RoutePath rows matching the path filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(routePaths.Filter)
            Return FbWebService.GetCollection(FBColl.RoutePath, byteArray)
        End Function

        Public Overrides Function GetCollection_RouteStepChecklist(routeStepChecklist As RouteStepChecklistCollection) As DataSet
            ' RouteStepChecklist rows under their kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(routeStepChecklist.Filter)
            Return FbWebService.GetCollection(FBColl.RouteStepChecklist, byteArray)
        End Function

        Public Overrides Function GetCollection_RoutestepTasks(routeStepTasks As RouteStepTaskCollection) As DataSet
            ' RouteStepTask rows selected by the task filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(routeStepTasks.Filter)
            Return FbWebService.GetCollection(FBColl.RouteStepTask, byteArray)
        End Function

        Public Overrides Function GetCollection_RoutedItems(routedItems As RoutedItemCollection) As DataSet
            ' RoutedItem rows. RouteStart and RouteNext change routed items, while this call only
            ' reads them.
            Dim byteArray() As Byte = FBFunctions.Serialize(routedItems.Filter)
            Return FbWebService.GetCollection(FBColl.RoutedItem, byteArray)
        End Function

        Public Overrides Function GetCollection_Scopes(scopes As ScopeCollection) As DataSet
            ' Scope rows under FBColl.Scope.
            Dim byteArray() As Byte = FBFunctions.Serialize(scopes.Filter)
            Return FbWebService.GetCollection(FBColl.Scope, byteArray)
        End Function

        Public Overrides Function GetCollection_SearchPortalAccessCodes(searchPortalAccessCodes As SearchPortalAccessCodeCollection) As DataSet
            ' SearchPortalAccessCode rows matching the access code filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(searchPortalAccessCodes.Filter)
            Return FbWebService.GetCollection(FBColl.SearchPortalAccessCode, byteArray)
        End Function

        Public Overrides Function GetCollection_SearchPortalFields(searchPortalFields As SearchPortalFieldCollection) As DataSet
            ' SearchPortalField rows under their kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(searchPortalFields.Filter)
            Return FbWebService.GetCollection(FBColl.SearchPortalField, byteArray)
        End Function

        Public Overrides Function GetCollection_Separators(separators As SeparatorCollection) As DataSet
            ' Separator rows selected by the separator filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(separators.Filter)
            Return FbWebService.GetCollection(FBColl.Separator, byteArray)
        End Function

        Public Overrides Function GetCollection_ServerGroups(serverGroups As ServerGroupCollection) As DataSet
            ' ServerGroup rows under FBColl.ServerGroup.
            Dim byteArray() As Byte = FBFunctions.Serialize(serverGroups.Filter)
            Return FbWebService.GetCollection(FBColl.ServerGroup, byteArray)
        End Function

        Public Overrides Function GetCollection_Servers(servers As ServerCollection) As DataSet
            ' Server rows matching the server filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(servers.Filter)
            Return FbWebService.GetCollection(FBColl.Server, byteArray)
        End Function

        Public Overrides Function GetCollection_Settings(settings As SettingCollection) As DataSet
            ' This is the only collection read that attaches headers itself. Inside one operation
            ' scope it writes the session, GUID, URL and IP pairs into the outgoing message
            ' properties and makes sure ASP.NET_SessionId is in _request. It then attaches
            ' _request, so every header queued by earlier calls goes out with this request.
            Using scope As OperationContextScope = New OperationContextScope(FbWebService.InnerChannel)
                Dim header As New MessageHeader(Of String)
                ' OutgoingMessageProperties belongs to the scope opened above, so entries added
                ' here apply to the service call made before the scope ends.
                Dim reqMsgProp As MessageProperties = OperationContext.Current.OutgoingMessageProperties
                SetCookies(reqMsgProp)

                Dim con1 As String = Me.Connection.ToLower.Replace("http://", String.Empty).Replace("https://", String.Empty)
                If (con1.IndexOf("/") > 0) Then
                    con1 = con1.Substring(0, con1.IndexOf("/"))
                End If

                ' Repeats the session part of SetCookies for _request, because
                ' SetCookies(reqMsgProp) filled only the message properties.
                If (SessionId <> String.Empty) Then
                    'Cookie for the session id
                    Dim cookie As System.Net.Cookie = New System.Net.Cookie
                    If (con1.Contains(":")) Then
                        cookie.Domain = con1.Substring(0, con1.IndexOf(":"))
                    Else
                        cookie.Domain = con1
                    End If

                    cookie.Name = "ASP.NET_SessionId"
                    cookie.Path = "/"
                    cookie.Value = SessionId
                    If (String.IsNullOrEmpty(_request.Headers.Get(cookie.Name))) Then _request.Headers.Add(cookie.Name, cookie.Value)
                End If

                ' Attaching _request is what actually sends the queued HTTP headers. It has to
                ' happen before the GetCollection call and inside the same scope.
                OperationContext.Current.OutgoingMessageProperties(HttpRequestMessageProperty.Name) = _request

                Dim byteArray() As Byte = FBFunctions.Serialize(settings.Filter)
                ' The call is made inside the Using block so the properties set above go with it.
                Return FbWebService.GetCollection(FBColl.Setting, byteArray)
            End Using
        End Function

        Public Overrides Function GetCollection_Stamps(stamps As StampCollection) As DataSet
            ' Stamp rows; stamp bytes are fetched by StampID in GetBinaryData.
            Dim byteArray() As Byte = FBFunctions.Serialize(stamps.Filter)
            Return FbWebService.GetCollection(FBColl.Stamp, byteArray)
        End Function

        Public Overrides Function GetCollection_Users(users As UserCollection) As DataSet
            ' User rows matching the user filter, under FBColl.User.
            Dim byteArray() As Byte = FBFunctions.Serialize(users.Filter)
            Return FbWebService.GetCollection(FBColl.User, byteArray)
        End Function

        Public Overrides Function GetCollection_Vendors(vendors As VendorCollection) As DataSet
            ' Vendor rows under the Vendor kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(vendors.Filter)
            Return FbWebService.GetCollection(FBColl.Vendor, byteArray)
        End Function

        Public Overrides Function GetCollection_VisualReports(visualReports As VisualReportCollection) As DataSet
            ' VisualReport rows selected by the visual report filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(visualReports.Filter)
            Return FbWebService.GetCollection(FBColl.VisualReport, byteArray)
        End Function

        Public Overrides Function GetCollection_Widgets(widgets As WidgetCollection) As DataSet
            ' Widget rows under FBColl.Widget.
            Dim byteArray() As Byte = FBFunctions.Serialize(widgets.Filter)
            Return FbWebService.GetCollection(FBColl.Widget, byteArray)
        End Function

        Public Overrides Function GetCollection_Words(words As WordCollection) As DataSet
            ' Word rows; SyncCollection_Words writes changes to them back against a document.
            Dim byteArray() As Byte = FBFunctions.Serialize(words.Filter)
            Return FbWebService.GetCollection(FBColl.Word, byteArray)
        End Function

        Public Overrides Function GetCollection_RoutestepFieldUpdates(routeStepFieldUpdates As RouteStepFieldUpdateCollection) As DataSet
            ' RouteStepFieldUpdate rows under their kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(routeStepFieldUpdates.Filter)
            Return FbWebService.GetCollection(FBColl.RouteStepFieldUpdate, byteArray)
        End Function

        Public Overrides Function GetCollection_ScheduledJobs(scheduledJobs As ScheduledJobCollection) As DataSet
            ' ScheduledJob rows matching the job filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(scheduledJobs.Filter)
            Return FbWebService.GetCollection(FBColl.ScheduledJob, byteArray)
        End Function

        Public Overrides Function GetCollection_ScheduledJobExecs(scheduledJobExecs As ScheduledJobExecCollection) As DataSet
            ' ScheduledJobExec rows under FBColl.ScheduledJobExec.
            Dim byteArray() As Byte = FBFunctions.Serialize(scheduledJobExecs.Filter)
            Return FbWebService.GetCollection(FBColl.ScheduledJobExec, byteArray)
        End Function

        Public Overrides Function GetCollection_Templates(templates As TemplateCollection) As DataSet
            ' Template rows only; template content is loaded into TemplateMap.Document by
            ' GetBinaryData.
            Dim byteArray() As Byte = FBFunctions.Serialize(templates.Filter)
            Return FbWebService.GetCollection(FBColl.Template, byteArray)
        End Function

        Public Overrides Function GetCollection_FBRegexPatterns(regexPatterns As FBRegexPatternCollection) As DataSet
            ' FBRegexPattern rows under their kind code.
            Dim byteArray() As Byte = FBFunctions.Serialize(regexPatterns.Filter)
            Return FbWebService.GetCollection(FBColl.FBRegexPattern, byteArray)
        End Function

        Public Overrides Function GetCollection_UserGridSettings(oUserGridSettings As UserGridSettingsCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(oUserGridSettings.Filter)
            ' A numeric kind code is passed directly here, while SaveObjectItem_UserGridSetting
            ' and its delete use FBColl.UserGridSetting.
            Return FbWebService.GetCollection(142, byteArray)
        End Function

        Public Overrides Function GetCollection_UserSettings(oUserSettings As UserSettingsCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(oUserSettings.Filter)
            ' Another read with a numeric kind code, while the matching save and delete use
            ' FBColl.UserSetting.
            Return FbWebService.GetCollection(152, byteArray)
        End Function

        Public Overrides Function GetCollection_ExternalDocuments(externalDocuments As ExternalDocumentsCollection) As DataSet
            ' ExternalDocument rows selected by the filter.
            Dim byteArray() As Byte = FBFunctions.Serialize(externalDocuments.Filter)
            Return FbWebService.GetCollection(FBColl.ExternalDocument, byteArray)
        End Function
        Public Overrides Function GetCollection_IPAddressRange(ipaddressranges As IPAddressRangeCollection) As DataSet
            ' IPAddressRange rows under FBColl.IPAddressRange.
            Dim byteArray() As Byte = FBFunctions.Serialize(ipaddressranges.Filter)
            Return FbWebService.GetCollection(FBColl.IPAddressRange, byteArray)
        End Function

#End Region


#Region "Low Level Save Objects"
        ''' <summary>
        ''' Every plain save here serializes the whole object and returns the service's Long. Unlike
        ''' SaveObjectItem_Document, the object's own id is not updated locally.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Annotation(annotation As Annotation) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(annotation)
            Return FbWebService.SaveObjectItem(FBColl.Annotation, byteData)
        End Function

        ''' <summary>
        ''' The service returns a Long, which CStr turns into text because this override returns a
        ''' String; 42 becomes '42'.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonVisit(AnonVisit As JalneVan.AnonVisit) As String
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(AnonVisit)
            Return CStr(FbWebService.SaveObjectItem(FBColl.AnonVisit, byteData))
        End Function

        ''' <summary>
        ''' AnonVisitStatus objects are sent whole and their Long result is returned unchanged.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonVisitStatus(AnonVisitStatus As JalneVan.AnonVisitStatus) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(AnonVisitStatus)
            Return FbWebService.SaveObjectItem(FBColl.AnonVisitStatus, byteData)
        End Function

        ''' <summary>
        ''' AnonFormHist objects are saved under their kind code, and the caller gets the service's
        ''' Long back.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonFormHist(AnonFormHist As JalneVan.AnonFormHist) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(AnonFormHist)
            Return FbWebService.SaveObjectItem(FBColl.AnonFormHist, byteData)
        End Function

        ''' <summary>
        ''' Same shape for form history status objects.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonFormHistStatus(AnonFormHistStatus As JalneVan.AnonFormHistStatus) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(AnonFormHistStatus)
            Return FbWebService.SaveObjectItem(FBColl.AnonFormHistStatus, byteData)
        End Function

        ''' <summary>
        ''' AnonFormData objects are saved whole; any id the server assigns is reported only through
        ''' the return value.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonFormData(AnonFormData As JalneVan.AnonFormData) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(AnonFormData)
            Return FbWebService.SaveObjectItem(FBColl.AnonFormData, byteData)
        End Function

        ''' <summary>
        ''' Reset-password tokens are saved like any other object under
        ''' FBColl.AnonResetPasswordToken.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonResetPasswordToken(AnonResetPasswordToken As JalneVan.AnonResetPasswordToken) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(AnonResetPasswordToken)
            Return FbWebService.SaveObjectItem(FBColl.AnonResetPasswordToken, byteData)
        End Function

        ''' <summary>
        ''' Archive objects are serialized whole and saved under FBColl.Archive.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Archive(archive As Archive) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(archive)
            Return FbWebService.SaveObjectItem(FBColl.Archive, byteData)
        End Function

        ''' <summary>
        ''' Audit entries are saved through the same generic SaveObjectItem call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Audit(audit As Audit) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(audit)
            Return FbWebService.SaveObjectItem(FBColl.Audit, byteData)
        End Function

        ''' <summary>
        ''' AutomationEvent objects go under their kind code; the Long result is passed through.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AutomationEvent(automationEvent As AutomationEvent) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(automationEvent)
            Return FbWebService.SaveObjectItem(FBColl.AutomationEvent, byteData)
        End Function

        ''' <summary>
        ''' Batch objects are serialized whole and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Batch(batch As Batch) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(batch)
            Return FbWebService.SaveObjectItem(FBColl.Batch, byteData)
        End Function

        ''' <summary>
        ''' Box objects are saved under FBColl.Box.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Box(box As Box) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(box)
            Return FbWebService.SaveObjectItem(FBColl.Box, byteData)
        End Function

        ''' <summary>
        ''' CAR objects are saved with the Car kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_CAR(car As CAR) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(car)
            Return FbWebService.SaveObjectItem(FBColl.Car, byteData)
        End Function

        ''' <summary>
        ''' ChecklistDef objects are sent whole and the service's Long is returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ChecklistDef(checklistDef As ChecklistDef) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(checklistDef)
            Return FbWebService.SaveObjectItem(FBColl.ChecklistDef, byteData)
        End Function

        ''' <summary>
        ''' ChecklistItem objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ChecklistItem(checklistItem As ChecklistItem) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(checklistItem)
            Return FbWebService.SaveObjectItem(FBColl.ChecklistItem, byteData)
        End Function

        ''' <summary>
        ''' Checkout objects are saved through the generic call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Checkout(checkout As Checkout) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(checkout)
            Return FbWebService.SaveObjectItem(FBColl.Checkout, byteData)
        End Function

        ''' <summary>
        ''' Dashboard objects are serialized and saved under FBColl.Dashboard.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Dashboard(dashboard As Dashboard) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(dashboard)
            Return FbWebService.SaveObjectItem(FBColl.Dashboard, byteData)
        End Function

        ''' <summary>
        ''' DataType objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DataType(datatype As DataType) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(datatype)
            Return FbWebService.SaveObjectItem(FBColl.DataType, byteData)
        End Function

        ''' <summary>
        ''' DevKeyMonitoring objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DevKeyMonitoring(devKeyMonitoring As DevKeyMonitoring) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(devKeyMonitoring)
            Return FbWebService.SaveObjectItem(FBColl.DevKeyMonitoring, byteData)
        End Function

        ''' <summary>
        ''' Divider objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Divider(divider As Divider) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(divider)
            Return FbWebService.SaveObjectItem(FBColl.Divider, byteData)
        End Function

        ''' <summary>
        ''' Saves a document's metadata through WCF. When its bytes exceed the limit, those bytes
        ''' are uploaded afterwards over HTTP to DocumentTransfer, encrypted first if the document
        ''' is marked Encrypted. The document's id is always updated from the save result.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Document(document As Document) As Long
            ' 20 * 1024 * 1024 is 20,971,520 bytes, and the L suffix keeps the arithmetic in Long.
            Dim uploadLimitBytes = 20 * 1024L * 1024L 'hard coding to 20MB to represent the cache size limits
            ' The bytes are kept in a local variable because BinaryData may be cleared next; this
            ' copy is what gets encrypted and uploaded.
            Dim currentDocumentBinaryData = document.BinaryData
            ' Above the limit the bytes are left out of the serialized document, so only its
            ' metadata goes through SaveObjectItem. A document of exactly 20,971,520 bytes still
            ' travels inline.
            If currentDocumentBinaryData IsNot Nothing AndAlso currentDocumentBinaryData.Length > uploadLimitBytes Then
                document.BinaryData = Nothing
            End If


            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(document)
            ' The service returns the document id. It is stored on the document before the upload,
            ' because the upload URL needs it.
            Dim documentId As Long = FbWebService.SaveObjectItem(FBColl.Document, byteData)
            document.DocumentID = documentId
            ' The same test as before, so the upload runs exactly when the bytes were left out of
            ' the metadata save.
            If currentDocumentBinaryData IsNot Nothing AndAlso currentDocumentBinaryData.Length > uploadLimitBytes Then
                ' This business object is needed only for encryption settings; a missing one stops
                ' only encrypted uploads.
                Dim baseBusiness As Business.BaseBusiness = CType(document.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
                If document.Encrypted Then
                    If baseBusiness Is Nothing Then
                        Throw New FBException("Cannot find Business object for encryption.")
                    End If
                    ' The settings are filled on demand before the three encryption values are
                    ' read from them.
                    If Not baseBusiness.Settings.Filled Then baseBusiness.Settings.Fill()
                    ' Sets this instance's encryption type, key and IV from the business settings
                    ' before EncryptData runs.
                    EncryptionType = CType(CInt(baseBusiness.Settings.GetPropertyValue("EncryptionType")), FBEnumerations.EncryptionType)
                    EncryptionKey = baseBusiness.Settings.GetPropertyValue("EncryptionKey")
                    EncryptionIv = baseBusiness.Settings.GetPropertyValue("EncryptionIV")
                    currentDocumentBinaryData = EncryptData(currentDocumentBinaryData)
                    ' The header is added after encryption, so it wraps the already encrypted
                    ' bytes.
                    currentDocumentBinaryData = FBFunctions.AddEncHeader(currentDocumentBinaryData)
                End If
                ' Starts as Nothing, so the Catch can pass it on even when the lookup fails.
                Dim business2 As Business.Standard = Nothing
                Try
                    business2 = DirectCast(document.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                    ' The upload URL is WebURL, then the service path, then the user's FBGUID and
                    ' the new document id. FBGUID g and id 77 give a URL ending in
                    ' UploadDocument/g/77.
                    Dim url As String = "{0}Process/DocumentTransfer.svc/UploadDocument/{1}/{2}"
                    url = String.Format(url, business2.WebURL, business2.LoggedInUser.FBGUID, document.DocumentID.ToString)
                    Dim wr As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
                    wr.ContentType = "text/plain"
                    wr.Method = "POST"
                    wr.KeepAlive = True
                    ' A Timeout of -1 means no timeout, so a long upload is not cut off. With
                    ' AllowWriteStreamBuffering off the body is streamed rather than copied in
                    ' memory, which is why ContentLength must be set before the stream is opened.
                    wr.Timeout = -1
                    wr.AllowWriteStreamBuffering = False
                    wr.ContentLength = currentDocumentBinaryData.Length
                    ' Reuses the remembered transfer session only for the same FBGUID, the same
                    ' rule as the download in GetBinaryData.
                    If _mDocumentTransferLastAspSessionId <> "" And _mDocumentTransferLastGuid = business2.LoggedInUser.FBGUID Then
                        wr.Headers.Add("Cookie", "ASP.NET_SessionId=" & _mDocumentTransferLastAspSessionId)
                    End If
                    ' The whole array is written in one call, and disposing the stream completes
                    ' the request body before GetResponse.
                    Using requestStream As IO.Stream = wr.GetRequestStream()
                        requestStream.Write(currentDocumentBinaryData, 0, currentDocumentBinaryData.Length)
                    End Using

                    ' GetResponse throws for error status codes, and those failures land in the
                    ' Catch below as Document_Save_Error.
                    Using _HttpWebResponse As HttpWebResponse = DirectCast(wr.GetResponse(), HttpWebResponse)
                        Dim statusCode As Integer = _HttpWebResponse.StatusCode
                        Dim Reader As StreamReader = New StreamReader(_HttpWebResponse.GetResponseStream())
                        Dim UploadMessage As String = Reader.ReadToEnd()

                        ' Same Set-Cookie parsing as the download path, so uploads and downloads
                        ' share one remembered session.
                        If _HttpWebResponse.Headers("Set-Cookie") IsNot Nothing AndAlso _HttpWebResponse.Headers("Set-Cookie").Contains("ASP.NET_SessionId=") Then
                            Dim responseCookies As String = _HttpWebResponse.Headers("Set-Cookie")
                            Dim cookies As String() = responseCookies.Split(";".ToCharArray())
                            Dim newSessionId As String = ""
                            For Each cookiePart As String In cookies
                                If cookiePart.StartsWith("ASP.NET_SessionId=") Then
                                    newSessionId = cookiePart.Replace("ASP.NET_SessionId=", "")
                                End If
                            Next
                            If newSessionId <> "" Then
                                _mDocumentTransferLastAspSessionId = newSessionId
                                _mDocumentTransferLastGuid = business2.LoggedInUser.FBGUID
                            End If

                        End If

                    End Using


                Catch ex As Exception
                    ' Only upload failures are wrapped here. The metadata save has already
                    ' completed, so a failed upload leaves a saved document record, with its id
                    ' set, but without this content.
                    Throw New FBException(FBEnumerations.ErrorCodes.Document_Save_Error, ex, business2)
                End Try
            End If
            ' Both paths return the id from the metadata save.
            Return documentId
        End Function

        ''' <summary>
        ''' DocLocation objects are serialized whole and saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DocLocation(docLocation As DocLocation) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(docLocation)
            Return FbWebService.SaveObjectItem(FBColl.DocLocation, byteData)
        End Function

        ''' <summary>
        ''' DocumentComment objects are saved through the generic call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DocumentComment(documentComment As DocumentComment) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(documentComment)
            Return FbWebService.SaveObjectItem(FBColl.DocumentComment, byteData)
        End Function

        ''' <summary>
        ''' DocumentRel objects are saved and the Long result returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DocumentRel(documentRel As DocumentRel) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(documentRel)
            Return FbWebService.SaveObjectItem(FBColl.DocumentRel, byteData)
        End Function


        ''' <summary>
        ''' DocumentSec objects are saved under FBColl.DocumentSec.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DocumentSec(documentSec As DocumentSec) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(documentSec)
            Return FbWebService.SaveObjectItem(FBColl.DocumentSec, byteData)
        End Function

        ''' <summary>
        ''' SubDivider objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_SubDivider(subDivider As SubDivider) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(subDivider)
            Return FbWebService.SaveObjectItem(FBColl.SubDivider, byteData)
        End Function

        ''' <summary>
        ''' Signature objects are saved through SaveObjectItem, not through the transfer endpoint
        ''' used for large documents.
        ''' </summary>
        Public Overrides Function SaveObjectItem_DocumentSig(documentSig As DocumentSig) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(documentSig)
            Return FbWebService.SaveObjectItem(FBColl.DocumentSig, byteData)
        End Function

        ''' <summary>
        ''' E-forms are serialized whole and saved under FBColl.Eform.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Eform(eform As Eform) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(eform)
            Return FbWebService.SaveObjectItem(FBColl.Eform, byteData)
        End Function

        ''' <summary>
        ''' EformProcess objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_EformProcess(eformProcess As EformProcess) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(eformProcess)
            Return FbWebService.SaveObjectItem(FBColl.EformProcess, byteData)
        End Function

        ''' <summary>
        ''' EformProcessStep objects are saved and the service's Long returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_EformProcessStep(eformProcessStep As EformProcessStep) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(eformProcessStep)
            Return FbWebService.SaveObjectItem(FBColl.EformProcessStep, byteData)
        End Function

        ''' <summary>
        ''' FormCategory objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormCategory(formCategory As FormCategory) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(formCategory)
            Return FbWebService.SaveObjectItem(FBColl.FormCategory, byteData)
        End Function

        ''' <summary>
        ''' Error log entries are saved like any other object, under FBColl.ErrorLogEntry.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ErrorLogEntry(entry As ErrorLogEntry) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(entry)
            Return FbWebService.SaveObjectItem(FBColl.ErrorLogEntry, byteData)
        End Function

        ''' <summary>
        ''' ExtendedProperty objects are saved one at a time here; SyncCollection_ExtendedProperties
        ''' handles whole collections.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ExtendedProperty(extendedProperty As ExtendedProperty) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(extendedProperty)
            Return FbWebService.SaveObjectItem(FBColl.ExtendedProperty, byteData)
        End Function

        ''' <summary>
        ''' SAML configurations are saved under FBColl.FBSamlConfiguration.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FBSamlConfiguration(FBSamlConfig As FBSamlConfiguration) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(FBSamlConfig)
            Return FbWebService.SaveObjectItem(FBColl.FBSamlConfiguration, byteData)
        End Function

        ''' <summary>
        ''' ExtraData objects are serialized whole and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ExtraData(extraData As ExtraData) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(extraData)
            Return FbWebService.SaveObjectItem(FBColl.ExtraData, byteData)
        End Function

        ''' <summary>
        ''' Field objects are saved under FBColl.Field.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Field(field As Field) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(field)
            Return FbWebService.SaveObjectItem(FBColl.Field, byteData)
        End Function

        ''' <summary>
        ''' Files are saved under the FileCabinet kind code, matching their read and delete.
        ''' </summary>
        Public Overrides Function SaveObjectItem_File(file As File) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(file)
            Return FbWebService.SaveObjectItem(FBColl.FileCabinet, byteData)
        End Function

        ''' <summary>
        ''' FileComment objects are saved through the generic call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileComment(fileComment As FileComment) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fileComment)
            Return FbWebService.SaveObjectItem(FBColl.FileComment, byteData)
        End Function

        ''' <summary>
        ''' FileLabel objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileLabel(fileLabel As FileLabel) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fileLabel)
            Return FbWebService.SaveObjectItem(FBColl.FileLabel, byteData)
        End Function

        ''' <summary>
        ''' FileRelation objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileRelation(fileRelation As FileRelation) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fileRelation)
            Return FbWebService.SaveObjectItem(FBColl.FileRelation, byteData)
        End Function

        ''' <summary>
        ''' FileSecurity objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileSecurity(fileSecurity As FileSecurity) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fileSecurity)
            Return FbWebService.SaveObjectItem(FBColl.FileSecurity, byteData)
        End Function

        ''' <summary>
        ''' FieldSecurity objects are saved under FBColl.FieldSecurity.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FieldSecurity(fieldSecurity As FieldSecurity) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fieldSecurity)
            Return FbWebService.SaveObjectItem(FBColl.FieldSecurity, byteData)
        End Function

        ''' <summary>
        ''' FormToken objects are saved and the Long result returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormToken(formToken As FormToken) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(formToken)
            Return FbWebService.SaveObjectItem(FBColl.FormToken, byteData)
        End Function

        ''' <summary>
        ''' SecurityHeader objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_SecurityHeader(securityHeader As SecurityHeader) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(securityHeader)
            Return FbWebService.SaveObjectItem(FBColl.SecurityHeader, byteData)
        End Function

        ''' <summary>
        ''' FormsReportStructure objects are serialized whole and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormsReportStructure(formsReportStructure As FormsReportStructure) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(formsReportStructure)
            Return FbWebService.SaveObjectItem(FBColl.FormsReportStructure, byteData)
        End Function

        ''' <summary>
        ''' Report structure items are saved under FBColl.FormsReportStructureItem.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormsReportStructureItem(formsReportStructureItem As FormsReportStructureItem) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(formsReportStructureItem)
            Return FbWebService.SaveObjectItem(FBColl.FormsReportStructureItem, byteData)
        End Function

        ''' <summary>
        ''' Report structure configurations are saved through the generic call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FormsReportStructureConfig(formsReportStructureConfig As FormsReportStructureConfig) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(formsReportStructureConfig)
            Return FbWebService.SaveObjectItem(FBColl.FormsReportStructureConfig, byteData)
        End Function

        ''' <summary>
        ''' Group objects are saved whole; group memberships go through the SyncCollection_Groups
        ''' overloads instead.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Group(group As Group) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(group)
            Return FbWebService.SaveObjectItem(FBColl.Group, byteData)
        End Function

        ''' <summary>
        ''' Integration objects from the Integration namespace are saved under FBColl.Integration.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Integration(integration As Integration.Integration) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(integration)
            Return FbWebService.SaveObjectItem(FBColl.Integration, byteData)
        End Function

        ''' <summary>
        ''' IntegrationParam objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_IntegrationParam(integrationParam As Integration.IntegrationParam) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(integrationParam)
            Return FbWebService.SaveObjectItem(FBColl.IntegrationParam, byteData)
        End Function

        ''' <summary>
        ''' IntegrationResource objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_IntegrationResource(integrationResource As Integration.IntegrationResource) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(integrationResource)
            Return FbWebService.SaveObjectItem(FBColl.IntegrationResource, byteData)
        End Function

        ''' <summary>
        ''' A ProjectLabel is saved under the Label kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Label(label As ProjectLabel) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(label)
            Return FbWebService.SaveObjectItem(FBColl.Label, byteData)
        End Function

        ''' <summary>
        ''' Monitor objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Monitor(monitor As Monitor) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(monitor)
            Return FbWebService.SaveObjectItem(FBColl.Monitor, byteData)
        End Function

        ''' <summary>
        ''' Overlays are saved as serialized objects; their bytes are not handled separately as
        ''' large documents are.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Overlay(overlay As Overlay) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(overlay)
            Return FbWebService.SaveObjectItem(FBColl.Overlay, byteData)
        End Function

        ''' <summary>
        ''' Pages are serialized whole and saved under FBColl.Page.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Page(page As Page) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(page)
            Return FbWebService.SaveObjectItem(FBColl.Page, byteData)
        End Function

        ''' <summary>
        ''' Plugin objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Plugin(plugin As Plugin) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(plugin)
            Return FbWebService.SaveObjectItem(FBColl.Plugin, byteData)
        End Function

        ''' <summary>
        ''' ProcessRouteRevision objects are saved and the Long returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ProcessRouteRevision(processRouteRevision As ProcessRouteRevision) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(processRouteRevision)
            Return FbWebService.SaveObjectItem(FBColl.ProcessRouteRevision, byteData)
        End Function

        ''' <summary>
        ''' Project objects are serialized whole and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Project(project As Project) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(project)
            Return FbWebService.SaveObjectItem(FBColl.Project, byteData)
        End Function

        ''' <summary>
        ''' Policy objects are saved under FBColl.Policy.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Policy(policy As Policy) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(policy)
            Return FbWebService.SaveObjectItem(FBColl.Policy, byteData)
        End Function

        ''' <summary>
        ''' PolicyRule objects are saved through the generic call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_PolicyRule(policyRule As PolicyRule) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(policyRule)
            Return FbWebService.SaveObjectItem(FBColl.PolicyRule, byteData)
        End Function

        ''' <summary>
        ''' Record objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Record(record As Record) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(record)
            Return FbWebService.SaveObjectItem(FBColl.Record, byteData)
        End Function

        ''' <summary>
        ''' RecordNotification objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RecordNotification(recordNotification As RecordNotification) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(recordNotification)
            Return FbWebService.SaveObjectItem(FBColl.RecordNotification, byteData)
        End Function

        ''' <summary>
        ''' Reason objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Reason(reason As Reason) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(reason)
            Return FbWebService.SaveObjectItem(FBColl.Reason, byteData)
        End Function

        ''' <summary>
        ''' Saving a report stores its definition; RunReport is what executes it.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Report(report As Report) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(report)
            Return FbWebService.SaveObjectItem(FBColl.Report, byteData)
        End Function

        ''' <summary>
        ''' ReportParm objects are saved under FBColl.ReportParm.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ReportParm(reportParm As ReportParm) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(reportParm)
            Return FbWebService.SaveObjectItem(FBColl.ReportParm, byteData)
        End Function

        ''' <summary>
        ''' ReportSort objects are saved and the service's Long returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ReportSort(reportSort As ReportSort) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(reportSort)
            Return FbWebService.SaveObjectItem(FBColl.ReportSort, byteData)
        End Function

        ''' <summary>
        ''' Request objects are serialized whole and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Request(Request As Request) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(Request)
            Return FbWebService.SaveObjectItem(FBColl.Request, byteData)
        End Function

        ''' <summary>
        ''' Route objects are saved under FBColl.Route.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Route(route As Route) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(route)
            Return FbWebService.SaveObjectItem(FBColl.Route, byteData)
        End Function

        ''' <summary>
        ''' RoutedItem objects are saved directly here, outside the RouteStart and RouteNext
        ''' workflow calls.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RoutedItem(routedItem As RoutedItem) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(routedItem)
            Return FbWebService.SaveObjectItem(FBColl.RoutedItem, byteData)
        End Function

        ''' <summary>
        ''' RouteStep objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStep(routeStep As RouteStep) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(routeStep)
            Return FbWebService.SaveObjectItem(FBColl.RouteStep, byteData)
        End Function

        ''' <summary>
        ''' RouteStepChecklist objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStepChecklist(routeStepChecklist As RouteStepChecklist) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(routeStepChecklist)
            Return FbWebService.SaveObjectItem(FBColl.RouteStepChecklist, byteData)
        End Function

        ''' <summary>
        ''' RouteStepTask objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStepTask(routeStepTask As RouteStepTask) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(routeStepTask)
            Return FbWebService.SaveObjectItem(FBColl.RouteStepTask, byteData)
        End Function

        ''' <summary>
        ''' Scope objects are saved under FBColl.Scope.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Scope(scope As Scope) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(scope)
            Return FbWebService.SaveObjectItem(FBColl.Scope, byteData)
        End Function

        ''' <summary>
        ''' SearchPortalAccessCode objects are saved through the generic call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_SearchPortalAccessCode(searchPortalAccessCode As SearchPortalAccessCode) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(searchPortalAccessCode)
            Return FbWebService.SaveObjectItem(FBColl.SearchPortalAccessCode, byteData)
        End Function

        ''' <summary>
        ''' SearchPortalField objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_SearchPortalField(searchPortalField As SearchPortalField) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(searchPortalField)
            Return FbWebService.SaveObjectItem(FBColl.SearchPortalField, byteData)
        End Function

        ''' <summary>
        ''' Separator objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Separator(separator As Separator) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(separator)
            Return FbWebService.SaveObjectItem(FBColl.Separator, byteData)
        End Function

        ''' <summary>
        ''' Server objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Server(server As Server) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(server)
            Return FbWebService.SaveObjectItem(FBColl.Server, byteData)
        End Function

        ''' <summary>
        ''' ServerGroup objects are saved under FBColl.ServerGroup.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ServerGroup(serverGroup As ServerGroup) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(serverGroup)
            Return FbWebService.SaveObjectItem(FBColl.ServerGroup, byteData)
        End Function

        ''' <summary>
        ''' A single Setting is saved here; reading settings goes through the header-attaching
        ''' GetCollection_Settings.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Setting(setting As Setting) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(setting)
            Return FbWebService.SaveObjectItem(FBColl.Setting, byteData)
        End Function

        ''' <summary>
        ''' Stamps are serialized whole, bytes included if the object carries them, and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Stamp(stamp As Stamp) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(stamp)
            Return FbWebService.SaveObjectItem(FBColl.Stamp, byteData)
        End Function

        ''' <summary>
        ''' User objects are saved under FBColl.User; passwords have their own SetPassword calls.
        ''' </summary>
        Public Overrides Function SaveObjectItem_User(user As User) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(user)
            Return FbWebService.SaveObjectItem(FBColl.User, byteData)
        End Function

        ''' <summary>
        ''' Vendor objects are saved and the Long returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Vendor(vendor As Vendor) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(vendor)
            Return FbWebService.SaveObjectItem(FBColl.Vendor, byteData)
        End Function

        ''' <summary>
        ''' VisualReport objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_VisualReport(visualReport As VisualReport) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(visualReport)
            Return FbWebService.SaveObjectItem(FBColl.VisualReport, byteData)
        End Function

        ''' <summary>
        ''' Widget objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Widget(widget As Widget) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(widget)
            Return FbWebService.SaveObjectItem(FBColl.Widget, byteData)
        End Function

        ''' <summary>
        ''' Word objects are saved one at a time; SyncCollection_Words handles a document's whole
        ''' set.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Word(word As Word) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(word)
            Return FbWebService.SaveObjectItem(FBColl.Word, byteData)
        End Function

        ''' <summary>
        ''' RouteStepFieldUpdate objects are saved whole.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStepFieldUpdate(routeStepFieldUpdate As RouteStepFieldUpdate) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(routeStepFieldUpdate)
            Return FbWebService.SaveObjectItem(FBColl.RouteStepFieldUpdate, byteData)
        End Function

        ''' <summary>
        ''' ScheduledJob objects are saved under FBColl.ScheduledJob.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ScheduledJob(scheduledJob As ScheduledJob) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(scheduledJob)
            Return FbWebService.SaveObjectItem(FBColl.ScheduledJob, byteData)
        End Function

        ''' <summary>
        ''' ScheduledJobExec objects are saved through the generic call.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ScheduledJobExec(scheduledJobExec As ScheduledJobExec) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(scheduledJobExec)
            Return FbWebService.SaveObjectItem(FBColl.ScheduledJobExec, byteData)
        End Function

        ''' <summary>
        ''' Templates are serialized whole and saved under FBColl.Template.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Template(template As Template) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(template)
            Return FbWebService.SaveObjectItem(FBColl.Template, byteData)
        End Function

        ''' <summary>
        ''' FBRegexPattern objects are saved under their kind code.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FBRegexPattern(regexPattern As FBRegexPattern) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(regexPattern)
            Return FbWebService.SaveObjectItem(FBColl.FBRegexPattern, byteData)
        End Function

        ''' <summary>
        ''' UserGridSetting objects are saved under FBColl.UserGridSetting.
        ''' </summary>
        Public Overrides Function SaveObjectItem_UserGridSetting(oUserGridSetting As UserGridSetting) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(oUserGridSetting)
            Return FbWebService.SaveObjectItem(FBColl.UserGridSetting, byteData)
        End Function

        ''' <summary>
        ''' UserSetting objects are saved under FBColl.UserSetting.
        ''' </summary>
        Public Overrides Function SaveObjectItem_UserSetting(oUserSetting As UserSetting) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(oUserSetting)
            Return FbWebService.SaveObjectItem(FBColl.UserSetting, byteData)
        End Function

        ''' <summary>
        ''' ExternalDocument objects are serialized and saved.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ExternalDocument(externalDocument As ExternalDocument) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(externalDocument)
            Return FbWebService.SaveObjectItem(FBColl.ExternalDocument, byteData)
        End Function
        ''' <summary>
        ''' IPAddressRange objects are saved whole and the service's Long returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_IPAddressRange(oIPAddressRange As IPAddressRange) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(oIPAddressRange)
            Return FbWebService.SaveObjectItem(FBColl.IPAddressRange, byteData)
        End Function


#End Region

#Region "Low Level Delete Objects"

        ''' <summary>
        ''' Will delete the annotation passed in
        ''' </summary>
        ''' <param name="annotation">The annotation object to delete.</param>
        ''' <returns>Returns true or false depending on the status</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeleteObjectItem_Annotation(annotation As Annotation) As Boolean
            ' Every delete sends only the kind code and the object's id, and returns the service's
            ' Boolean. The local object is not changed or removed from any collection.
            Return FbWebService.DeleteObjectItem(FBColl.Annotation, annotation.AnnotationID)
        End Function

        Public Overrides Function DeleteObjectItem_AnonVisit(AnonVisit As JalneVan.AnonVisit) As Boolean
            ' CLng converts AnonVisitID to the Long that DeleteObjectItem takes; the save of the
            ' same object returns its result as text.
            Return FbWebService.DeleteObjectItem(FBColl.AnonVisit, CLng(AnonVisit.AnonVisitID))
        End Function

        Public Overrides Function DeleteObjectItem_AnonVisitStatus(AnonVisitStatus As JalneVan.AnonVisitStatus) As Boolean
            ' Deleted by AnonVisitStatusID alone.
            Return FbWebService.DeleteObjectItem(FBColl.AnonVisitStatus, AnonVisitStatus.AnonVisitStatusID)
        End Function

        Public Overrides Function DeleteObjectItem_AnonFormHist(AnonFormHist As JalneVan.AnonFormHist) As Boolean
            ' Only AnonFormHistID is sent; the rest of the object stays local.
            Return FbWebService.DeleteObjectItem(FBColl.AnonFormHist, AnonFormHist.AnonFormHistID)
        End Function
        Public Overrides Function DeleteObjectItem_AnonFormHistStatus(AnonFormHistStatus As JalneVan.AnonFormHistStatus) As Boolean
            ' Deleted by AnonFormHistStatusID under its kind code.
            Return FbWebService.DeleteObjectItem(FBColl.AnonFormHistStatus, AnonFormHistStatus.AnonFormHistStatusID)
        End Function

        Public Overrides Function DeleteObjectItem_AnonFormData(AnonFormData As JalneVan.AnonFormData) As Boolean
            ' AnonFormData is deleted by its id.
            Return FbWebService.DeleteObjectItem(FBColl.AnonFormData, AnonFormData.AnonFormDataID)
        End Function

        Public Overrides Function DeleteObjectItem_AnonResetPasswordToken(AnonResetPasswordToken As JalneVan.AnonResetPasswordToken) As Boolean
            ' Reset tokens are deleted by AnonResetPasswordTokenID.
            Return FbWebService.DeleteObjectItem(FBColl.AnonResetPasswordToken, AnonResetPasswordToken.AnonResetPasswordTokenID)
        End Function

        Public Overrides Function DeleteObjectItem_Archive(archive As Archive) As Boolean
            ' Archives are deleted by ArchiveID.
            Return FbWebService.DeleteObjectItem(FBColl.Archive, archive.ArchiveID)
        End Function

        Public Overrides Function DeleteObjectItem_AutomationEvent(automationEvent As AutomationEvent) As Boolean
            ' AutomationEvent deletes send AutomationEventID.
            Return FbWebService.DeleteObjectItem(FBColl.AutomationEvent, automationEvent.AutomationEventID)
        End Function


        Public Overrides Function DeleteObjectItem_Batch(batch As Batch) As Boolean
            ' Batches are deleted by BatchID.
            Return FbWebService.DeleteObjectItem(FBColl.Batch, batch.BatchID)
        End Function

        Public Overrides Function DeleteObjectItem_Box(box As Box) As Boolean
            ' Boxes are deleted by BoxID.
            Return FbWebService.DeleteObjectItem(FBColl.Box, box.BoxID)
        End Function

        Public Overrides Function DeleteObjectItem_CAR(car As CAR) As Boolean
            ' CARs are deleted by CARID under the Car kind code.
            Return FbWebService.DeleteObjectItem(FBColl.Car, car.CARID)
        End Function

        Public Overrides Function DeleteObjectItem_ChecklistDef(checklistDef As ChecklistDef) As Boolean
            ' ChecklistDef deletes send ChecklistDefID.
            Return FbWebService.DeleteObjectItem(FBColl.ChecklistDef, checklistDef.ChecklistDefID)
        End Function

        Public Overrides Function DeleteObjectItem_ChecklistItem(checklistItem As ChecklistItem) As Boolean
            ' ChecklistItem deletes send ChecklistItemID.
            Return FbWebService.DeleteObjectItem(FBColl.ChecklistItem, checklistItem.ChecklistItemID)
        End Function

        Public Overrides Function DeleteObjectItem_Divider(divider As Divider) As Boolean
            ' Dividers are deleted by DividerID.
            Return FbWebService.DeleteObjectItem(FBColl.Divider, divider.DividerID)
        End Function

        Public Overrides Function DeleteObjectItem_Dashboard(dashboard As Dashboard) As Boolean
            ' Dashboards are deleted by DashboardID.
            Return FbWebService.DeleteObjectItem(FBColl.Dashboard, dashboard.DashboardID)
        End Function

        Public Overrides Function DeleteObjectItem_DataType(dataType As DataType) As Boolean
            ' DataType deletes send DataTypeID.
            Return FbWebService.DeleteObjectItem(FBColl.DataType, dataType.DataTypeID)
        End Function

        Public Overrides Function DeleteObjectItem_DevKeyMonitoring(devKeyMonitoring As DevKeyMonitoring) As Boolean
            ' DevKeyMonitoring entries are deleted by their id.
            Return FbWebService.DeleteObjectItem(FBColl.DevKeyMonitoring, devKeyMonitoring.DevKeyMonitoringID)
        End Function

        Public Overrides Function DeleteObjectItem_DocLocation(docLocation As DocLocation) As Boolean
            ' DocLocation deletes send DocLocationID.
            Return FbWebService.DeleteObjectItem(FBColl.DocLocation, docLocation.DocLocationID)
        End Function

        Public Overrides Function DeleteObjectItem_Document(document As Document) As Boolean
            ' Documents are deleted by DocumentID; no DocumentTransfer call is made.
            Return FbWebService.DeleteObjectItem(FBColl.Document, document.DocumentID)
        End Function

        Public Overrides Function DeleteObjectItem_DocumentComment(documentComment As DocumentComment) As Boolean
            ' DocumentComment deletes send DocumentCommentID.
            Return FbWebService.DeleteObjectItem(FBColl.DocumentComment, documentComment.DocumentCommentID)
        End Function

        Public Overrides Function DeleteObjectItem_DocumentRel(documentRel As DocumentRel) As Boolean
            ' DocumentRel entries are deleted by their id.
            Return FbWebService.DeleteObjectItem(FBColl.DocumentRel, documentRel.DocumentRelID)
        End Function

        Public Overrides Function DeleteObjectItem_DocumentSec(documentSec As DocumentSec) As Boolean
            ' DocumentSec entries are deleted by DocumentSecID.
            Return FbWebService.DeleteObjectItem(FBColl.DocumentSec, documentSec.DocumentSecID)
        End Function

        Public Overrides Function DeleteObjectItem_SubDivider(subDivider As SubDivider) As Boolean
            ' SubDividers are deleted by SubDividerId.
            Return FbWebService.DeleteObjectItem(FBColl.SubDivider, subDivider.SubDividerId)
        End Function

        Public Overrides Function DeleteObjectItem_DocumentSig(documentSig As DocumentSig) As Boolean
            ' Signatures are deleted by DocumentSigID.
            Return FbWebService.DeleteObjectItem(FBColl.DocumentSig, documentSig.DocumentSigID)
        End Function

        Public Overrides Function DeleteObjectItem_Eform(eform As Eform) As Boolean
            ' E-forms are deleted by EformID.
            Return FbWebService.DeleteObjectItem(FBColl.Eform, eform.EformID)
        End Function

        Public Overrides Function DeleteObjectItem_EformData(EformData As EformData) As Boolean
            ' EformData entries are deleted by EformDataID.
            Return FbWebService.DeleteObjectItem(FBColl.EformData, EformData.EformDataID)
        End Function

        Public Overrides Function DeleteObjectItem_EformProcess(eformProcess As EformProcess) As Boolean
            ' EformProcess deletes send EformProcessID.
            Return FbWebService.DeleteObjectItem(FBColl.EformProcess, eformProcess.EformProcessID)
        End Function

        Public Overrides Function DeleteObjectItem_EformProcessStep(eformProcessStep As EformProcessStep) As Boolean
            ' EformProcessStep deletes send the step id.
            Return FbWebService.DeleteObjectItem(FBColl.EformProcessStep, eformProcessStep.EformProcessStepID)
        End Function

        Public Overrides Function DeleteObjectItem_FormCategory(formCategory As FormCategory) As Boolean
            ' FormCategory deletes send FormCategoryID.
            Return FbWebService.DeleteObjectItem(FBColl.FormCategory, formCategory.FormCategoryID)
        End Function
        Public Overrides Function DeleteObjectItem_ExtendedProperty(extendedProperty As ExtendedProperty) As Boolean
            ' ExtendedProperty deletes send ExtendedPropertyID.
            Return FbWebService.DeleteObjectItem(FBColl.ExtendedProperty, extendedProperty.ExtendedPropertyID)
        End Function

        Public Overrides Function DeleteObjectItem_ExternalDocument(externalDocument As ExternalDocument) As Boolean
            ' External documents are deleted by ExternalDocID.
            Return FbWebService.DeleteObjectItem(FBColl.ExternalDocument, externalDocument.ExternalDocID)
        End Function

        Public Overrides Function DeleteObjectItem_ExtraData(extraData As ExtraData) As Boolean
            ' ExtraData deletes send ExtraDataID.
            Return FbWebService.DeleteObjectItem(FBColl.ExtraData, extraData.ExtraDataID)
        End Function

        Public Overrides Function DeleteObjectItem_FBSamlConfiguration(FBSamlConfig As FBSamlConfiguration) As Boolean
            ' SAML configurations are deleted by ServiceProviderSettingId.
            Return FbWebService.DeleteObjectItem(FBColl.FBSamlConfiguration, FBSamlConfig.ServiceProviderSettingId)
        End Function

        Public Overrides Function DeleteObjectItem_Field(Field As JalneVan.Field) As Boolean
            ' Fields are deleted by FieldID.
            Return FbWebService.DeleteObjectItem(FBColl.Field, Field.FieldID)
        End Function


        Public Overrides Function DeleteObjectItem_File(file As File) As Boolean
            ' Files are deleted under the FileCabinet kind code by FileID.
            Return FbWebService.DeleteObjectItem(FBColl.FileCabinet, file.FileID)
        End Function

        Public Overrides Function DeleteObjectItem_FileComment(fileComment As FileComment) As Boolean
            ' FileComment deletes send FileCommentID.
            Return FbWebService.DeleteObjectItem(FBColl.FileComment, fileComment.FileCommentID)
        End Function

        Public Overrides Function DeleteObjectItem_FileRelation(fileRelation As FileRelation) As Boolean
            ' FileRelation deletes send FileRelationID.
            Return FbWebService.DeleteObjectItem(FBColl.FileRelation, fileRelation.FileRelationID)
        End Function

        Public Overrides Function DeleteObjectItem_FileSecurity(fileSecurity As FileSecurity) As Boolean
            ' FileSecurity entries are deleted by their id.
            Return FbWebService.DeleteObjectItem(FBColl.FileSecurity, fileSecurity.FileSecurityID)
        End Function

        Public Overrides Function DeleteObjectItem_FieldSecurity(fieldSecurity As FieldSecurity) As Boolean
            ' FieldSecurity entries are deleted by FieldSecurityID.
            Return FbWebService.DeleteObjectItem(FBColl.FieldSecurity, fieldSecurity.FieldSecurityID)
        End Function

        Public Overrides Function DeleteObjectItem_FormToken(formToken As FormToken) As Boolean
            ' FormTokens are deleted by FormTokenID.
            Return FbWebService.DeleteObjectItem(FBColl.FormToken, formToken.FormTokenID)
        End Function

        Public Overrides Function DeleteObjectItem_SecurityHeader(securityHeader As SecurityHeader) As Boolean
            ' SecurityHeaders are deleted by SecurityHeaderID.
            Return FbWebService.DeleteObjectItem(FBColl.SecurityHeader, securityHeader.SecurityHeaderID)
        End Function

        Public Overrides Function DeleteObjectItem_FormsReportStructure(formsReportStructure As FormsReportStructure) As Boolean
            ' Report structures are deleted by FormsReportStructureID.
            Return FbWebService.DeleteObjectItem(FBColl.FormsReportStructure, formsReportStructure.FormsReportStructureID)
        End Function
        Public Overrides Function DeleteObjectItem_FormsReportStructureItem(formsReportStructureItem As FormsReportStructureItem) As Boolean
            ' Report structure items are deleted by their item id.
            Return FbWebService.DeleteObjectItem(FBColl.FormsReportStructureItem, formsReportStructureItem.FormsReportStructureItemID)
        End Function

        Public Overrides Function DeleteObjectItem_FormsReportStructureConfig(formsReportStructureConfig As FormsReportStructureConfig) As Boolean
            ' Report structure configurations are deleted by FormsReportStructureConfigId.
            Return FbWebService.DeleteObjectItem(FBColl.FormsReportStructureConfig, formsReportStructureConfig.FormsReportStructureConfigId)
        End Function


        Public Overrides Function DeleteObjectItem_Group(group As Group) As Boolean
            ' Groups are deleted by GroupID.
            Return FbWebService.DeleteObjectItem(FBColl.Group, group.GroupID)
        End Function

        Public Overrides Function DeleteObjectItem_Integration(integration As Integration.Integration) As Boolean
            ' Integrations are deleted by IntegrationID.
            Return FbWebService.DeleteObjectItem(FBColl.Integration, integration.IntegrationID)
        End Function

        Public Overrides Function DeleteObjectItem_IntegrationParam(integrationParam As Integration.IntegrationParam) As Boolean
            ' IntegrationParam deletes send IntegrationParamID.
            Return FbWebService.DeleteObjectItem(FBColl.IntegrationParam, integrationParam.IntegrationParamID)
        End Function

        Public Overrides Function DeleteObjectItem_IntegrationResource(integrationResource As Integration.IntegrationResource) As Boolean
            ' IntegrationResource deletes send IntegrationResourceID.
            Return FbWebService.DeleteObjectItem(FBColl.IntegrationResource, integrationResource.IntegrationResourceID)
        End Function

        Public Overrides Function DeleteObjectItem_Label(label As ProjectLabel) As Boolean
            ' A ProjectLabel is deleted by LabelID under the Label kind code.
            Return FbWebService.DeleteObjectItem(FBColl.Label, label.LabelID)
        End Function

        Public Overrides Function DeleteObjectItem_Monitor(monitor As Monitor) As Boolean
            ' Monitors are deleted by MonitorID.
            Return FbWebService.DeleteObjectItem(FBColl.Monitor, monitor.MonitorID)
        End Function

        Public Overrides Function DeleteObjectItem_Overlay(overlay As Overlay) As Boolean
            ' Overlays are deleted by OverlayID.
            Return FbWebService.DeleteObjectItem(FBColl.Overlay, overlay.OverlayID)
        End Function

        Public Overrides Function DeleteObjectItem_Page(page As Page) As Boolean
            ' Pages are deleted by PageID.
            Return FbWebService.DeleteObjectItem(FBColl.Page, page.PageID)
        End Function

        Public Overrides Function DeleteObjectItem_Plugin(plugin As Plugin) As Boolean
            ' Plugins are deleted by PluginID.
            Return FbWebService.DeleteObjectItem(FBColl.Plugin, plugin.PluginID)
        End Function

        Public Overrides Function DeleteObjectItem_ProcessRouteRevision(processRouteRevision As ProcessRouteRevision) As Boolean
            ' Route revisions are deleted by ProcessRouteRevisionID.
            Return FbWebService.DeleteObjectItem(FBColl.ProcessRouteRevision, processRouteRevision.ProcessRouteRevisionID)
        End Function

        Public Overrides Function DeleteObjectItem_Project(project As Project) As Boolean
            ' Projects are deleted by ProjectID.
            Return FbWebService.DeleteObjectItem(FBColl.Project, project.ProjectID)
        End Function

        Public Overrides Function DeleteObjectItem_Policy(policy As Policy) As Boolean
            ' Policies are deleted by PolicyID.
            Return FbWebService.DeleteObjectItem(FBColl.Policy, policy.PolicyID)
        End Function

        Public Overrides Function DeleteObjectItem_PolicyRule(policyRule As PolicyRule) As Boolean
            ' Policy rules are deleted by RuleID.
            Return FbWebService.DeleteObjectItem(FBColl.PolicyRule, policyRule.RuleID)
        End Function

        Public Overrides Function DeleteObjectItem_Record(record As Record) As Boolean
            ' Records are deleted by RecordID.
            Return FbWebService.DeleteObjectItem(FBColl.Record, record.RecordID)
        End Function

        Public Overrides Function DeleteObjectItem_RecordNotification(recordNotification As RecordNotification) As Boolean
            ' RecordNotification deletes send RecordNotificationID.
            Return FbWebService.DeleteObjectItem(FBColl.RecordNotification, recordNotification.RecordNotificationID)
        End Function

        Public Overrides Function DeleteObjectItem_Reason(reason As Reason) As Boolean
            ' Reasons are deleted by ReasonID.
            Return FbWebService.DeleteObjectItem(FBColl.Reason, reason.ReasonID)
        End Function

        Public Overrides Function DeleteObjectItem_Report(report As Report) As Boolean
            ' Reports are deleted by ReportID.
            Return FbWebService.DeleteObjectItem(FBColl.Report, report.ReportID)
        End Function

        Public Overrides Function DeleteObjectItem_ReportParm(reportParm As ReportParm) As Boolean
            ' ReportParm deletes send ReportParmID.
            Return FbWebService.DeleteObjectItem(FBColl.ReportParm, reportParm.ReportParmID)
        End Function

        Public Overrides Function DeleteObjectItem_ReportSort(reportSort As ReportSort) As Boolean
            ' ReportSort deletes send ReportSortID.
            Return FbWebService.DeleteObjectItem(FBColl.ReportSort, reportSort.ReportSortID)
        End Function

        Public Overrides Function DeleteObjectItem_Request(Request As Request) As Boolean
            ' Requests are deleted by RequestID.
            Return FbWebService.DeleteObjectItem(FBColl.Request, Request.RequestID)
        End Function

        Public Overrides Function DeleteObjectItem_Route(route As Route) As Boolean
            ' Routes are deleted by RouteID.
            Return FbWebService.DeleteObjectItem(FBColl.Route, route.RouteID)
        End Function

        Public Overrides Function DeleteObjectItem_RoutedItem(routedItem As RoutedItem) As Boolean
            ' RoutedItems are deleted by RoutedItemID; RouteCancel is the workflow call for ending
            ' a route.
            Return FbWebService.DeleteObjectItem(FBColl.RoutedItem, routedItem.RoutedItemID)
        End Function

        Public Overrides Function DeleteObjectItem_RouteStep(routeStep As RouteStep) As Boolean
            ' RouteSteps are deleted by RouteStepID.
            Return FbWebService.DeleteObjectItem(FBColl.RouteStep, routeStep.RouteStepID)
        End Function

        Public Overrides Function DeleteObjectItem_RouteStepChecklist(routeStepChecklist As RouteStepChecklist) As Boolean
            ' RouteStepChecklist deletes send RouteStepChecklistID.
            Return FbWebService.DeleteObjectItem(FBColl.RouteStepChecklist, routeStepChecklist.RouteStepChecklistID)
        End Function

        Public Overrides Function DeleteObjectItem_RouteStepTask(routeStepTask As RouteStepTask) As Boolean
            ' RouteStepTask deletes send RouteStepTaskID.
            Return FbWebService.DeleteObjectItem(FBColl.RouteStepTask, routeStepTask.RouteStepTaskID)
        End Function

        Public Overrides Function DeleteObjectItem_Scope(scope As Scope) As Boolean
            ' Scopes are deleted by ScopeID.
            Return FbWebService.DeleteObjectItem(FBColl.Scope, scope.ScopeID)
        End Function

        Public Overrides Function DeleteObjectItem_SearchPortalAccessCode(searchPortalAccessCode As SearchPortalAccessCode) As Boolean
            ' Access codes are deleted by SearchPortalAccessCodeID.
            Return FbWebService.DeleteObjectItem(FBColl.SearchPortalAccessCode, searchPortalAccessCode.SearchPortalAccessCodeID)
        End Function

        Public Overrides Function DeleteObjectItem_SearchPortalField(searchPortalField As SearchPortalField) As Boolean
            ' Search portal fields are deleted by SearchPortalFieldID.
            Return FbWebService.DeleteObjectItem(FBColl.SearchPortalField, searchPortalField.SearchPortalFieldID)
        End Function

        Public Overrides Function DeleteObjectItem_Separator(separator As Separator) As Boolean
            ' Separators are deleted by SeparatorID.
            Return FbWebService.DeleteObjectItem(FBColl.Separator, separator.SeparatorID)
        End Function

        Public Overrides Function DeleteObjectItem_Server(server As Server) As Boolean
            ' Servers are deleted by ServerID.
            Return FbWebService.DeleteObjectItem(FBColl.Server, server.ServerID)
        End Function

        Public Overrides Function DeleteObjectItem_ServerGroup(serverGroup As ServerGroup) As Boolean
            ' ServerGroups are deleted by ServerGroupID.
            Return FbWebService.DeleteObjectItem(FBColl.ServerGroup, serverGroup.ServerGroupID)
        End Function

        Public Overrides Function DeleteObjectItem_Stamp(stamp As Stamp) As Boolean
            ' Stamps are deleted by StampID.
            Return FbWebService.DeleteObjectItem(FBColl.Stamp, stamp.StampID)
        End Function

        Public Overrides Function DeleteObjectItem_User(user As User) As Boolean
            ' Users are deleted by UserID.
            Return FbWebService.DeleteObjectItem(FBColl.User, user.UserID)
        End Function

        Public Overrides Function DeleteObjectItem_Vendor(vendor As Vendor) As Boolean
            ' Vendors are deleted by VendorID.
            Return FbWebService.DeleteObjectItem(FBColl.Vendor, vendor.VendorID)
        End Function

        Public Overrides Function DeleteObjectItem_VisualReport(visualReport As VisualReport) As Boolean
            ' VisualReports are deleted by VisualReportID.
            Return FbWebService.DeleteObjectItem(FBColl.VisualReport, visualReport.VisualReportID)
        End Function

        Public Overrides Function DeleteObjectItem_Widget(widget As Widget) As Boolean
            ' Widgets are deleted by WidgetID.
            Return FbWebService.DeleteObjectItem(FBColl.Widget, widget.WidgetID)
        End Function

        Public Overrides Function DeleteObjectItem_Word(word As Word) As Boolean
            ' Words are deleted by WordID.
            Return FbWebService.DeleteObjectItem(FBColl.Word, word.WordID)
        End Function

        Public Overrides Function DeleteObjectItem_ScheduledJob(scheduledJob As ScheduledJob) As Boolean
            ' ScheduledJobs are deleted by ScheduledJobID.
            Return FbWebService.DeleteObjectItem(FBColl.ScheduledJob, scheduledJob.ScheduledJobID)
        End Function

        Public Overrides Function DeleteObjectItem_ScheduledJobExec(scheduledJobExec As ScheduledJobExec) As Boolean
            ' ScheduledJobExec deletes send ScheduledJobExecID.
            Return FbWebService.DeleteObjectItem(FBColl.ScheduledJobExec, scheduledJobExec.ScheduledJobExecID)
        End Function

        Public Overrides Function DeleteObjectItem_RouteStepFieldUpdate(routeStepFieldUpdate As RouteStepFieldUpdate) As Boolean
            ' RouteStepFieldUpdate deletes send RouteStepFieldUpdateID.
            Return FbWebService.DeleteObjectItem(FBColl.RouteStepFieldUpdate, routeStepFieldUpdate.RouteStepFieldUpdateID)
        End Function

        Public Overrides Function DeleteObjectItem_Template(template As Template) As Boolean
            ' Templates are deleted by TemplateID.
            Return FbWebService.DeleteObjectItem(FBColl.Template, template.TemplateID)
        End Function

        Public Overrides Function DeleteObjectItem_FBRegexPattern(regexPattern As FBRegexPattern) As Boolean
            ' Regex patterns are deleted by PatternID.
            Return FbWebService.DeleteObjectItem(FBColl.FBRegexPattern, regexPattern.PatternID)
        End Function

        Public Overrides Function DeleteObjectItem_UserGridSetting(oUserGridSetting As UserGridSetting) As Boolean
            ' UserGridSetting deletes send UserGridSettingID.
            Return FbWebService.DeleteObjectItem(FBColl.UserGridSetting, oUserGridSetting.UserGridSettingID)
        End Function

        Public Overrides Function DeleteObjectItem_UserSetting(oUserSetting As UserSetting) As Boolean
            ' UserSetting deletes send UserSettingID.
            Return FbWebService.DeleteObjectItem(FBColl.UserSetting, oUserSetting.UserSettingID)
        End Function

        Public Overrides Function DeleteObjectItem_IPAddressRange(oIPAddressRange As IPAddressRange) As Boolean
            ' IPAddressRange deletes send IPAddressRangeID.
            Return FbWebService.DeleteObjectItem(FBColl.IPAddressRange, oIPAddressRange.IPAddressRangeID)
        End Function

#End Region

#Region "Low Level Reports"

        Public Overrides Function RunReport(report As Report) As DataSet
            Dim byteData() As Byte
            ' The whole Report object is serialized, and the server runs it and returns the
            ' results as a DataSet.
            byteData = FBFunctions.Serialize(report)
            Return FbWebService.RunReport(byteData)
        End Function

#End Region

#Region "Low Level Restore Objects"
        ''' <summary>
        ''' Will call the web server to restore the document passed in.
        ''' </summary>
        ''' <param name="document">The document object to restore.</param>
        ''' <returns>True or false depending on status.</returns>
        ''' <remarks></remarks>
        Public Overrides Function RestoreObjectItem_Document(document As Document) As Boolean
            Throw New NotImplementedException("Will need to refresh the web reference.")
        End Function

        ''' <summary>
        ''' Will call the web server to restore the File passed in.
        ''' </summary>
        ''' <param name="file">The file object to restore.</param>
        ''' <returns>True or false depending on the status.</returns>
        ''' <remarks></remarks>
        Public Overrides Function RestoreObjectItem_File(file As File) As Boolean
            Throw New NotImplementedException("Will need to refresh the web reference")
        End Function
#End Region

#Region "Low Level Synchronize Collections"
        ''' <summary>
        ''' Will Synchronize a collections of Extended Properties with the server
        ''' </summary>
        ''' <param name="collection">The Extended Property Collection to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_ExtendedProperties(collection As ExtendedPropertyCollection) As Boolean
            ' Passes this instance and the collection to FBFunctions.SyncExtendedProperties and
            ' returns its answer; there is no direct SyncCollection call here.
            Return FBFunctions.SyncExtendedProperties(Me, collection)
        End Function


        ''' <summary>
        ''' Will Synchronize a collections of Files with the server
        ''' for the clipboard
        ''' </summary>
        ''' <param name="collection">The collection of Files to sync</param>
        ''' <param name="user">The user needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Clipboard(collection As FileCollection, user As User) As Boolean
            ' Skips the server when nothing is pending: an empty collection, or one whose items
            ' are all NoChange, returns True at once. Example: flags Added, Deleted and NoChange
            ' give a total of 2, so the call goes ahead.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If

            Dim byteData() As Byte

            ' The whole collection is serialized, unchanged items included, together with the user
            ' whose clipboard it is.
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(user)

            ' The UserClipboard sync code tells the service which relation the two byte arrays
            ' describe.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.UserClipboard, byteData, ByteData1)

            ' Local cleanup runs only after success. After a False the flags stay as they were, so
            ' a retry sends the same changes.
            If ret = True Then
                Dim deleted As New List(Of Base)

                ' Deleted items are first gathered into a separate list, because removing them
                ' from the collection while a For Each walks it would break the enumeration.
                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next

                For Each Item As Base In deleted
                    collection.Remove(Item)
                Next

                ' Each remaining item is cast to File and marked NoChange. In the example, the two
                ' surviving items both end as NoChange.
                For Each item As File In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next

            End If

            Return ret
        End Function


        ''' <summary>
        ''' Will Synchronize a collections of SubDivider with the server
        ''' for the clipboard
        ''' </summary>
        ''' <param name="collection">The collection of SubDivider to sync</param>
        ''' <param name="user">The user needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_SubDividersClipboard(collection As SubDividerCollection, user As User) As Boolean
            ' Same early exit as the File clipboard, written with Any: returns True when the
            ' collection is empty or has no pending item.
            If collection.Count <= 0 Then Return True
            If Not collection.Cast(Of Base)().Any(Function(x) x.SyncFlag <> ObjectSyncFlag.NoChange) Then Return True

            Dim byteData() As Byte

            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(user)

            ' Sent under the SubDividerClipboard code together with the serialized user.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SubDividerClipboard, byteData, ByteData1)

            If ret = True Then
                Dim deleted As New List(Of Base)

                ' Deleted items are collected first and removed afterwards, for the same
                ' enumeration reason as the File clipboard.
                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next

                For Each Item As Base In deleted
                    collection.Remove(Item)
                Next

                ' The survivors are reset to NoChange, so a second sync right away returns True
                ' without a call.
                For Each item As SubDivider In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next

            End If

            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Groups with the server
        ''' for the group stat manager
        ''' </summary>
        ''' <param name="collection">The collection of Groups to sync</param>
        ''' <param name="project">The project needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Groups(collection As GroupCollection, project As Project) As Boolean
            ' Same pending-change gate as the clipboard syncs; a collection with nothing changed
            ' never reaches the server.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If

            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(project)
            ' Group membership is sent for a project under SyncProjectGroups.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncProjectGroups, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                ' The removal loop runs only when something was deleted; the flags of the rest are
                ' reset either way.
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As Group In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Groups with the server
        ''' for the user clipboard
        ''' </summary>
        ''' <param name="collection">The collection of Groups to sync</param>
        ''' <param name="user">The user needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Groups(collection As GroupCollection, user As User) As Boolean
            ' Same gate as the project overload, here for the groups of a user.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If

            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(user)
            ' Sent under SyncUserGroups with the serialized user.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncUserGroups, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                ' Each remaining item must be a Group for the cast in this loop.
                For Each item As Group In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function


        Public Overrides Function SyncCollection_Groups(collection As SyncPluginGroupCollection, plugin As Plugin) As Boolean
            ' Plugin group syncs use the same gate: empty or unchanged collections return True.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If

            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(plugin)
            ' The plugin is serialized as the parent and the SyncPluginGroups code selects the
            ' relation.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncPluginGroups, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                ' Items of the plugin group collection are reset as Group objects after a
                ' successful sync.
                For Each item As Group In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret

        End Function


        Public Overrides Function SyncCollection_Groups(collection As SyncWidgetGroupCollection, widget As Widget) As Boolean
            ' Widget group syncs follow the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If

            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(widget)
            ' Sent under SyncWidgetGroups with the serialized widget.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncWidgetGroups, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As Group In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Projects with the server
        ''' for the group stat manager
        ''' </summary>
        ''' <param name="collection">The collection of Projects to sync</param>
        ''' <param name="group">The group needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Projects(collection As ProjectCollection, group As Group) As Boolean
            ' Projects of a group pass the same gate before any serialization is done.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(group)
            ' The group is the parent here, under the SyncGroupProjects code.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncGroupProjects, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                ' Surviving projects are marked NoChange, matching the server state just
                ' confirmed.
                For Each item As Project In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Users with the server
        ''' </summary>
        ''' <param name="collection">The collection of Users to sync</param>
        ''' <param name="group">The users would be synced under this group</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Users(collection As UserCollection, group As Group) As Boolean
            ' Users of a group pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(group)
            ' Sent under SyncGroupUsers with the group as the parent.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncGroupUsers, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As User In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of FormCategory with the server
        ''' </summary>
        ''' <param name="collection">The collection of FormCategory to sync</param>
        ''' <param name="eform">The FormCategory would be synced under this EForm</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_FormCategories(collection As FormCategoryCollection, eform As Eform) As Boolean
            ' Form categories of an e-form pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(eform)
            ' A numeric sync code is passed directly here rather than a SyncCol member.
            Dim ret As Boolean = FbWebService.SyncCollection(21, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As FormCategory In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Eform with the server
        ''' </summary>
        ''' <param name="collection">The collection of Eform to sync</param>
        ''' <param name="formCategory">The Eforms would be synced under this FormCategory</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Eforms(collection As EformCollection, formCategory As FormCategory) As Boolean
            ' E-forms of a form category pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(formCategory)
            ' Another call with a numeric sync code, paired with the serialized form category.
            Dim ret As Boolean = FbWebService.SyncCollection(22, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As Eform In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of EformData with the server
        ''' for the form data
        ''' </summary>
        ''' <param name="collection">The collection of EformData to sync</param>
        ''' <param name="document">The document needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_EformData(collection As EformDataCollection, document As Document) As Boolean
            ' E-form data of a document passes the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte

            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(document)
            ' The document is the parent, and SyncCol.EformData selects the relation.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.EformData, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As EformData In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of EformDetail with the server
        ''' </summary>
        ''' <param name="collection">The collection of EformDetail to sync</param>
        ''' <param name="document">The document needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_EformDetail(collection As EformDetailCollection, document As Document) As Boolean
            ' E-form details of a document pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte

            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(document)
            ' Sent under SyncCol.EformDetail with the serialized document.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.EformDetail, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As EformDetail In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function


        ''' <summary>
        ''' Will Synchronize a collections of Words with the server
        ''' </summary>
        ''' <param name="collection">The collection of Words to sync</param>
        ''' <param name="document">The document needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Words(collection As WordCollection, document As Document) As Boolean
            ' The words of a document pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte

            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(document)
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.Words, byteData, ByteData1)
            If ret = True Then
                ' An ArrayList holds the deleted items here, doing the same job as the List used
                ' in the other syncs.
                Dim deleted As New ArrayList

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                ' Remaining items are treated as Word objects when their flags are reset.
                For Each item As Word In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Dividers with the server
        ''' for the group divider manager
        ''' </summary>
        ''' <param name="collection">The collection of Dividers to sync</param>
        ''' <param name="group">The group needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Dividers(collection As SyncGroupDividerCollection, group As Group) As Boolean
            ' Dividers of a group pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(group)
            ' Sent under SyncGroupDividers with the group as the parent.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncGroupDividers, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As Divider In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Separators with the server
        ''' for the group separator manager
        ''' </summary>
        ''' <param name="collection">The collection of Separators to sync</param>
        ''' <param name="group">The group needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Separators(collection As SyncGroupSeparatorCollection, group As Group) As Boolean
            ' Separators of a group pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(group)
            ' Sent under SyncGroupSeparators with the serialized group.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncGroupSeparators, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As Separator In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Server Groups with the server
        ''' </summary>
        ''' <param name="serverGroups">The collection of Server Groups to sync</param>
        ''' <param name="server">The Server needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_ServerGroups(serverGroups As ServerGroupCollection, server As Server) As Boolean
            ' The server groups of a server pass the same gate, named serverGroups instead of
            ' collection.
            If serverGroups.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In serverGroups
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(serverGroups)

            Dim ByteData1() As Byte = FBFunctions.Serialize(server)
            ' The server is the parent under SyncServerGroups.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncServerGroups, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In serverGroups
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        serverGroups.Remove(Item)
                    Next
                End If
                For Each item As ServerGroup In serverGroups
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Servers with the server
        ''' </summary>
        ''' <param name="servers">The collection of Servers to sync</param>
        ''' <param name="serverGroup">The Server Group needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Servers(servers As ServerCollection, serverGroup As ServerGroup) As Boolean
            ' The servers of a server group pass the same gate.
            If servers.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In servers
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(servers)

            Dim ByteData1() As Byte = FBFunctions.Serialize(serverGroup)
            ' Sent under SyncGroupServers, with the server group as the parent.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncGroupServers, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In servers
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        servers.Remove(Item)
                    Next
                End If
                For Each item As Server In servers
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function


        ''' <summary>
        ''' Will Synchronize a collections of EformGroups with the server
        ''' </summary>
        ''' <param name="collection">The collection of EformGroups to sync</param>
        ''' <param name="eform">The eform needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Groups(collection As EFormGroupCollection, eform As Eform) As Boolean

            ' E-form groups of an e-form pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If

            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(eform)
            ' SyncCol.EformGroups selects the relation and the e-form is the parent.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.EformGroups, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As EformGroup In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function


        ''' <summary>
        ''' Will Synchronize a collections of Report Groups with the server
        ''' </summary>
        ''' <param name="collection">The collection of Groups to sync</param>
        ''' <param name="report">The report needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Groups(collection As GroupCollection, report As Report) As Boolean
            ' Report groups pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(report)
            ' Sent under SyncReportGroups with the serialized report.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncReportGroups, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As Group In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret

        End Function


        ''' <summary>
        ''' Will Synchronize a collections of RouteStepChecklistCompletes with the server
        ''' </summary>
        ''' <param name="collection">The collection of RouteStepChecklistCompletes to sync</param>
        ''' <param name="routedItem">The routeItem needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_ChecklistCompletes(collection As RouteStepChecklistCompletes, routedItem As RoutedItem) As Boolean

            ' Checklist completions for a routed item pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If

            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(routedItem)
            ' The routed item is the parent, under SyncCol.RouteStepChecklistCompletes.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.RouteStepChecklistCompletes, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New ArrayList

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                ' Remaining items are cast to RouteStepChecklist to reset their flags.
                For Each item As RouteStepChecklist In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Will Synchronize a collections of Groups with the server
        ''' for the file relationship
        ''' </summary>
        ''' <param name="collection">The collection of Groups to sync</param>
        ''' <param name="fileRelation">The file relationship needed to sync</param>
        ''' <returns>True or false depending on status of sync.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SyncCollection_Groups(collection As SyncFileRelationGroupCollection, fileRelation As FileRelation) As Boolean
            ' Group items of a file relationship pass the same gate.
            If collection.Count <= 0 Then
                Return True
            Else
                Dim total As Integer = 0
                For Each item As Base In collection
                    If item.SyncFlag <> ObjectSyncFlag.NoChange Then total += 1
                Next
                If total = 0 Then Return True
            End If
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(collection)

            Dim ByteData1() As Byte = FBFunctions.Serialize(fileRelation)
            ' Sent under SyncFileRelationGroupItems with the file relation as the parent.
            Dim ret As Boolean = FbWebService.SyncCollection(SyncCol.SyncFileRelationGroupItems, byteData, ByteData1)
            If ret = True Then
                Dim deleted As New List(Of Base)

                For Each Item As Base In collection
                    If Item.SyncFlag = ObjectSyncFlag.Deleted Then deleted.Add(Item)
                Next
                If deleted.Count > 0 Then
                    For Each Item As Base In deleted
                        collection.Remove(Item)
                    Next
                End If
                For Each item As Group In collection
                    item.SyncFlag = ObjectSyncFlag.NoChange
                Next
            End If
            Return ret
        End Function

#End Region

#Region "Activity and Audit Logs Inserts"

        ''' <summary>
        ''' Logs an object activity
        ''' </summary>
        ''' <param name="objectId">The object that has been accessed</param>
        ''' <param name="objectType">The objects type</param>
        ''' <param name="userId">The userID associated with the action</param>
        ''' <param name="activityDate">The date it took place</param>
        ''' <param name="activityType">The type of change</param>
        ''' <returns>A boolean value</returns>
        ''' <remarks></remarks>
        Public Overrides Function LogObjectActivity(objectId() As Long, objectType As FBEnumerations.ObjectType, userId As Long, activityDate As Date, activityType As FBEnumerations.ObjectActivityType) As Boolean
            ' Uses an empty comment string; that is the only difference from the six-argument
            ' overload.
            Return LogObjectActivity(objectId, objectType, userId, activityDate, activityType, String.Empty)
        End Function

        ''' <summary>
        ''' Logs an object activity
        ''' </summary>
        ''' <param name="objectId">The object that has been accessed</param>
        ''' <param name="objectType">The objects type</param>
        ''' <param name="userId">The userID associated with the action</param>
        ''' <param name="activityDate">The date it took place</param>
        ''' <param name="activityType">The type of change</param>
        ''' <returns>A boolean value</returns>
        ''' <remarks></remarks>
        Public Overrides Function LogObjectActivity(objectId() As Long, objectType As FBEnumerations.ObjectType, userId As Long, activityDate As Date, activityType As FBEnumerations.ObjectActivityType, comments As String) As Boolean
            ' The enums go to the service as numbers: the object type as Long and the activity
            ' type as Integer.
            Return FbWebService.LogObjectActivity(objectId, CLng(objectType), userId, activityDate, CInt(activityType), comments)
        End Function

        ''' <summary>
        ''' Logs an object change
        ''' </summary>
        ''' <param name="objectId">The object that has been accessed</param>
        ''' <param name="objectType">The objects type</param>
        ''' <param name="userId">The userID associated with the action</param>
        ''' <param name="activityType">The type of change</param>
        ''' <param name="objectProperty">The property that was affected</param>
        ''' <param name="valueOld">The old value</param>
        ''' <param name="valueNew">The new value</param>
        ''' <returns>A boolean value</returns>
        ''' <remarks></remarks>
        Public Overrides Function LogObjectChange(objectId As Long, objectType As FBEnumerations.ObjectType, userId As Long, activityType As FBEnumerations.ChangeLogType, objectProperty As String, valueOld As String, valueNew As String) As Boolean
            ' Both enums are converted by number to the service's own enum types, so the two sets
            ' of enum values must keep matching numbers.
            Return FbWebService.LogObjectChange(objectId, CType(CInt(objectType), FBEnumerationsObjectType), userId, CType(activityType, FBEnumerationsChangeLogType), objectProperty, valueOld, valueNew)
        End Function


        ''' <summary>
        ''' Logs an activity audit
        ''' </summary>
        ''' <param name="objectId">The object that has been accessed</param>
        ''' <param name="objectType">The objects type</param>
        ''' <param name="userId">The userID associated with the action</param>
        ''' <param name="activityDate">The date it took place</param>
        ''' <param name="actionType">The type of action</param>
        ''' <param name="activitySource">The source of the activity</param>
        ''' <returns>A boolean value</returns>
        ''' <remarks></remarks>
        Public Overrides Function LogActivityAudit(objectId As Long, objectType As FBEnumerations.ObjectType, userId As Long, activityDate As Date, actionType As FBEnumerations.ChangeLogType, activitySource As String) As Boolean
            ' New Long(0) {objectId} is an array with upper bound 0 holding the single id, so the
            ' array overload does the work.
            Dim temp = New Long(0) {objectId}
            Return LogActivityAudit(temp, objectType, userId, activityDate, actionType, activitySource)
        End Function


        ''' <summary>
        ''' Logs an activity audit
        ''' </summary>
        ''' <param name="objectId">The object that has been accessed</param>
        ''' <param name="objectType">The objects type</param>
        ''' <param name="userId">The userID associated with the action</param>
        ''' <param name="activityDate">The date it took place</param>
        ''' <param name="actionType">The type of action</param>
        ''' <param name="activitySource">The source of the activity</param>
        ''' <returns>A boolean value</returns>
        ''' <remarks></remarks>
        Public Overrides Function LogActivityAudit(objectId() As Long, objectType As FBEnumerations.ObjectType, userId As Long, activityDate As Date, actionType As FBEnumerations.ChangeLogType, activitySource As String) As Boolean
            ' As in LogObjectActivity, the object type goes as Long and the action type as
            ' Integer.
            Return FbWebService.LogActivityAudit(objectId, CLng(objectType), userId, activityDate, CInt(actionType), activitySource)
        End Function

#End Region

#Region "Route Processes"

        ''' <summary>
        ''' Will start a route where ever possible.
        ''' </summary>
        ''' <param name="routeType">The type of Route</param>
        ''' <param name="associateId">The record associated with each routeType</param>
        ''' <param name="objectType">The type of object being routed.</param>
        ''' <param name="objectId">The id of the object being routed.</param>
        ''' <param name="message">The message that comes back for the function call.</param>
        ''' <param name="routeBack">Determines whether this route will route back or not.</param>
        ''' <returns>Returns the routed item that was started, or Nothing.</returns>
        ''' <remarks></remarks>
        Public Function RouteStart(routeType As FBEnumerations.RouteType, associateId As Integer, objectType As FBEnumerations.ObjectType, objectId As Integer, ByRef message As String, routeBack As Boolean, dueDate As Date, originator As Long) As RoutedItem Implements IRemoteWorkflow.RouteStart
            ' The route type goes as Integer and the object type as Long. message is ByRef, so
            ' text the service sets comes back to the caller.
            Dim returnDat() As Byte = FbWebService.RouteStart(CType(routeType, Integer), associateId, CType(objectType, Long), objectId, message, routeBack, dueDate, originator)
            Dim ret As New RoutedItem
            ' Nothing from the service means no routed item was started, and Nothing is returned.
            ' Otherwise the bytes are deserialized as a RoutedItem.
            If returnDat IsNot Nothing Then
                ret = CType(FBFunctions.Deserialize(returnDat, ret.GetType), RoutedItem)
                Return ret
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Will cancel the routing using a given routedItemId
        ''' </summary>
        ''' <param name="routedItemId">The id of the RoutedItem.</param>
        ''' <returns>Returns a Boolean value stating whether the route was canceled or not.</returns>
        ''' <remarks></remarks>
        Public Function RouteCancel(routedItemId As Long) As Boolean Implements IRemoteWorkflow.RouteCancel
            ' The service's Boolean tells whether the route was cancelled; nothing is changed
            ' locally.
            Return FbWebService.RouteCancel(routedItemId)
        End Function

        ''' <summary>
        ''' Will step the route object passed in forward or backwards one step.
        ''' </summary>
        ''' <param name="routedItemId">The id of the RoutedItem.</param>
        ''' <param name="direction">The direction to route.</param>
        ''' <param name="comment">Any comments for this step.</param>
        ''' <param name="toStep">The identifier for the next step if any.</param>
        ''' <returns>Returns a Long value the next step.</returns>
        ''' <remarks></remarks>
        Public Function RouteNext(routedItemId As Long, direction As FBEnumerations.RoutedItemDirection, comment As String, toStep As Long, ByRef message As String) As Long Implements IRemoteWorkflow.RouteNext
            ' The direction enum is sent as its Integer value, and message returns any text the
            ' service sets.
            Return FbWebService.RouteNext(routedItemId, CType(direction, Integer), comment, toStep, message)
        End Function

        ''' <summary>
        ''' Will reassign the route using a given routedItemId
        ''' </summary>
        ''' <param name="routedItemId">The id of the RoutedItem.</param>
        ''' <param name="comment">Any comments for this step.</param>
        ''' <param name="userId">The user to reassign this form to.</param>
        ''' <returns>Returns a Long value the StepId.</returns>
        ''' <remarks></remarks>
        Public Function RouteReassign(routedItemId As Long, comment As String, userId As Long) As Long Implements IRemoteWorkflow.RouteReassign
            ' Returns the service's Long for the reassignment unchanged.
            Return FbWebService.RouteReassign(routedItemId, comment, userId)
        End Function


        Public Sub Html2Eform(data As FBFunctions.HTML2EformData) Implements IHtml2Eform.Html2Eform

            Dim byteData() As Byte
            ' The conversion data is serialized whole and handed to the service, which returns no
            ' result here.
            byteData = FBFunctions.Serialize(data)
            FbWebService.HTML2EFORM(byteData)

        End Sub

#End Region

#Region "Files and Functions"


        ''' <summary>
        ''' Chooses and creates this instance's download folder on first use. The first call makes
        ''' sure the base temp folder exists, then adds a new GUID subfolder ending in a backslash,
        ''' so file names can be appended directly. Later calls keep that path and recreate the
        ''' folder only if it has been deleted.
        ''' </summary>
        Private Sub SetTempFolder()
            If _mTempFolder = String.Empty Then
                _mTempFolder = UI.Viewers.UIFunctions.GetTempFolder()
                Try
                    If Not My.Computer.FileSystem.DirectoryExists(_mTempFolder) Then
                        My.Computer.FileSystem.CreateDirectory(_mTempFolder)
                    End If
                Catch ex As Exception
                    ' A failure to create the base folder is rethrown as an FBException with
                    ' Error_None.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
                End Try

                ' The D format gives 36 characters with hyphens. A fresh GUID per instance keeps
                ' two instances from sharing or overwriting each other's downloads.
                _mTempFolder = System.IO.Path.Combine(_mTempFolder, System.Guid.NewGuid().ToString("D") & "\")
                Try
                    If Not My.Computer.FileSystem.DirectoryExists(_mTempFolder) Then
                        My.Computer.FileSystem.CreateDirectory(_mTempFolder)
                    End If
                Catch ex As Exception
                    ' Creation failures of the GUID subfolder are wrapped the same way.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
                End Try

            Else
                ' The stored path is reused and only its existence is checked; here creation
                ' errors are not wrapped in an FBException.
                If Not My.Computer.FileSystem.DirectoryExists(_mTempFolder) Then
                    My.Computer.FileSystem.CreateDirectory(_mTempFolder)
                End If
            End If
        End Sub

#End Region

#Region "Logging"

        Public Sub LogException(errorNumber As Integer, messageException As String, remoteStackTrace As String, contextId As String)
            ' Forwards the details to the service; no headers are queued and failures are not
            ' caught here.
            FbWebService.LogException(errorNumber, messageException, remoteStackTrace, contextId)
        End Sub

#End Region

        Public Function MultiAll_AssignToMe(RoutedItemID As Long, ByRef message As String) As Long Implements IRemoteWorkflow.MultiAll_AssignToMe
            ' message is ByRef, so text the service sets returns to the caller along with the
            ' Long.
            Return FbWebService.MultiAll_AssignToMe(RoutedItemID, message)
        End Function

        Public Function MultiAll_ReturnToAll(RoutedItemID As Long, ByRef message As String) As Long Implements IRemoteWorkflow.MultiAll_ReturnToAll
            ' Same pass-through as MultiAll_AssignToMe, for returning the item to all assignees.
            Return FbWebService.MultiAll_ReturnToAll(RoutedItemID, message)
        End Function

        ''' <summary>
        ''' Deletes the FileCopyRelationship to the database.
        ''' </summary>
        ''' <param name="FileCopyRelationship">The FileCopyRelationship object to delete.</param>
        ''' <returns>True or False depending on if the delete was successful or not.</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeleteObjectItem_FileCopyRelationship(FileCopyRelationship As JalneVan.FileCopyRelationship) As Boolean
            ' Deleted by FileCopyRelationshipID under its kind code; the local object is left as
            ' is.
            Return FbWebService.DeleteObjectItem(FBColl.FileCopyRelationship, FileCopyRelationship.FileCopyRelationshipID)
        End Function

        ''' <summary>
        ''' Fills the FileCopyRelationship collection passed in with FileCopyRelationship objects based on the filter passed into the collection.
        ''' </summary>
        ''' <returns>A DataSet containing the filtered data for the FileCopyRelationship collection passed in.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetCollection_FileCopyRelationship(fileCopyRelations As JalneVan.FileCopyRelationshipCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(fileCopyRelations.Filter)
            ' Only the filter is serialized, like every other collection read.
            Return FbWebService.GetCollection(FBColl.FileCopyRelationship, byteArray)
        End Function

        ''' <summary>
        ''' Saves the FileCopyRelationship used to the database.
        ''' </summary>
        ''' <param name="fileCopyRelationship">The FileCopyRelationship object to save.</param>
        ''' <returns>The unique Id for the FileCopyRelationship table.  This value will be negative when errors occur.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SaveObjectItem_FileCopyRelationship(fileCopyRelationship As JalneVan.FileCopyRelationship) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fileCopyRelationship)
            ' The object is serialized whole and the service's Long is passed back unchanged.
            Return FbWebService.SaveObjectItem(FBColl.FileCopyRelationship, byteData)
        End Function

        ''' <summary>
        ''' Deletes the FileCopyRelationshipMatch to the database.
        ''' </summary>
        ''' <param name="FileCopyRelationshipMatch">The FileCopyRelationshipMatch object to delete.</param>
        ''' <returns>True or False depending on if the delete was successful or not.</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMatch(FileCopyRelationshipMatch As JalneVan.FileCopyRelationshipMatch) As Boolean
            ' Deleted by FileCopyRelationshipMatchID.
            Return FbWebService.DeleteObjectItem(FBColl.FileCopyRelationshipMatch, FileCopyRelationshipMatch.FileCopyRelationshipMatchID)
        End Function

        ''' <summary>
        ''' Fills the FileCopyRelationshipMatch collection passed in with FileCopyRelationshipMatch objects based on the filter passed into the collection.
        ''' </summary>
        ''' <returns>A DataSet containing the filtered data for the FileCopyRelationshipMatch collection passed in.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetCollection_FileCopyRelationshipMatch(fileCopyRelationshipMatch As JalneVan.FileCopyRelationshipMatchCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(fileCopyRelationshipMatch.Filter)
            ' The match collection's filter alone is sent under FBColl.FileCopyRelationshipMatch.
            Return FbWebService.GetCollection(FBColl.FileCopyRelationshipMatch, byteArray)
        End Function

        ''' <summary>
        ''' Saves the FileCopyRelationshipMatch used to the database.
        ''' </summary>
        ''' <param name="fileCopyRelationshipMatch">The FileCopyRelationshipMatch object to save.</param>
        ''' <returns>The unique Id for the FileCopyRelationshipMatch table.  This value will be negative when errors occur.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SaveObjectItem_FileCopyRelationshipMatch(fileCopyRelationshipMatch As JalneVan.FileCopyRelationshipMatch) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fileCopyRelationshipMatch)
            ' Saved through the generic SaveObjectItem call under the match kind code.
            Return FbWebService.SaveObjectItem(FBColl.FileCopyRelationshipMatch, byteData)
        End Function

        ''' <summary>
        ''' Deletes the FileCopyRelationshipMapping to the database.
        ''' </summary>
        ''' <param name="FileCopyRelationshipMapping">The FileCopyRelationshipMapping object to delete.</param>
        ''' <returns>True or False depending on if the delete was successful or not.</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMapping(FileCopyRelationshipMapping As JalneVan.FileCopyRelationshipMapping) As Boolean
            ' Deleted by FileCopyRelationshipMappingID.
            Return FbWebService.DeleteObjectItem(FBColl.FileCopyRelationshipMapping, FileCopyRelationshipMapping.FileCopyRelationshipMappingID)
        End Function

        ''' <summary>
        ''' Fills the FileCopyRelationshipMapping collection passed in with FileCopyRelationshipMapping objects based on the filter passed into the collection.
        ''' </summary>
        ''' <returns>A DataSet containing the filtered data for the FileCopyRelationshipMapping collection passed in.</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetCollection_FileCopyRelationshipMapping(fileCopyRelationshipMapping As JalneVan.FileCopyRelationshipMappingCollection) As DataSet
            Dim byteArray() As Byte = FBFunctions.Serialize(fileCopyRelationshipMapping.Filter)
            ' Reads mapping rows by the serialized filter only.
            Return FbWebService.GetCollection(FBColl.FileCopyRelationshipMapping, byteArray)
        End Function

        ''' <summary>
        ''' Saves the FileCopyRelationshipMapping used to the database.
        ''' </summary>
        ''' <param name="fileCopyRelationshipMapping">The FileCopyRelationshipMapping object to save.</param>
        ''' <returns>The unique Id for the FileCopyRelationshipMapping table.  This value will be negative when errors occur.</returns>
        ''' <remarks></remarks>
        Public Overrides Function SaveObjectItem_FileCopyRelationshipMapping(fileCopyRelationshipMapping As JalneVan.FileCopyRelationshipMapping) As Long
            Dim byteData() As Byte
            byteData = FBFunctions.Serialize(fileCopyRelationshipMapping)
            ' The mapping is serialized whole and saved under FBColl.FileCopyRelationshipMapping.
            Return FbWebService.SaveObjectItem(FBColl.FileCopyRelationshipMapping, byteData)
        End Function

    End Class

End Namespace
