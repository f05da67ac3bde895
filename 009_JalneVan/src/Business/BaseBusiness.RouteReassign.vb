' Sends workflow email and changes the state of routed items in the workflow. Every SendMail
' overload follows the same path: it fills a WorkflowEmailEventArgs, raises FBEvent_EMail so
' handlers can cancel or edit it, resolves the sender, splits the recipients, and sends through
' Mail.SMTP. The workflow methods first check login and the workflow license. When m_DataObject is
' not local they hand the call to IRemoteWorkflow; otherwise they load RoutedItem records and
' edit, save or delete them directly. RouteReassign and the MultiAll methods can call back into
' SendRouteEmail, GetStepRoutingRules and RouteNext, and they read the logged-in user to decide
' ownership.
Option Explicit On
Option Strict Off

Imports JalneVan.Data
Imports JalneVan.Mail
Imports JalneVan.Core.Models
Imports JalneVan.Search
Imports HiQPdf
Imports JalneVan.Document
Imports System.IO
Imports System.Drawing
Imports Newtonsoft
Imports JalneVan.eSignature
Imports JalneVan.Data.Strings

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable
    Implements ILog

#Region "Variables"

#End Region

#Region " Email "
    ''' <summary>
    ''' Sends a message with no attachment. Only the port is preset, from DongleFunctions.Port, so
    ''' the SMTP server address is whatever ServerIP holds on the event args after the handlers have
    ''' run.
    ''' </summary>
    Function SendMail(ByVal [To] As String, ByVal From As String, ByVal Subject As String, ByVal Message As String, ByVal IsHtml As Boolean, ByVal IsDiagnostics As Boolean, SendMailArgs As Mail.SendMailArguments) As Boolean
        Dim evt As New FBEventArgs.WorkflowEmailEventArgs

        evt.Cancel = False
        evt.EMail = [To]
        evt.EMailFrom = From
        evt.IsLocal = m_DataObject.Local
        evt.Message = Message
        evt.Port = DongleFunctions.Port
        evt.Subject = Subject

        ' Handlers get the args before anything is sent. Every later step reads from evt, not from
        ' the parameters, so any recipient, subject or message a handler changes is the one that
        ' gets used.
        RaiseEvent FBEvent_EMail(Me, evt)

        ' A cancelled send returns True, so to the caller it looks the same as a send that
        ' succeeded.
        If evt.Cancel Then
            Return True
        End If

        Dim sSetting As String = String.Empty
        ' A non-empty CloudFromEmail value overrides both the caller's From and any sender a
        ' handler set. DoNotReplyEmailAddress is used only when both of those end up empty.
        sSetting = CloudFromEmail()

        If Not String.IsNullOrEmpty(sSetting) Then
            evt.EMailFrom = sSetting
        End If

        If String.IsNullOrEmpty(evt.EMailFrom) Then
            evt.EMailFrom = DoNotReplyEmailAddress
        End If

        Dim oMail As New Mail.SMTP
        With oMail
            If evt.EMail.Contains(",") Or evt.EMail.Contains(";") Then
                Dim arSeparator As New List(Of String)
                arSeparator.AddRange(evt.EMail.Split(",".ToCharArray))
                Dim arAddresses As New List(Of String)

                For Each address As String In arSeparator
                    arAddresses.AddRange(address.Split(";".ToCharArray))
                Next

                For Each sAddress As String In arAddresses
                    If Not String.IsNullOrEmpty(sAddress) Then
                        .To(sAddress.Trim)
                    End If
                Next
            Else
                .To(evt.EMail)
            End If
            .From = evt.EMailFrom
            .Subject = evt.Subject
            .Body = evt.Message
			.ServerAddress = evt.ServerIP
            .ServerPort = evt.Port
            .IsHtml = IsHtml
            Try
                ' In diagnostics mode the body is sent as an HTML alternate view with two embedded
                ' images whose content IDs are img1 and img2, so the HTML can refer to them as
                ' cid:img1 and cid:img2.
                If IsDiagnostics Then
                    Dim msg As New System.Net.Mail.MailMessage
                    Dim avBody As System.Net.Mail.AlternateView = System.Net.Mail.AlternateView.CreateAlternateViewFromString(evt.Message, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
                    Dim l1 As New System.Net.Mail.LinkedResource(New MemoryStream(My.Resources.ThumbUp))
                    l1.ContentId = "img1"
                    avBody.LinkedResources.Add(l1)
                    Dim l2 As New System.Net.Mail.LinkedResource(New MemoryStream(My.Resources.ThumbDown))
                    l2.ContentId = "img2"
                    avBody.LinkedResources.Add(l2)
                    .SendHtml(avBody)
                Else
                    .Send()
                End If
                Return True
            Catch ex As Exception
                Debug.Print(ex.Message)
                'send message failed.  maybe it's a bad email
            End Try
        End With

        Return False
    End Function

    ''' <summary>
    ''' Sends one Document as an attachment and loads its bytes first if they are missing. Errors
    ''' while loading the document happen before the Try block, so they reach the caller as
    ''' exceptions instead of a False result.
    ''' </summary>
    Public Function SendMail(ByVal [To] As String, ByVal From As String, ByVal Subject As String, ByVal Message As String, ByVal IP As String, ByVal Port As Integer, ByVal Document As Document, Optional PlainText As String = "") As Boolean
        Dim evt As New FBEventArgs.WorkflowEmailEventArgs

        evt.Cancel = False
        evt.EMail = [To]
        evt.EMailFrom = From
        evt.IsLocal = m_DataObject.Local
        evt.Message = Message
        evt.PlainText = PlainText
        evt.Port = Port
        evt.ServerIP = IP
        evt.Subject = Subject

        RaiseEvent FBEvent_EMail(Me, evt)

        If evt.Cancel Then
            Return True
        End If
        ' When the bytes are missing, an eform document with an HTM or HTML extension (any case)
        ' is rendered from its eform. Any other document is loaded through PopulateDocument(True).
        If Document.BinaryData Is Nothing Then
            'Populate document will fail for eforms and if the bytes fail populate it will throw an error
            'sending mail without attachment is better than offering a resend because of a failed send
            If Document.EformID > 0 AndAlso (String.Equals(Document.Extension, "HTM", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Document.Extension, "HTML", StringComparison.OrdinalIgnoreCase)) Then
                'get view and send the bytes for the document
                Using collection As New EformCollection
                    collection.Filter.EformID = Document.EformID
                    ' The eform is looked up by the document's EformID. If nothing matches, an
                    ' exception is thrown and the mail is never built.
                    Me.GetCollection(collection)
                    If collection.Count = 0 Then
                        Throw New Exception("Document not found to attach.")
                    End If

                    Dim eform As Eform = collection(0)
                    ' A structured eform is merged with its file through MergeEform, with the
                    ' submit handler URL built from WebURL(). Any other eform is rendered to an
                    ' HTML string by GetWebView and encoded as UTF-8. Either way the result is
                    ' stored on the Document passed in, so the caller's object keeps the bytes.
                    If eform.Type = EformType.Structured Then
                        Dim file As File = DirectCast(GetObjectItem(FBEnumerations.ObjectType.File, Document.FileID), File)
                        Const urlAction As String = "Output/HTMLEformSubmit.ashx"
                        Dim retDoc As Document = MergeEform(file, Document, eform, WebURL() + urlAction)
                        If retDoc.BinaryData Is Nothing Then
                            Throw New Exception("Document not found to attach.")
                        Else
                            Document.BinaryData = retDoc.BinaryData
                        End If
                    Else
                        Dim result As String
                        result = eform.GetWebView(Document.DocumentID, String.Empty, String.Empty, False, False, String.Empty, True, False, False, False)
                        Document.BinaryData = System.Text.Encoding.UTF8.GetBytes(result)
                    End If
                End Using
            Else
                Document.PopulateDocument(True)
            End If
        End If
        Dim bytes() As Byte = Document.BinaryData
        Dim myStream As New MemoryStream(bytes)

        'use the name of the document if available
        Dim sDocName As String = String.Empty
        ' The attachment name is the document name, or the ID when there is no name, followed by
        ' the extension. For example, ID 42 with extension "pdf" gives "42.pdf", and Name
        ' "Invoice" gives "Invoice.pdf". In VB a Nothing string equals String.Empty here, so a
        ' Nothing name also falls back to the ID.
        If Document.Name = String.Empty Then
            sDocName = Document.ID.ToString & "." & Document.Extension.ToString
        Else
            sDocName = Document.Name.ToString & "." & Document.Extension.ToString
        End If

        Dim sSetting As String = String.Empty
        sSetting = CloudFromEmail()

        If Not String.IsNullOrEmpty(sSetting) Then
            evt.EMailFrom = sSetting
        End If

        If String.IsNullOrEmpty(evt.EMailFrom) Then
            evt.EMailFrom = DoNotReplyEmailAddress
        End If

        Dim oMail As New Mail.SMTP
        With oMail
            If evt.EMail.Contains(",") Or evt.EMail.Contains(";") Then
                Dim arSeparator As New List(Of String)
                arSeparator.AddRange(evt.EMail.Split(",".ToCharArray))
                Dim arAddresses As New List(Of String)

                For Each address As String In arSeparator
                    arAddresses.AddRange(address.Split(";".ToCharArray))
                Next

                For Each sAddress As String In arAddresses
                    If Not String.IsNullOrEmpty(sAddress) Then
                        .To(sAddress.Trim)
                    End If
                Next
            Else
                .To(evt.EMail)
            End If
            .From = evt.EMailFrom
            .Subject = evt.Subject
            .Body = evt.Message
            ' The optional plain-text body travels through the event args like the other fields,
            ' so a handler can replace it. Its default is an empty string.
            .PlainText = evt.PlainText
            .ServerAddress = evt.ServerIP
            .ServerPort = evt.Port
            ' The attachment stream wraps the document bytes and is attached before sending. A
            ' failure inside Send still returns False.
            .Attach(myStream, sDocName)
            Try
                oMail.Send()
                Return True
            Catch ex As Exception
                Debug.Print(ex.Message)
                'send message failed.  maybe it's a bad email
            End Try
        End With

        Return False
    End Function

    'overload for document conversion sendmail improvising, hacky , but speed is essential here
    Function SendMail(ByVal [To] As String, ByVal From As String, ByVal Subject As String, ByVal Message As String, ByVal IP As String, ByVal Port As Integer, ByVal DocBytes() As Byte, ByVal DocName As String, ByVal DocExtension As String) As Boolean
        ' Sends raw bytes as the attachment without loading any Document. The attachment name is
        ' DocName, a dot, and DocExtension; for example, "report" and "pdf" give "report.pdf".
        Dim evt As New FBEventArgs.WorkflowEmailEventArgs

        evt.Cancel = False
        evt.EMail = [To]
        evt.EMailFrom = From
        evt.IsLocal = m_DataObject.Local
        evt.Message = Message
        evt.Port = Port
        evt.ServerIP = IP
        evt.Subject = Subject

        RaiseEvent FBEvent_EMail(Me, evt)

        If evt.Cancel Then
            Return True
        End If

        Dim sSetting As String = String.Empty
        sSetting = CloudFromEmail()

        If Not String.IsNullOrEmpty(sSetting) Then
            evt.EMailFrom = sSetting
        End If

        If String.IsNullOrEmpty(evt.EMailFrom) Then
            evt.EMailFrom = DoNotReplyEmailAddress
        End If

        ' The stream is created outside the Try block. If DocBytes is Nothing, the MemoryStream
        ' constructor's ArgumentNullException reaches the caller instead of a False result.
        Dim myStream As New MemoryStream(DocBytes)

        Dim sDocName As String = String.Empty
        ' conver passed in item to file name. 
        sDocName = DocName.ToString & "." & DocExtension.ToString

        Dim oMail As New Mail.SMTP
        With oMail
            If evt.EMail.Contains(",") Or evt.EMail.Contains(";") Then
                Dim arSeparator As New List(Of String)
                arSeparator.AddRange(evt.EMail.Split(",".ToCharArray))
                Dim arAddresses As New List(Of String)

                For Each address As String In arSeparator
                    arAddresses.AddRange(address.Split(";".ToCharArray))
                Next

                For Each sAddress As String In arAddresses
                    If Not String.IsNullOrEmpty(sAddress) Then
                        .To(sAddress.Trim)
                    End If
                Next
            Else
                .To(evt.EMail)
            End If
            .From = evt.EMailFrom
            .Subject = evt.Subject
            .Body = evt.Message
            .ServerAddress = evt.ServerIP
            .ServerPort = evt.Port
            .Attach(myStream, sDocName)
            Try
                oMail.Send()
                Return True
            Catch ex As Exception
                Debug.Print(ex.Message)
                'send message failed.  maybe it's a bad email
            End Try
        End With

        Return False
    End Function

    ''' <summary>
    ''' Sends every document in the collection as an attachment of one message. Because there is
    ''' only one message, a send failure means no attachment is delivered.
    ''' </summary>
    Public Function SendMail(ByVal [To] As String, ByVal From As String, ByVal Subject As String, ByVal Message As String, ByVal IP As String, ByVal Port As Integer, ByVal Documents As DocumentCollection, Optional Byval PlainText as String = "") As Boolean
        Dim evt As New FBEventArgs.WorkflowEmailEventArgs

        evt.Cancel = False
        evt.EMail = [To]
        evt.EMailFrom = From
        evt.IsLocal = m_DataObject.Local
        evt.Message = Message
        evt.Port = Port
        evt.ServerIP = IP
        evt.Subject = Subject
        evt.PlainText = PlainText

        RaiseEvent FBEvent_EMail(Me, evt)
        If evt.Cancel Then
            Return True
        End If

        ' Any document without bytes is loaded before the message is built. A loading failure here
        ' propagates to the caller, and no mail is sent.
        For Each Document As Document In Documents
            If Document.BinaryData Is Nothing Then
                Document.PopulateDocument(True)
            End If
        Next

        Dim sSetting As String = String.Empty
        sSetting = CloudFromEmail()

        If Not String.IsNullOrEmpty(sSetting) Then
            evt.EMailFrom = sSetting
        End If

        If String.IsNullOrEmpty(evt.EMailFrom) Then
            evt.EMailFrom = DoNotReplyEmailAddress
        End If

        Dim oMail As New Mail.SMTP
        With oMail
            If evt.EMail.Contains(",") Or evt.EMail.Contains(";") Then
                Dim arSeparator As New List(Of String)
                arSeparator.AddRange(evt.EMail.Split(",".ToCharArray))
                Dim arAddresses As New List(Of String)

                For Each address As String In arSeparator
                    arAddresses.AddRange(address.Split(";".ToCharArray))
                Next

                For Each sAddress As String In arAddresses
                    If Not String.IsNullOrEmpty(sAddress) Then
                        .To(sAddress.Trim)
                    End If
                Next
            Else
                .To(evt.EMail)
            End If
            .From = evt.EMailFrom
            .Subject = evt.Subject
            .Body = evt.Message
            .PlainText = evt.PlainText
            .ServerAddress = evt.ServerIP
            .ServerPort = evt.Port

            ' Documents are attached in the order the collection returns them, using the same
            ' name-or-ID naming rule as the single-document overload.
            For Each Document As Document In Documents
                Dim bytes() As Byte = Document.BinaryData
                Dim myStream As New MemoryStream(bytes)

                'use the name of the document if available
                Dim sDocName As String = String.Empty
                If Document.Name = String.Empty Then
                    sDocName = Document.ID.ToString & "." & Document.Extension.ToString
                Else
                    sDocName = Document.Name.ToString & "." & Document.Extension.ToString
                End If
                .Attach(myStream, sDocName)
            Next

            Try
                oMail.Send()
                Return True
            Catch ex As Exception
                Debug.Print(ex.Message)
                'send message failed.  maybe it's a bad email
            End Try
        End With

        Return False
    End Function

#End Region

#Region "Workflow"

#Region "RouteReassign"
    ''' <summary>
    ''' Re-assign route item to another user.  You can either skip back to the  
    ''' start of the route, or you can maintain your place in the route 
    ''' </summary>
    ''' <param name="RoutedItemID"></param>
    ''' <param name="Comment"></param>
    ''' <param name="UserID"></param>
    ''' <returns>New routedItemId or 0 on failure</returns>
    ''' <remarks></remarks>
    Public Overridable Function RouteReassign(ByVal RoutedItemID As Long, ByVal Comment As String, ByVal UserID As Long) As Long
        ' This shorter overload never runs step rules, because it always passes False for
        ' RunRules.
        Return RouteReassign(RoutedItemID, Comment, UserID, False)
    End Function

    ''' <summary>
    ''' Hands the routed item to UserID. The current record is closed by saving it as an inactive
    ''' Reassign entry. The same object is then cleared to ID 0 and saved again for the new user
    ''' with the original status and direction. The automation event is moved to the new record, the
    ''' step may send an email, and, if asked, on-enter rules run. The result is the new record's
    ''' ID, or 0 when a rule returns StopStep.
    ''' </summary>
    Public Overridable Function RouteReassign(ByVal RoutedItemID As Long, ByVal Comment As String, ByVal UserID As Long, ByVal RunRules As Boolean) As Long
        CheckLoggedIn()


        If Not LicenseWorkFlow Then
            Throw New FBException(ErrorCodes.Security_Insufficient_Permissions, New Exception("License does not allow Workflow"), Me)
        End If

        If Not m_DataObject.Local Then
            Dim remoteObj As IRemoteWorkflow = DirectCast(Me.m_DataObject, IRemoteWorkflow)
            ' The remote path passes only the item, the comment and the user, so RunRules has no
            ' effect when m_DataObject is not local.
            Return remoteObj.RouteReassign(RoutedItemID, Comment, UserID)
        Else
            Dim addtoEventCollection As New AutomationEventCollection
            ' At most one automation event (range begin 1, length 1) is fetched for the old item.
            ' It is read before the item changes, so it can be pointed at the new record later.
            addtoEventCollection.Filter.RoutedItemID = RoutedItemID
            addtoEventCollection.Filter.RangeBegin = 1
            addtoEventCollection.Filter.RangeLength = 1
            Me.GetCollection(addtoEventCollection)
            Dim parent As RoutedItem = Nothing
            ' This date becomes the new record's Completed value, in place of the Now() stamp
            ' written on the closed record.
            Dim fromTime As Date = CDate("1990/01/01")
            Dim stepcontrol As RouteStep


            parent = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, RoutedItemID), RoutedItem)
            ' The status and direction are kept here because the next steps overwrite them on the
            ' closed record, and the new record must get them back.
            Dim lStatus As RoutedItemStatus = parent.Status
            Dim lDirection As RoutedItemDirection = parent.Direction

            'set parent
            parent.Status = RoutedItemStatus.Inactive
            parent.Direction = RoutedItemDirection.Reassign
            ' The closed record gets CompletedStepTaskID -3. When it has neither a route nor a
            ' step task it also gets RouteStepTaskID -3. For example, RouteID 0 and
            ' RouteStepTaskID 0 save as -3; RouteID 5 leaves RouteStepTaskID unchanged.
            parent.CompletedStepTaskID = -3
            If parent.RouteID = 0 AndAlso
                parent.RouteStepTaskID = 0 Then
                parent.RouteStepTaskID = -3
            End If
            parent.Completed = Now()

            ' This first Save writes the closed state under the original RoutedItemID, before the
            ' object is reused for the new record.
            parent.Save()

            'set override for aa
            If parent.RouteStepTaskID = -3 Then
                ' The -3 marker is undone after the save so the new record carries 0, not the
                ' closing marker.
                parent.RouteStepTaskID = 0
            End If

            'create new parent as clone of parent
            parent.RoutedItemID = 0
            ' With RoutedItemID cleared above, the Save below produces a separate record. Its ID
            ' is read back afterwards for the automation events and the return value.
            parent.Completed = fromTime
            parent.Status = lStatus
            parent.Direction = lDirection
            ' ByUserID records who did the reassignment, and UserID is the person now holding the
            ' item.
            parent.ByUserID = m_LoggedInUser.UserID
            parent.UserID = UserID
            If Not String.IsNullOrEmpty(Comment) Then
                ' The new comment goes in front of the old one with a line break. For example,
                ' "Please review" and "Initial" become "Please review" CrLf "Initial". An empty or
                ' Nothing comment leaves the text unchanged.
                parent.Comment = Comment & vbCrLf & parent.Comment
            End If
            parent.Save()

            ' set new parent for aa
            For Each auto As AutomationEvent In addtoEventCollection
                ' The automation event fetched earlier is pointed at the new record, and Sync
                ' stores the change.
                auto.RoutedItemID = parent.RoutedItemID
            Next
            addtoEventCollection.Sync()

            stepcontrol = Nothing
            ' The step is loaded only when RouteStepID is positive. Otherwise stepcontrol stays
            ' Nothing and no email is sent.
            If parent.RouteStepID > 0 Then
                stepcontrol = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, parent.RouteStepID), RouteStep)
            End If

            'send email optionally
            If stepcontrol IsNot Nothing Then
                If stepcontrol.NotifyEmail Then 'have to send email to new primary user
                    ' The email is built from the new record, so it goes to the newly assigned
                    ' user.
                    SendRouteEmail(parent)
                End If
            End If

            'Run step rules
            If RunRules Then
                Dim route As Route = Nothing
                Dim project As Project = Nothing
                Dim file As File = Nothing
                Dim document As Document = Nothing
                Dim routePath As RoutePath = Nothing

                Try
                    ' The route path, route and project must all load. Any failure, including a
                    ' Nothing stepcontrol, is rethrown as Workflow_Error_Could_Not_Route, after
                    ' both saves have already happened.
                    routePath = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RoutePath, parent.RoutePathID), RoutePath)
                    route = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Route, stepcontrol.RouteID), Route)
                    project = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Project, route.ProjectID), Project)
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
                End Try

                ' The routed object type decides whether a file, a document, or both go into the
                ' rule context. Any other type leaves both as Nothing.
                Select Case parent.RoutedObjectType
                    Case FBEnumerations.ObjectType.File
                        Try
                            file = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.File, parent.RoutedObjectID), File)
                        Catch ex As Exception
                            Throw New FBException(ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
                        End Try
                    Case FBEnumerations.ObjectType.Document
                        'report missing
                        'reported routed document rule not applying when using interactive client
                        'a cabinet does not provide a document.
                        'a rule action is into a document object
                        'after that action the document no longer exists.
                        'the new document in interactive is the id provided
                        'return id is the same id provided
                        'the problem is that the cabinet can not run rules on the document, because the it can not recover it.
                        Try
                            ' A RoutedObjectID of 0 asks for the document with ID -100. The file
                            ' with ID -100 is asked for only when that document reports FileID 0.
                            If parent.RoutedObjectID = 0 Then 'meaning no day notes, we can try and see if we have a current document
                                document = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Document, -100), Document)
                                'if we came this far, we have to have a current document, no documents should be created on no daynotes environments
                                If document.FileID = 0 Then
                                    file = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.File, -100), File)
                                End If
                            Else
                                document = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.Document, parent.RoutedObjectID), Document)
                                ' The file is loaded when the document has a FileID, or when the
                                ' document has ID 0 and status Deleted. In the second case its
                                ' FileID is used as it stands.
                                If document.FileID <> 0 Or
                                    (document.ID = 0 And document.Status = DocumentStatus.Deleted) Then
                                    'should pass the file 
                                    file = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.File, document.FileID), File)
                                End If
                            End If
                        Catch ex As Exception
                            Throw New FBException(ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
                        End Try
                    ' For boxes nothing is loaded, so rules see Nothing for both the document and
                    ' the file.
                    Case FBEnumerations.ObjectType.Box
                        'Report missing.
                        'Eform created with permission box binding not re-routing eform.
                        'Should we return eform on boxes?
                        Try

                        Catch ex As Exception
                            Throw New FBException(ErrorCodes.Workflow_Error_Could_Not_Route, ex, Me)
                        End Try

                End Select
                Dim appliedRules As New List(Of Rule)
                ' The step's rules replace the empty list created above. Nothing or an empty list
                ' skips the rule run entirely.
                appliedRules = GetStepRoutingRules(stepcontrol)
                If appliedRules IsNot Nothing AndAlso appliedRules.Count > 0 Then
                    ' The same objects are offered two ways, as typed properties and as dictionary
                    ' entries keyed by name, so rules can use either form.
                    Dim RoutingContext As New RoutingRuleContext
                    RoutingContext.Business = Me
                    RoutingContext.Dictionary = New Hashtable
                    RoutingContext.Document = document
                    RoutingContext.File = file
                    RoutingContext.Project = project
                    RoutingContext.Route = route
                    RoutingContext.RoutedItem = parent
                    RoutingContext.RouteStep = stepcontrol
                    RoutingContext.RoutePath = routePath

                    RoutingContext.Dictionary("Business") = Me
                    RoutingContext.Dictionary("Document") = document
                    RoutingContext.Dictionary("File") = file
                    RoutingContext.Dictionary("Project") = project
                    RoutingContext.Dictionary("Route") = route
                    RoutingContext.Dictionary("RoutedItem") = parent
                    RoutingContext.Dictionary("RouteStep") = stepcontrol
                    RoutingContext.Dictionary("RoutePath") = routePath

                    ' Rules run in ascending Order; for example, orders 3, 1, 2 run as 1, 2, 3.
                    ' List.Sort is not stable, so rules with equal Order may run in either
                    ' relative order.
                    appliedRules.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                    Dim canceled As RoutingRuleResult
                    For Each rule As Rule In appliedRules
                        ' only run on enter
                        If rule.RunWhen = RoutingRuleRunWhen.OnEnterStepOnly Or rule.RunWhen = RoutingRuleRunWhen.OnEnterAndOnLeave Then
                            rule.Context = RoutingContext
                            ' assign debug event to actions
                            For Each act As Action In rule.Actions
                                If TypeOf act Is Actions.DebugAction Then
                                    Dim dgt As Actions.DebugAction = DirectCast(act, Actions.DebugAction)
                                    ' Debug actions are wired to FireDebugEvent before the rule
                                    ' runs, so their output reaches this object's debug event.
                                    AddHandler dgt.FB_ProcessDebugEvent, AddressOf Me.FireDebugEvent
                                End If
                            Next
                            '    run the rules
                            canceled = rule.Process()
                            ' StopRules or StopStep ends the loop and no later rules run.
                            If (canceled = RoutingRuleResult.StopRules Or canceled = RoutingRuleResult.StopStep) Then Exit For
                        End If
                    Next
                    ' StopStep leaves the function with its default return value of 0, even though
                    ' both records and the automation event are already saved.
                    If canceled = RoutingRuleResult.StopStep Then Exit Function
                End If
            End If

            ' The result is the ID of the re-saved object, which is now the new record.
            RouteReassign = parent.ID
        End If
    End Function

#End Region

#Region "MultiAll_AssignToMe"
    ''' <summary>
    ''' Claims a MultiAll item for the logged-in user. Other users' active siblings in the same
    ''' sibling group are deleted, along with the user's own other forward sibling on the same step.
    ''' The item is then saved as Active with direction SelfAssign. It returns the item's ID with a
    ''' success message, or 0 when any step failed; the item is saved in both cases.
    ''' </summary>
    Public Overridable Function MultiAll_AssignToMe(ByVal RoutedItemID As Long, ByRef message As String) As Long
        CheckLoggedIn()

        If Not LicenseWorkFlow Then
            Throw New FBException(ErrorCodes.Security_Insufficient_Permissions, New Exception(My.Resources.Workflow_License_NotAllowed), Me)
        End If

        If Not m_DataObject.Local Then
            Dim remoteObj As IRemoteWorkflow = DirectCast(Me.m_DataObject, IRemoteWorkflow)
            Return remoteObj.MultiAll_AssignToMe(RoutedItemID, message)
        Else
            Dim FromTime As Date = CDate("1990/01/01")
            Dim allRemoved As Boolean = True
            Dim rItem As RoutedItem
            Dim [step] As RouteStep

            rItem = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, RoutedItemID), RoutedItem)
            [step] = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, rItem.RouteStepID), RouteStep)
            'get the item for the logged in user, change it to the logged in user
            'just set routeditemid in the caller
            'multiall assign, would break our assumption of one user only has one pending task for a step, but in current implementation a user can not be assigned 2 multialls from the same step
            'assigning will delete the sibling from the logged it.
            'we have to take the user back  to pending task of the step


            If rItem.RouteStepID > 0 Then
                Try
                    'get their sibling that's still open
                    Dim rItemSib As RoutedItemCollection = New RoutedItemCollection()
                    ' Siblings are active items that share this item's SiblingRoutedItemID.
                    rItemSib.Filter.Status = FBEnumerations.RoutedItemStatus.Active
                    rItemSib.Filter.SiblingRoutedItemID = rItem.SiblingRoutedItemID
                    Me.GetCollection(rItemSib)
                    For Each sib As RoutedItem In rItemSib
                        'if the routeditem the logged id is assigned to, is from the same step then reset the original routeditem as assigned for this user too.
                        'the original routeditemid will be assigned to the logged in user, and we would have to handle that
                        If rItem.UserID <> LoggedInUser.UserID AndAlso [step].StepType = RouteStepType.MultiAll AndAlso sib.RoutedItemID = rItem.RoutedItemID Then
                            rItem.UserID = LoggedInUser.UserID
                        End If

                        'remove the record
                        If sib.UserID <> LoggedInUser.UserID AndAlso sib.RoutedItemID <> rItem.RoutedItemID Then

                            Try
                                sib.Delete()
                            Catch ex As Exception
                                ' A failed delete is noted with the sibling's user in message on
                                ' its own line, and the loop carries on with the remaining
                                ' siblings.
                                message &= (String.Format(My.Resources.Workflow_Assignment_Delete_Fail, sib.UserID) + vbCrLf)
                                allRemoved = False

                            End Try
                        ElseIf sib.UserID = LoggedInUser.UserID And
                           [step].StepType = RouteStepType.MultiAll And
                           sib.RoutedItemID <> rItem.RoutedItemID And
                           sib.RouteStepID = rItem.RouteStepID And
                           sib.Direction = RoutedItemDirection.Forward Then
                            ' A second forward record for the logged-in user on the same MultiAll
                            ' step is deleted, so only the chosen item stays pending for them.
                            Try
                                sib.Delete()
                            Catch ex As Exception
                                message &= (String.Format(My.Resources.Workflow_Assignment_Delete_Fail, sib.UserID) + vbCrLf)
                                allRemoved = False

                            End Try
                        End If
                    Next
                Catch ex As Exception
                    ' An error outside a single delete, such as loading the siblings, adds its raw
                    ' text to message and marks the run as failed.
                    message &= ex.Message
                    allRemoved = False
                End Try
            End If


            ' The item is saved even when deletions failed. Completed is reset to 1990-01-01 and
            ' the Return to All button is enabled.
            rItem.Status = RoutedItemStatus.Active
            rItem.Completed = New DateTime(1990, 1, 1)
            'the state before this, was routeforward
            'this is the new state of mine
            rItem.Direction = RoutedItemDirection.SelfAssign
            rItem.ShowButtonReturnToAll = True
            rItem.Save()
            If allRemoved Then
                ' On success the success text replaces message. On failure message keeps the
                ' accumulated errors and 0 is returned.
                message = My.Resources.Workflow_AssignToMe_Success
                Return rItem.ID
            Else
                Return 0
            End If

        End If
    End Function
#End Region

#Region "MultiAll_ReturnToAll"
    ''' <summary>
    ''' Reverses an assign-to-me. The item is saved as Active with direction ReturnToAll and its
    ''' buttons are flipped, then it is routed again through RouteNext at its current step number.
    ''' An item whose RouteStepID is not positive is left unchanged yet still reported as a success
    ''' with its ID.
    ''' </summary>
    Public Overridable Function MultiAll_ReturnToAll(ByVal RoutedItemID As Long, ByRef message As String) As Long
        CheckLoggedIn()

        If Not LicenseWorkFlow Then
            Throw New FBException(ErrorCodes.Security_Insufficient_Permissions, New Exception(My.Resources.Workflow_License_NotAllowed), Me)
        End If

        If Not m_DataObject.Local Then
            Dim remoteObj As IRemoteWorkflow = DirectCast(Me.m_DataObject, IRemoteWorkflow)
            Return remoteObj.MultiAll_ReturnToAll(RoutedItemID, message)
        Else
            Dim FromTime As Date = CDate("1990/01/01")
            Dim allRemoved As Boolean = True
            Dim rItem As RoutedItem

            rItem = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, RoutedItemID), RoutedItem)
            If rItem.RouteStepID > 0 Then
                Try
                    Dim step1 As RouteStep
                    step1 = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, rItem.RouteStepID), RouteStep)
                    step1.Users.Fill()
                    'now that my step know about the users that they can.assign
                    '...set my status to active
                    'and set the number back to return toAll
                    rItem.Status = RoutedItemStatus.Active
                    rItem.Direction = RoutedItemDirection.ReturnToAll
                    rItem.ShowButtonAssignToMe = True
                    rItem.ShowButtonReturnToAll = False
                    ' The item is saved before RouteNext. If RouteNext throws, the saved
                    ' ReturnToAll state stays in place, but 0 is returned and the error text goes
                    ' into message.
                    rItem.Save()
                    '...set to my current step number, pop up any setps
                    Dim retStepNumber As String = String.Empty
                    ' RouteNext receives the item's new direction, its comment and its current
                    ' step number. The step number it returns is not used here.
                    RouteNext(rItem, rItem.Direction, rItem.Comment, step1.StepNumber, retStepNumber)

                Catch ex As Exception
                    message &= ex.Message
                    allRemoved = False
                End Try
            End If
            If allRemoved Then
                message = My.Resources.Workflow_ReturnToAll_Success
                Return rItem.ID
            Else
                Return 0
            End If

        End If
    End Function
#End Region

    ''' <summary>
    ''' Completely cancel item from workflow.  This result is final.  
    ''' The item will be completed with direction of Cancel 
    ''' </summary>
    ''' <param name="RoutedItemID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RouteCancel(ByVal RoutedItemID As Long) As Boolean
        ' Loads the routed item by ID and hands it to the object overload, which does all the
        ' checks.
        CheckLoggedIn()
        Dim ri As RoutedItem
        ri = DirectCast(GetObjectItem(FBEnumerations.ObjectType.RoutedItem, RoutedItemID), RoutedItem)
        Return RouteCancel(ri)
    End Function

    ''' <summary>
    ''' Completely cancel item from workflow.  This result is final.  
    ''' The item will be completed with direction of Cancel 
    ''' </summary>
    ''' <param name="RoutedItem"></param> 
    ''' <returns>Boolean.  true success</returns>
    ''' <remarks></remarks>
    Public Function RouteCancel(ByVal RoutedItem As RoutedItem) As Boolean
        ' Ends the item for good. It is stamped Completed now, assigned to the logged-in user,
        ' made Inactive and marked as the final step. It returns True only when Save reports a
        ' positive result.
        CheckLoggedIn()

        If Not LicenseWorkFlow Then
            Throw New FBException(ErrorCodes.Security_Insufficient_Permissions, New Exception("License does not allow Workflow"), Me)
        End If

        If Not m_DataObject.Local Then
            Dim remoteObj As IRemoteWorkflow = DirectCast(Me.m_DataObject, IRemoteWorkflow)
            ' The remote path sends only the ID, so any changes already made to the passed object
            ' are not sent.
            Return remoteObj.RouteCancel(RoutedItem.RoutedItemID)
        Else
            RoutedItem.Completed = Now()
            RoutedItem.UserID = LoggedInUser.UserID ' added for track UI definition
            RoutedItem.Status = RoutedItemStatus.Inactive
            'When I cancel an item, I' end with no matching pending tasks
            'The other way to do this would be to end with a rejected.  Use the task result 
            'for granularity.  Rejected would give me a step name to return.  
            'to get out of the activity center.
            RoutedItem.FinalStep = True

            ' The return value is set from the save result and then used to decide whether
            ' siblings are cleaned up.
            If RoutedItem.Save > 0 Then
                RouteCancel = True
            Else
                RouteCancel = False
            End If
            'am I linked to a siba
            If RoutedItem.RouteStepID > 0 And RouteCancel Then
                Dim rStep As RouteStep
                rStep = DirectCast(Me.GetObjectItem(FBEnumerations.ObjectType.RouteStep, RoutedItem.RouteStepID), RouteStep)
                If rStep.StepType = RouteStepType.MultiAll AndAlso RoutedItem.SiblingRoutedItemID <> 0 Then
                    Dim rItemSib As New RoutedItemCollection
                    Me.WireCollection(rItemSib)
                    rItemSib.Filter.Status = FBEnumerations.RoutedItemStatus.Active
                    rItemSib.Filter.SiblingRoutedItemID = RoutedItem.SiblingRoutedItemID
                    ' The collection is wired to this object and filled directly. It holds the
                    ' active items that share this item's sibling ID.
                    rItemSib.Fill()
                    For Each sib As RoutedItem In rItemSib
                        If Not sib.RoutedItemID = RoutedItem.RoutedItemID Then
                            ' Every other active sibling is deleted. A delete failure is not
                            ' caught, so it reaches the caller after the cancel itself has already
                            ' been saved.
                            sib.Delete()
                        End If
                    Next
                End If
            End If


        End If

    End Function

#End Region

End Class
End Namespace
