Imports JalneVan.Integration
Imports System.Text

Namespace Conditions
Public Class Integrate
    Inherits JalneVan.Condition
    Implements IARR_ExportImport

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Identifier of the integration that Evaluate filters the project's integrations by; only the
    ''' first match is used.
    ''' </summary>
    Private m_IntegrationID As Long
    ''' <summary>
    ''' Identifier of the endpoint in the chosen integration; Evaluate and ComputeUrl both select
    ''' the endpoint whose ID equals this value, and both throw a routing error when none matches.
    ''' </summary>
    Private m_IntegrationResourceID As Long
    ''' <summary>
    ''' Display text copied from the integration combo box in ConfigSave; it is used only by
    ''' ToString.
    ''' </summary>
    Private m_IntegrationDescription As String
    Private m_IntegrationType As FBEnumerations.IntegrationType
    ''' <summary>
    ''' Display text copied from the resource combo box in ConfigSave; it is used only by ToString.
    ''' </summary>
    Private m_IntegrationResourceDescription As String
    Private m_PreprocessRequestPowershell As Boolean
    Private m_RequestPowershellFunction As String
    Private m_PostprocessResponsePowershell As Boolean
    Private m_ResponsePowershellFunction As String
    ''' <summary>
    ''' Container for the parameter terms: each term is wrapped in an ExtendedUpdate action, and
    ''' FindTerm looks a term up by matching its Order to a parameter ID. ConfigScreen creates this
    ''' rule when it is Nothing, and ConfigSave, Evaluate and FindTerm read it without a null check,
    ''' so the screen must have run first.
    ''' </summary>
    Private m_StorageRule As Rule

    Public Property IntegrationID As Long
        Get
            Return m_IntegrationID
        End Get
        Set(value As Long)
            m_IntegrationID = value
        End Set
    End Property

    Public Property IntegrationResourceID As Long
        Get
            Return m_IntegrationResourceID
        End Get
        Set(value As Long)
            m_IntegrationResourceID = value
        End Set
    End Property

    Public Property IntegrationDescription As String
        Get
            Return m_IntegrationDescription
        End Get
        Set(value As String)
            m_IntegrationDescription = value
        End Set
    End Property

    Public Property IntegrationType As FBEnumerations.IntegrationType
        Get
            Return m_IntegrationType
        End Get
        Set(value As FBEnumerations.IntegrationType)
            m_IntegrationType = value
        End Set
    End Property

    Public Property IntegrationResourceDescription As String
        Get
            Return m_IntegrationResourceDescription
        End Get
        Set(value As String)
            m_IntegrationResourceDescription = value
        End Set
    End Property

    Public Property PreprocessRequestPowershell As Boolean
        Get
            Return m_PreprocessRequestPowershell
        End Get
        Set(value As Boolean)
            m_PreprocessRequestPowershell = value
        End Set
    End Property

    Public Property RequestPowershellFunction As String
        Get
            Return m_RequestPowershellFunction
        End Get
        Set(value As String)
            m_RequestPowershellFunction = value
        End Set
    End Property

    Public Property PostprocessResponsePowershell As Boolean
        Get
            Return m_PostprocessResponsePowershell
        End Get
        Set(value As Boolean)
            m_PostprocessResponsePowershell = value
        End Set
    End Property

    Public Property ResponsePowershellFunction As String
        Get
            Return m_ResponsePowershellFunction
        End Get
        Set(value As String)
            m_ResponsePowershellFunction = value
        End Set
    End Property

    Public Property StorageRule As Rule
        Get
            Return m_StorageRule
        End Get
        Set(value As Rule)
            m_StorageRule = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the editor's state back into this condition. The rule's action list is rebuilt from
    ''' the control's TermList, one ExtendedUpdate per term in list order, so any terms removed in
    ''' the editor are dropped.
    ''' </summary>
    Public Overrides Function ConfigSave(userControl As UserControl) As Boolean
        ValidateContext(Me.ShortDescription)
        ' The cast throws if the control is not the IntegrateUC built by ConfigScreen.
        Dim ctrl As IntegrateUC = DirectCast(userControl, IntegrateUC)
        Me.IntegrationID = ctrl.IntegrationID
        Me.m_IntegrationType = ctrl.IntegrationType
        Me.m_IntegrationResourceID = ctrl.IntegrationResourceID
        Me.m_IntegrationDescription = ctrl.cboIntegration.Text
        Me.m_IntegrationResourceDescription = ctrl.cboResource.Text
        ' Each save appends another AlwaysTrue condition. Only Actions is cleared, so Conditions
        ' keeps whatever it already held.
        Me.StorageRule.Conditions.Add(New AlwaysTrue)
        Me.StorageRule.Actions.Clear()
        For Each tTerm As Conditions.Term In ctrl.TermList
            Dim extUpdate As New Actions.ExtendedUpdate
            extUpdate.ValueTerm = tTerm
            Me.StorageRule.Actions.Add(extUpdate)
        Next
        Me.m_PreprocessRequestPowershell = ctrl.chkRequestPoSH.Checked
        Me.m_RequestPowershellFunction = ctrl.txtRequestPoSH.Text
        Me.m_PostprocessResponsePowershell = ctrl.chkResponsePoSH.Checked
        Me.m_ResponsePowershellFunction = ctrl.txtResponsePoSH.Text
        Return True
    End Function

    ''' <summary>
    ''' Builds the editor from the stored values and lazily creates StorageRule, which the other
    ''' members depend on.
    ''' </summary>
    Public Overrides Function ConfigScreen() As UserControl
        ValidateContext(Me.ShortDescription)
        Dim ctrl As New IntegrateUC
        ctrl.IntegrationID = Me.IntegrationID
        ctrl.IntegrationResourceID = Me.IntegrationResourceID
        ctrl.IntegrationType = Me.IntegrationType
        If m_StorageRule Is Nothing Then
            m_StorageRule = New Rule
        End If
        ctrl.Context = Me.Context
        ' The business-level integrations are filled after Context is handed to the control, so
        ' the control can use that list to populate its choices.
        Me.Context.Business.Integrations.Fill()
        'Ensure that all types of integrations get into the control
        Dim idxRest_JSON As Integer = ctrl.cboIntegrationType.Items.Add(FBEnumerations.IntegrationType.REST_JSON)
        ' A type combo entry is selected only when it equals the stored type. If the stored type
        ' is neither REST value, nothing is selected.
        If m_IntegrationType = FBEnumerations.IntegrationType.REST_JSON Then
            ctrl.cboIntegrationType.SelectedIndex = idxRest_JSON
        End If
        Dim idxRest_XML As Integer = ctrl.cboIntegrationType.Items.Add(FBEnumerations.IntegrationType.REST_XML)
        If m_IntegrationType = FBEnumerations.IntegrationType.REST_XML Then
            ctrl.cboIntegrationType.SelectedIndex = idxRest_XML
        End If

        ' Every action is cast to ExtendedUpdate, matching the way ConfigSave builds the list; an
        ' action of another type makes this cast throw.
        For Each term As Actions.ExtendedUpdate In Me.StorageRule.Actions
            ctrl.TermList.Add(term.ValueTerm)
        Next
        ctrl.chkRequestPoSH.Checked = m_PreprocessRequestPowershell
        ctrl.txtRequestPoSH.Text = m_RequestPowershellFunction
        ctrl.chkResponsePoSH.Checked = m_PostprocessResponsePowershell
        ctrl.txtResponsePoSH.Text = m_ResponsePowershellFunction
        Return ctrl
    End Function

    ''' <summary>
    ''' Runs the configured REST call. It builds the URL and headers from terms, fills and
    ''' optionally preprocesses the request body, and sends it. Then it pushes response values back
    ''' into terms and returns True only for a 2xx status.
    ''' </summary>
    Public Overrides Function Evaluate() As Boolean
        ValidateContext(Me.ShortDescription)
        Dim retVal As Boolean


        'Workflow has an IntegrationID and IntegrationResourceID to find and execute
        Me.Context.Project.Integrations.Filter.IntegrationID = Me.IntegrationID
        Me.Context.Project.Integrations.Fill()
        ' An unknown IntegrationID stops the workflow with a routing error instead of returning
        ' False.
        If Me.Context.Project.Integrations.Count = 0 Then Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception($"Could not find Integration with ID {Me.IntegrationID} in Project '{Me.Context.Project.Name}'."), Context.Business)

        Dim integration As JalneVan.Integration.Integration = Me.Context.Project.Integrations(0)
        ' Unused (306) is the starting value. If the integration type is not a REST type, no
        ' request is made and this value makes the result False.
        Dim httpStatusCode As System.Net.HttpStatusCode = Net.HttpStatusCode.Unused

        Select Case integration.Type
            Case FBEnumerations.IntegrationType.REST_JSON, FBEnumerations.IntegrationType.REST_XML
                Dim myIntegration As Integration_REST = New Integration_REST(integration)
                Dim myEndpoint As EndPoint_REST = myIntegration.EndPoints.FirstOrDefault(Function(x) x.ID = Me.m_IntegrationResourceID)

                If myEndpoint Is Nothing Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("No Endpoint Configured"), Context.Business)
                End If

                ' This sets the protocol for the whole process, not only for this client, before
                ' any request is made.
                System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12


                Using client As BetterWebClient = New BetterWebClient()
                    'The Common URL
                    Dim baseUrl As String = Me.ComputeUrl(myIntegration)

                    Dim requestData As String
                    Dim responseData As String
                    Dim statusCode As Integer

                    'Add Header Parameters
                    For Each hp As JalneVan.Integration.NameLocationParameter_REST In myEndpoint.HeaderParameters
                        Dim locationValue As String = hp.Location
                        ' A header parameter whose ID matches a term's Order takes the term's
                        ' value. Otherwise the parameter's configured Location text is sent as the
                        ' header value.
                        Dim term As Conditions.Term = Me.FindTerm(hp.ID)

                        If term IsNot Nothing Then
                            term.Context = Me.Context 'Context is not known at time of loading field
                            Dim termValue As Object = term.Evaluate(Nothing)
                            If termValue IsNot Nothing Then
                                locationValue = termValue.ToString
                            End If
                        End If
                        ' Headers.Add runs for each header parameter, so two parameters with the
                        ' same name both reach the client.
                        client.Headers.Add(hp.Name, locationValue)
                    Next

                    'Shortcut Auth to use the username:password in the Authorization Header Basic Auth
                    'Otherwise, the Header Paramaters section can be configured for the Auth information needed
                    If Not myEndpoint.AuthType Is Nothing AndAlso myEndpoint.AuthType.ToUpper = "BASIC" Then
                        Dim tCredential As String = String.Format("{0}:{1}", myEndpoint.AuthUserName, myEndpoint.AuthPassword)
                        Dim tBytes As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(tCredential)
                        Dim tCredentialFlat As String = Convert.ToBase64String(tBytes)
                        Dim tCredentialString As String = String.Format("Basic {0}", tCredentialFlat)
                        client.Headers.Add("Authorization", tCredentialString)
                    End If


                    ' The endpoint's RequestData is a template. Each request parameter below
                    ' replaces the token at its Location with the parameter's value, in list
                    ' order.
                    requestData = myEndpoint.RequestData
                    'Need to switch out the RequestData with any parameer values that exist
                    For Each rp As JalneVan.Integration.NameLocationParameter_REST In myEndpoint.RequestParameters
                        Dim paramRequestValue As String = ""
                        Dim termVal As Object = Nothing
                        Dim term As Conditions.Term = Me.FindTerm(rp.ID)
                        If term IsNot Nothing Then
                            term.Context = Me.Context 'Context is not known at time of loading field
                            ' Unlike header and URL lookups, this passes an empty string rather
                            ' than Nothing into the term. A request parameter with no term
                            ' substitutes an empty string.
                            termVal = term.Evaluate(paramRequestValue)
                            If termVal IsNot Nothing Then
                                paramRequestValue = termVal.ToString
                            End If
                        End If
                        'Look for the base URL param.  This replaces the overall baseURL even if otherwise configured.
                        If rp.Type = FBEnumerations.IntegrationParamType.RequestBaseURL Then
                            If termVal IsNot Nothing Then
                                ' The URL is recomputed with the term's value replacing BaseURL.
                                ' Path and query parameters are evaluated again and appended.
                                baseUrl = Me.ComputeUrl(myIntegration, termVal.ToString)
                            End If
                        Else ' this is not the base URL control parameter
                            If integration.Type = FBEnumerations.IntegrationType.REST_JSON Then
                                requestData = FBFunctions.JSON_ReplaceTokenPoSH(requestData, rp.Location, paramRequestValue, Me.Context.Business, Me.Context)
                            ElseIf integration.Type = FBEnumerations.IntegrationType.REST_XML Then
                                requestData = FBFunctions.XML_ReplaceTokenPoSH(requestData, rp.Location, paramRequestValue, Me.Context.Business, Me.Context)
                            End If
                        End If
                    Next

                    'Preprocess Request Data?
                    If Me.m_PreprocessRequestPowershell Then
                        If integration.Type = FBEnumerations.IntegrationType.REST_JSON Then
                            requestData = FBFunctions.JSON_ProcessPoSH(requestData, Me.m_RequestPowershellFunction, Context.Dictionary("PSGlobalFunctions"), Me.Context.Business, Me.Context)
                        ElseIf integration.Type = FBEnumerations.IntegrationType.REST_XML Then
                            requestData = FBFunctions.XML_ProcessPoSH(requestData, Me.m_RequestPowershellFunction, Context.Dictionary("PSGlobalFunctions"), Me.Context.Business, Me.Context)
                        End If
                    End If

                    Try
                        ' The method string is matched case-sensitively, so "get" falls to Case
                        ' Else and throws. That exception is caught just below and becomes a 500
                        ' result.
                        Select Case myEndpoint.Method
                            Case "GET"
                                responseData = client.DownloadString(baseUrl)
                            Case "POST"
                                responseData = client.UploadString(baseUrl, requestData)
                            Case "PUT"
                                responseData = client.UploadString(baseUrl, "PUT", requestData)
                            Case "PATCH"
                                responseData = client.UploadString(baseUrl, "PATCH", requestData)
                            Case "DELETE"
                                ' DELETE always sends an empty body, whatever RequestData holds.
                                responseData = client.UploadString(baseUrl, "DELETE", "")
                            Case "OPTIONS"
                                ' OPTIONS and HEAD reuse DownloadString after setting the client's
                                ' Method property.
                                client.Method = "OPTIONS"
                                responseData = client.DownloadString(baseUrl)
                            Case "HEAD"
                                client.Method = "HEAD"
                                responseData = client.DownloadString(baseUrl)
                            Case Else
                                Throw New Exception($"Method '{myEndpoint.Method}' not handled for endpoint '{myEndpoint.Name}'")
                        End Select

                        ' The status is read only after a call that did not throw. Both catch
                        ' blocks record 500 instead, so a failed call still flows into the
                        ' response parameters below.
                        statusCode = Convert.ToInt32(client.StatusCode())
                    Catch we As Net.WebException
                        ' For a WebException the parsed error text becomes the response content,
                        ' so response terms can still capture the server's error body.
                        responseData = FBFunctions.ParseWebException(we)
                        statusCode = System.Net.HttpStatusCode.InternalServerError
                    Catch ex As Exception
                        ' Any other failure, including an unhandled method, exposes only the
                        ' exception message as the response.
                        responseData = ex.Message
                        statusCode = System.Net.HttpStatusCode.InternalServerError
                    End Try
                    httpStatusCode = statusCode

                    'ResponseParameters - mapping elements to rules
                    For Each term As JalneVan.Integration.NameLocationParameter_REST In myEndpoint.ResponseParameters
                        ' A parameter whose Type matches none of the cases passes an empty string
                        ' to its term.
                        Dim termValue As String = ""
                        Select Case term.Type
                            Case FBEnumerations.IntegrationParamType.ResponseContent
                                'The Output of the Endpoint URL - full text response
                                termValue = responseData
                                ' Postprocessing applies only to the ResponseContent case.
                                ' Selector-based parameters read the raw response.
                                If Me.m_PostprocessResponsePowershell Then
                                    If integration.Type = FBEnumerations.IntegrationType.REST_JSON Then
                                        termValue = FBFunctions.JSON_ProcessPoSH(termValue, Me.m_ResponsePowershellFunction, Context.Dictionary("PSGlobalFunctions"), Me.Context.Business, Me.Context)
                                    ElseIf integration.Type = FBEnumerations.IntegrationType.REST_XML Then
                                        termValue = FBFunctions.XML_ProcessPoSH(termValue, Me.m_ResponsePowershellFunction, Context.Dictionary("PSGlobalFunctions"), Me.Context.Business, Me.Context)
                                    End If
                                End If
                            Case FBEnumerations.IntegrationParamType.ResponseStatusCode
                                'The Response code from the Endpoint URL
                                termValue = statusCode.ToString
                            Case FBEnumerations.IntegrationParamType.Response
                                'Use the location as a selector (XPath or JToken)
                                Try
                                    If integration.Type = FBEnumerations.IntegrationType.REST_JSON Then
                                        termValue = FBFunctions.JSON_SelectTokenPoSH(responseData, term.Location, Me.Context.Business, Me.Context)
                                    ElseIf integration.Type = FBEnumerations.IntegrationType.REST_XML Then
                                        termValue = FBFunctions.XML_SelectTokenPoSH(responseData, term.Location, Me.Context.Business, Me.Context)
                                    End If
                                Catch ex As Exception
                                    ' If the selector fails, for example because the response is
                                    ' not valid JSON or XML, the whole raw response is used
                                    ' instead.
                                    termValue = responseData
                                End Try

                        End Select

                        Dim rTerm As Conditions.Term = Me.FindTerm(term.ID)
                        If rTerm IsNot Nothing Then
                            rTerm.Context = Me.Context 'Context is not known at time of loading field
                            ' Here the term receives the value as its argument and the result is
                            ' ignored, so terms act as targets for response data. In the header
                            ' and request loops they act as sources.
                            rTerm.Evaluate(termValue)
                        End If
                    Next
                End Using

        End Select

        ' Only 200–299 returns True. A non-REST type leaves 306, and a thrown call leaves 500, so
        ' both return False.
        retVal = httpStatusCode >= 200 And httpStatusCode < 300
        Return retVal
    End Function
    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.Resources.Automation_Server_16
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Integrate with another system.  Maps and sends data."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Resources.Routing_Rules_103
        End Get
    End Property

    ''' <summary>
    ''' No configuration check is done; every state is reported valid.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides Function ToString() As String
        Return "Integration with " & Me.m_IntegrationDescription & " - " & Me.m_IntegrationResourceDescription
    End Function

    ''' <summary>
    ''' This overload uses the integration's own BaseURL.
    ''' </summary>
    Private Function ComputeUrl(integration As Integration_REST) As String
        Return ComputeUrl(integration, "")
    End Function

    Private Function ComputeUrl(integration As Integration_REST, overrideBaseUrl As String) As String
        Dim retVal As String

        Dim sb As New StringBuilder
        ' An empty override, which is also what the one-argument overload passes, selects BaseURL.
        If overrideBaseUrl = "" Then
            sb.Append(integration.BaseURL)
        Else
            sb.Append(overrideBaseUrl)
        End If

        Dim myEndpoint As EndPoint_REST = integration.EndPoints.FirstOrDefault(Function(x) x.ID = Me.m_IntegrationResourceID)
        If myEndpoint Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("No Endpoint Configured"), Context.Business)
        End If

        ' The separator check looks at integration.BaseURL even when an override base was
        ' appended. A trailing "/" on the override is therefore not considered.
        If myEndpoint.PathParameters.Count > 0 OrElse myEndpoint.QueryStringParameters.Count > 0 Then
            If Not integration.BaseURL.EndsWith("/") Then
                sb.Append("/")
            End If
        End If
        Dim comparerOrder As Comparison(Of PathParameter_REST) = Function(x, y) x.Order.CompareTo(y.Order)
        ' Sorting by Order reorders the endpoint's own list in place, so later readers of
        ' PathParameters see this order.
        myEndpoint.PathParameters.Sort(comparerOrder)
        For Each pp In myEndpoint.PathParameters
            Dim paramVal As String = Me.GetParameterValue(pp.DefaultVal, pp.ID)

            sb.Append(paramVal)
            ' The slash is skipped when the element equals the last list element. Only the final
            ' value has no trailing "/".
            If pp.Equals(myEndpoint.PathParameters(myEndpoint.PathParameters.Count - 1)) Then
                'NOOP
            Else
                sb.Append("/")
            End If
        Next

        Dim qsFirst As Boolean = True
        Dim comparerOrder2 As Comparison(Of PathParameter_REST) = Function(x, y) x.Order.CompareTo(y.Order)
        myEndpoint.PathParameters.Sort(comparerOrder2)
        For Each qp In myEndpoint.QueryStringParameters
            ' Query values are appended as returned, with no URL encoding applied here.
            Dim paramVal As String = Me.GetParameterValue(qp.DefaultVal, qp.ID)

            ' The first query parameter is prefixed with "?" and each later one with "&".
            If qsFirst Then sb.Append("?")
            If Not qsFirst Then sb.Append("&")
            sb.Append($"{qp.Name}={paramVal}")
            qsFirst = False
        Next


        retVal = sb.ToString

        Return retVal
    End Function

    ''' <summary>
    ''' A term whose Order equals the id overrides the parameter's default. A term that evaluates to
    ''' Nothing, or no matching term, falls back to defaultValue.
    ''' </summary>
    Private Function GetParameterValue(defaultValue As String, id As Long) As String
        Dim retValue As String

        'Is there a term configured for this value?
        Dim rtnTerm As Conditions.Term = Me.FindTerm(id)
        If rtnTerm IsNot Nothing Then
            rtnTerm.Context = Me.Context
            ' Nothing is passed in, matching the header lookup in Evaluate.
            Dim paramVal As Object = rtnTerm.Evaluate(Nothing)
            If paramVal IsNot Nothing Then
                retValue = paramVal.ToString
                Return retValue
            End If
        End If

        retValue = defaultValue
        Return retValue
    End Function

    ''' <summary>
    ''' The loop does not stop at the first match. If several terms share the same Order, the last
    ''' one in action order is returned; Nothing means no term is mapped to that ID.
    ''' </summary>
    Private Function FindTerm(ruleID As Long) As Conditions.Term
        Dim retVal As Conditions.Term = Nothing
        For Each ext As Actions.ExtendedUpdate In m_StorageRule.Actions
            ' Actions whose ValueTerm is Nothing are skipped. Each action is still cast to
            ' ExtendedUpdate, so an action of another type makes this loop throw.
            If ext.ValueTerm IsNot Nothing Then
                If ext.ValueTerm.Order = ruleID Then
                    retVal = ext.ValueTerm
                End If
            End If
        Next
        Return retVal
    End Function

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        'Integrate stores no export data
    End Sub


    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        'Integrate stores no import data

    End Sub

    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        'Integrate stores no import data
    End Sub

End Class
End Namespace
