' Implements a workflow Find action that, when executed inside a route, chooses its work from the
' parent route's type and either queues found items for background processing or routes them
' straight into a configured route. For the SiteOCR, AutoOCR, AutoIndex, RecycleBinCleaner and
' RecordsDestruction kinds it saves a top-level RoutedItem and then a Pending AutomationEvent
' pointing at it, with an ExpireDate taken from ConvertDateForTimezone. For scheduled workflows it
' routes files or documents through m_Route, with up to 1000 items routed per run. The
' FindDocCount field carries the configured batch size into Execute and is then zeroed and reused
' as the processed count. Execute publishes that count as FB_ItemsProcessed and can e-mail it
' through SendEmailFindCount.
Namespace Actions
''' <summary>
''' Stores the Find settings as fields behind plain properties and implements the Action overrides;
''' the real work is in Execute, which branches once on the parent route's type.
''' </summary>
Public Class FindAction
    Inherits Action

    ''' <summary>
    ''' Starts at 1, so AutomationEvents go to server group 1 unless ServerGroupID is assigned; the
    ''' property exposes it as Long and narrows on set.
    ''' </summary>
    Private m_SvrGroupID As Integer = 1
    ''' <summary>
    ''' Copied onto the Priority of each AutomationEvent that Execute creates.
    ''' </summary>
    Private m_Priority As Integer
    ''' <summary>
    ''' Holds two values in turn: Execute first reads it as the batch size handed to a report or
    ''' filter as RangeLength, then zeroes it and counts processed items into it, and that final
    ''' count becomes FB_ItemsProcessed.
    ''' </summary>
    Private m_FindDocCount As Integer
    ''' <summary>
    ''' Unlike the user list below, this starts as Nothing; the scheduled-workflow branch indexes
    ''' element 0, and the auto-index and auto-OCR branches read Count, so those branches need it
    ''' assigned.
    ''' </summary>
    Private m_ProjectFilterID As List(Of Integer)
    ''' <summary>
    ''' Kept as text from DateTime.Now.ToString, so its format follows the current culture; several
    ''' branches overwrite it when they start.
    ''' </summary>
    Private m_StartTime As String
    ''' <summary>
    ''' One of the two flags that let Execute call SendEmailFindCount once a run has counted at
    ''' least one item; SendProcessedNotification is the other.
    ''' </summary>
    Private m_SendFindCountEmail As Boolean
    Private m_ToEmail As String
    ''' <summary>
    ''' Compared only with 1 and 2: 2 adds the project ID list to the SiteOCR and
    ''' records-declaration reports, and 1 makes the recycle-bin branch send -1 instead of the list.
    ''' </summary>
    Private m_ProjectSelectionType As Integer
    Private m_FileFilter As Filter.FileFilter
    Private m_RouteAction As FBEnumerations.WorkflowOptions
    Private m_Route As Route
    Private m_Separator As Separator
    Private m_Divider As Divider
    Private m_Eform As Eform
    Private m_DoNotRouteAgain As Boolean
    ''' <summary>
    ''' In the recycle-bin branch a value of 1 sends -1 as UserIDs; any other value sends the joined
    ''' UserFilterID list.
    ''' </summary>
    Private m_UserSelectionType As Integer
    ''' <summary>
    ''' Created empty, so joining it for the recycle-bin report gives an empty string when no users
    ''' were added.
    ''' </summary>
    Private m_UserFilterID As New List(Of Integer)
    ''' <summary>
    ''' DeleteDays and DeleteHours combine into one hour count for the recycle-bin report; see
    ''' durationHrs in Execute.
    ''' </summary>
    Private m_DeleteDays As Integer
    Private m_DeleteHours As Integer
    ''' <summary>
    ''' Defaults to Document, so the scheduled-workflow branch routes documents file by file unless
    ''' File is selected.
    ''' </summary>
    Private m_TypeSelection As StencilExtensions.FindForm.RoutedObjectType = StencilExtensions.FindForm.RoutedObjectType.Document
    Private m_SendProcessedNotification As Boolean
    ''' <summary>
    ''' Gates both the outer error e-mail and the 1000-item cap notice sent by the
    ''' scheduled-workflow branch.
    ''' </summary>
    Private m_SendErrorNotification As Boolean

    Public Overrides ReadOnly Property Image16x16 As Drawing.Bitmap
        Get
            Return My.Resources.ARR_FindAction_16
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "This action will Find documents based on provided criteria."
        End Get
    End Property

    ''' <summary>
    ''' Doubles as the name passed to ValidateContext and as the ToString text.
    ''' </summary>
    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Find Action"
        End Get
    End Property

    ''' <summary>
    ''' String.Format with a single placeholder returns the short description unchanged, so the
    ''' action displays as Find Action.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0}", Me.ShortDescription)
    End Function

    ''' <summary>
    ''' Feeds AutomationEvent.Priority; Execute reads it both through this property and straight
    ''' from the field.
    ''' </summary>
    Public Property Priority As Integer
        Get
            Return m_Priority
        End Get
        Set(ByVal value As Integer)
            m_Priority = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Long but stored in an Integer field: with VB's default overflow checking, setting
    ''' a value outside the Integer range throws OverflowException, and reads widen back to Long.
    ''' </summary>
    Public Property ServerGroupID As Long
        Get
            Return m_SvrGroupID
        End Get
        Set(ByVal value As Long)
            m_SvrGroupID = value
        End Set
    End Property

    ''' <summary>
    ''' Read by Execute as the batch size and later by SendEmailFindCount as the processed count,
    ''' because Execute overwrites the field between those two uses.
    ''' </summary>
    Public Property FindDocCount As Integer
        Get
            Return m_FindDocCount
        End Get
        Set(ByVal value As Integer)
            m_FindDocCount = value
        End Set
    End Property

    ''' <summary>
    ''' Only values 1 and 2 change behaviour; see m_ProjectSelectionType.
    ''' </summary>
    Public Property ProjectSelectionType As Integer
        Get
            Return m_ProjectSelectionType
        End Get
        Set(ByVal value As Integer)
            m_ProjectSelectionType = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored list itself; the scheduled-workflow branch searches the project at
    ''' element 0, and the auto-index and auto-OCR branches use element 0 as RelProjectID when the
    ''' list is non-empty.
    ''' </summary>
    Public Property ProjectFilterID() As List(Of Integer)
        Get
            Return m_ProjectFilterID
        End Get
        Set(ByVal value As List(Of Integer))
            m_ProjectFilterID = value
        End Set
    End Property

    Public Property UserSelectionType As Integer
        Get
            Return m_UserSelectionType
        End Get
        Set(ByVal value As Integer)
            m_UserSelectionType = value
        End Set
    End Property

    ''' <summary>
    ''' Joined with commas into the UserIDs report parameter, so items 3 and 8 give 3,8.
    ''' </summary>
    Public Property UserFilterID() As List(Of Integer)
        Get
            Return m_UserFilterID
        End Get
        Set(ByVal value As List(Of Integer))
            m_UserFilterID = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the recycle-bin branch, which counts it as whole days of 24 hours on top of
    ''' DeleteHours.
    ''' </summary>
    Public Property DeleteDays As Integer
        Get
            Return m_DeleteDays
        End Get
        Set(ByVal value As Integer)
            m_DeleteDays = value
        End Set
    End Property

    Public Property DeleteHours As Integer
        Get
            Return m_DeleteHours
        End Get
        Set(ByVal value As Integer)
            m_DeleteHours = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the text time at which the last OCR, index, recycle-bin or records branch started; the
    ''' scheduled-workflow branch leaves it unchanged.
    ''' </summary>
    Public Property StartTime() As String
        Get
            Return m_StartTime
        End Get
        Set(ByVal Value As String)
            m_StartTime = Value
        End Set
    End Property

    ''' <summary>
    ''' The count e-mail goes out when this or SendProcessedNotification is True and the final count
    ''' is above zero.
    ''' </summary>
    Public Property SendFindCountEmail() As Boolean
        Get
            Return m_SendFindCountEmail
        End Get
        Set(ByVal Value As Boolean)
            m_SendFindCountEmail = Value
        End Set
    End Property

    ''' <summary>
    ''' Recipient for the count, cap and error e-mails; only the cap notice checks that it is
    ''' non-empty before sending.
    ''' </summary>
    Public Property ToEmail() As String
        Get
            Return m_ToEmail
        End Get
        Set(ByVal Value As String)
            m_ToEmail = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses between the file-level routing modes (File) and document-by-document routing
    ''' (Document) in the scheduled-workflow branch; any other value routes nothing.
    ''' </summary>
    Public Property TypeSelection() As JalneVan.StencilExtensions.FindForm.RoutedObjectType
        Get
            Return m_TypeSelection
        End Get
        Set(ByVal Value As JalneVan.StencilExtensions.FindForm.RoutedObjectType)
            m_TypeSelection = Value
        End Set
    End Property

    ''' <summary>
    ''' The configured file search; Execute clones it before resolving date macros, so the stored
    ''' filter keeps its $$ macros for the next run.
    ''' </summary>
    Public Property FileFilter() As Filter.FileFilter
        Get
            Return m_FileFilter
        End Get
        Set(ByVal Value As Filter.FileFilter)
            m_FileFilter = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only when TypeSelection is File: GenEformAndRoute, FirstDocInFile, EveryPage and
    ''' FirstPageInDivider each pick a routing loop in Execute, and None or any other value routes
    ''' nothing.
    ''' </summary>
    Public Property RouteAction() As FBEnumerations.WorkflowOptions
        Get
            Return m_RouteAction
        End Get
        Set(ByVal Value As FBEnumerations.WorkflowOptions)
            m_RouteAction = Value
        End Set
    End Property

    ''' <summary>
    ''' The route that scheduled-workflow items are sent to; GetPublishedProcessID derives from it
    ''' the ID used in the NotRoutedBy filters.
    ''' </summary>
    Public Property Route() As Route
        Get
            Return m_Route
        End Get
        Set(ByVal Value As Route)
            m_Route = Value
        End Set
    End Property

    ''' <summary>
    ''' Only its Name is used, as a document filter, and only when the project has EnableSeparators
    ''' set.
    ''' </summary>
    Public Property Separator() As Separator
        Get
            Return m_Separator
        End Get
        Set(ByVal Value As Separator)
            m_Separator = Value
        End Set
    End Property

    ''' <summary>
    ''' Only its Name is used, as a document filter in the FirstPageInDivider and Document modes.
    ''' </summary>
    Public Property Divider() As Divider
        Get
            Return m_Divider
        End Get
        Set(ByVal Value As Divider)
            m_Divider = Value
        End Set
    End Property

    ''' <summary>
    ''' In the scheduled-workflow branch it first adds NotRoutedBy to the file query; EveryPage and
    ''' Document mode then add it to the document query too, while the other file modes look up
    ''' existing routed items before routing each document.
    ''' </summary>
    Public Property DoNotRouteAgain() As Boolean
        Get
            Return m_DoNotRouteAgain
        End Get
        Set(ByVal Value As Boolean)
            m_DoNotRouteAgain = Value
        End Set
    End Property

    ''' <summary>
    ''' Needed in GenEformAndRoute mode: its EformID is reloaded to get the full eForm, and with
    ''' DoNotRouteAgain it also feeds the WithoutEFormID file filter.
    ''' </summary>
    Public Property Eform() As Eform
        Get
            Return m_Eform
        End Get
        Set(ByVal Value As Eform)
            m_Eform = Value
        End Set
    End Property

    Public Property SendProcessedNotification() As Boolean
        Get
            Return m_SendProcessedNotification
        End Get
        Set(ByVal Value As Boolean)
            m_SendProcessedNotification = Value
        End Set
    End Property

    ''' <summary>
    ''' Gates the outer error e-mail and the 1000-item cap notice; it has no effect on the count
    ''' e-mail.
    ''' </summary>
    Public Property SendErrorNotification() As Boolean
        Get
            Return m_SendErrorNotification
        End Get
        Set(ByVal Value As Boolean)
            m_SendErrorNotification = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a fresh FindActionUC whose label shows LongDescription; no current property values
    ''' are copied into the control here.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(Me.ShortDescription)
        Dim uc As FindActionUC = New FindActionUC
        uc.Label1.Text = Me.LongDescription
        Return uc
    End Function

    ''' <summary>
    ''' Accepts any control and returns True without reading it, so saving the screen changes no
    ''' property of this action.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns Normal whenever it returns: errors in the branches are caught, by a branch's own Try
    ''' or by the outer Catch, and control then goes on to publish the count and mark the routed
    ''' item Inactive.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

        Try
            ' Runs before the RoutedItem test; the exception thrown next lands in the outer Catch,
            ' so a missing routed item leads to the error e-mail when SendErrorNotification is
            ' set.
            ValidateContext(Me.ShortDescription)
            If Me.Context.RoutedItem Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String27 & ": " & My.Resources.Routing_Rules_String19)
            End If
            ' The first three branches test the type of the route loaded by ParentRouteID, while
            ' the last three test Context.Route.ParentRouteType directly; if this lookup returns
            ' Nothing, reading RouteType throws and the outer Catch takes over.
            Dim parentRoute As Route = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, Me.Context.Route.ParentRouteID)
            If parentRoute.RouteType = FBEnumerations.RouteType.SiteOCR Then
                StartTime = System.DateTime.Now.ToString
                Dim docOCRCountReport As New Report
                docOCRCountReport.Name = "FBReport_DocumentsForOCR2"
                docOCRCountReport.Source = "FBReport_DocumentsForOCR2"
                ' The configured FindDocCount goes in as @RangeLength here, before the field is
                ' zeroed below to become the processed count.
                docOCRCountReport.ReportParms.Add(New ReportParm("@RangeLength", "", FBEnumerations.ReportParmType.Number, 0, Me.m_FindDocCount))
                docOCRCountReport.ReportParms.Add(New ReportParm("@SkipExtensions", "", FBEnumerations.ReportParmType.Text, 250, "HTML,EXTERNALDOC"))
                ' With selection type 2 the chosen project IDs are sent as one comma list, such as
                ' 4,9; any other value sends no @MultiID parameter.
                If m_ProjectSelectionType = 2 Then
                    docOCRCountReport.ReportParms.Add(New ReportParm("@MultiID", "", FBEnumerations.ReportParmType.Text, 0, String.Join(",", Me.ProjectFilterID.ToArray())))
                End If
                Me.Context.Business.WireObject(docOCRCountReport)
                docOCRCountReport.Run() 'Necessary to create temp table
                Dim docsForOCR As New JalneVan.DocumentCollection
                Me.Context.Business.WireCollection(docsForOCR)
                ' The collection is built from the report's DataSet, so its order and size come
                ' straight from the report's result.
                docsForOCR.Populate(docOCRCountReport.DataSet)
                ' From here on the field counts documents actually marked for OCR, not documents
                ' found.
                m_FindDocCount = 0
                Dim ocrDoc As Document = Nothing
                ' When the report finds no documents, nothing below runs: no routed item or event
                ' is created and the count stays 0.
                If docsForOCR.Count > 0 Then
                    ' The first document found becomes the routed object and later carries the
                    ' SiteOCR_DocIDs property for the whole batch.
                    ocrDoc = docsForOCR.Item(0)
                    Dim ocrRIDEF As New RoutedItem            'Instantiate a new TOP level routeditem 
                    With ocrRIDEF
                        .RoutePathID = Me.Context.RoutedItem.RoutePathID    'Set the RoutePathID to be same 
                        .RoutedObjectID = ocrDoc.ID
                        .RoutedObjectType = FBEnumerations.ObjectType.Document
                        .UserID = 0                                         'always 0 for the top level record
                        .ByUserID = Me.Context.RoutedItem.ByUserID          'The ByUser ID should be set to the UserID of the User that originally started the Process
                        .DueDate = DateTime.Parse("1990/01/01")             'Set DueDate to null since commonly this record is not assigned a DueDate
                        .Comment = "Start"                                  'Set a comment in the newly created record
                        .Status = FBEnumerations.RoutedItemStatus.Active
                        .Completed = DateTime.Parse("1990/01/01")
                        .RouteStepID = Me.Context.RouteStep.ID              'RouteStepID of the newly created routeditem represents the ID of the assigned step
                        .CallingRoutedItemID = Me.Context.RoutedItem.ID     'CallingRoutedItemID of the newly created routeditem represents the ID of the currently processing routeditem
                        .SiblingRoutedItemID = 0
                        .ParentRoutedItemID = 0
                        .OriginatorID = Me.Context.RoutedItem.OriginatorID  'OriginatorID of the newly created routeditem represents the User ID that originally started the Process
                        .StartDate = Date.Now
                        .RouteWait = FBEnumerations.RouteWaitState.Wait
                        .Direction = FBEnumerations.RoutedItemDirection.Forward
                        .ProcessDate = DateTime.Parse("1990/01/01")
                    End With
                    ' Saved first because the AutomationEvent below takes its RoutedItemID from
                    ' ocrRIDEF.ID after this call.
                    Me.Context.Business.SaveObjectItem(ocrRIDEF)
                    ' ConvertDateForTimezone discards this Date.Now value and writes the date from
                    ' the FBREPORT_GetServerDate result into the variable, which then becomes the
                    ' event's ExpireDate.
                    Dim dococrExpDate As DateTime = Date.Now
                    ConvertDateForTimezone(dococrExpDate)
                    Dim ocrae As New AutomationEvent
                    With ocrae
                        .Priority = Me.Priority                                     'Set the priority of the event as selected by the user in Find Action form
                        .ServerGroupID = Me.ServerGroupID                           'Set the server group as selected by the user in Find Action form
                        .ExpireDate = dococrExpDate
                        .Status = FBEnumerations.AutomationEventStatus.Pending     'AutomationEvent Status always is 'Pending' at the time of creation before it transitions to the AutomationProcess services
                        .RoutedItemID = ocrRIDEF.ID                                 'RoutedItemID represents the ID of the previously created RoutedItem
                        .RouteStepID = Me.Context.RouteStep.RouteStepID             'RouteStepID represents the ID of the RouteStep that is processing this Action
                        .Description = Me.Context.RouteStep.Name
                    End With
                    ' One event covers the whole batch; the loop below only marks documents and
                    ' creates no further routed items.
                    Me.Context.Business.SaveObjectItem(ocrae)
                    Dim OCRDocIDs As String = String.Empty
                    ' Checks each found document in turn; locked, signed and declared documents go
                    ' to FBREPORT_OCRSetLockedDocsContent and stay out of the OCR list.
                    For Each docToOCR As Document In docsForOCR
                        ' A new report is built per document because each run carries its own
                        ' @DocumentID and @LockedorSigned pair.
                        Dim OCRLockedOrSignedRpt As New Report
                        OCRLockedOrSignedRpt.Name = "FBREPORT_OCRSetLockedDocsContent"
                        OCRLockedOrSignedRpt.Source = "FBREPORT_OCRSetLockedDocsContent"
                        OCRLockedOrSignedRpt.ReportParms.Add(New ReportParm("@DocumentID", "", FBEnumerations.ReportParmType.Number, 0, docToOCR.DocumentID))
                        ' Loads only active signatures, and only when the signature collection is
                        ' not filled already, so the Count test below sees active ones.
                        If Not docToOCR.DocumentSigs.Filled Then
                            docToOCR.DocumentSigs.Filter.DocumentID = docToOCR.DocumentID
                            docToOCR.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                            Me.Context.Business.GetCollection(docToOCR.DocumentSigs)
                        End If
                        ' Tests run in order and the first match wins: a locked document sends 0
                        ' even if it is also signed, a signed one sends 1 even if declared, and a
                        ' declared one sends 2.
                        If docToOCR.LockedBy > 0 Then
                            OCRLockedOrSignedRpt.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 0))
                            Me.Context.Business.WireObject(OCRLockedOrSignedRpt)
                            OCRLockedOrSignedRpt.Run()
                        ElseIf docToOCR.DocumentSigs.Count > 0 Then
                            OCRLockedOrSignedRpt.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 1))
                            Me.Context.Business.WireObject(OCRLockedOrSignedRpt)
                            OCRLockedOrSignedRpt.Run()
                        ElseIf docToOCR.IsRecordDeclared = 1 Then
                            OCRLockedOrSignedRpt.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 2))
                            Me.Context.Business.WireObject(OCRLockedOrSignedRpt)
                            OCRLockedOrSignedRpt.Run()
                        Else
                            ' Documents that pass all three tests join the ID list with a trailing
                            ' comma and get the text OCR Pending saved as their full text, using
                            ' the FullTextOnly save style.
                            OCRDocIDs &= docToOCR.DocumentID.ToString & ","
                            Me.Context.Business.WireObject(docToOCR)
                            docToOCR.FullText = "OCR Pending"
                            docToOCR.Save(False, FBEnumerations.DocumentSaveStyle.FullTextOnly)
                            ' Only these documents are counted, so a batch of 3 with one locked
                            ' document ends with a count of 2.
                            m_FindDocCount += 1
                        End If
                    Next
                    ' OCRDocIDs is empty when every document was locked, signed or declared; the
                    ' property is then skipped, while the routed item and event saved above
                    ' remain.
                    If docsForOCR.Count > 0 AndAlso Not String.IsNullOrEmpty(OCRDocIDs) Then
                        Dim ep As ExtendedProperty = ocrDoc.ExtendedProperties.AddNew
                        ep.PropertyKey = "SiteOCR_DocIDs"
                        ' Left drops the trailing comma, so 11,13, becomes 11,13.
                        ep.PropertyValue = Left(OCRDocIDs, OCRDocIDs.Length - 1)
                        ep.Save()
                    End If
                End If
            ElseIf parentRoute.RouteType = FBEnumerations.RouteType.RecycleBinCleaner Then
                ' This inner Try logs failures to the Windows event log and swallows them, so
                ' recycle-bin errors never reach the outer Catch and send no error e-mail.
                Try
                    StartTime = System.DateTime.Now.ToString
                    ' Days count as 24 hours each: DeleteDays 2 and DeleteHours 6 give a Duration
                    ' of 54.
                    Dim durationHrs As Integer = (Me.DeleteDays * 24) + Me.DeleteHours
                    'get projects
                    Dim projIDs As String = String.Empty
                    ' Selection type 1 sends the literal -1 instead of a list; any other value
                    ' joins ProjectFilterID, so 4 and 9 give 4,9.
                    If Me.m_ProjectSelectionType = 1 Then
                        projIDs = "-1"
                    Else
                        projIDs = String.Join(",", Me.ProjectFilterID)
                    End If
                    'get Users
                    Dim userIDs As String = String.Empty
                    ' Same rule for users: type 1 sends -1, otherwise the joined UserFilterID
                    ' list, which is empty when no users were added.
                    If Me.m_UserSelectionType = 1 Then
                        userIDs = "-1"
                    Else
                        userIDs = String.Join(",", Me.UserFilterID)
                    End If
                    'RecycleBin Items Finder report
                    'Find all files in recycle bin based on User Filter and Project Filter to process.
                    Dim recycleBinItemReport As New Report
                    recycleBinItemReport.Source = "FBReport_RecycleBinItemsFinder"
                    recycleBinItemReport.Name = "Recycle Bin Items Finder"
                    Dim recycleBinItemReportParmCol As New ReportParmCollection
                    ' Parameters are created through a separate ReportParmCollection and then
                    ' added to the report one by one; unlike the other reports in this class,
                    ' their names carry no @ prefix.
                    Dim recycleBinItemReportParmPrjIDs As ReportParm = recycleBinItemReportParmCol.AddNew
                    recycleBinItemReportParmPrjIDs.Name = "ProjectIDs"
                    recycleBinItemReportParmPrjIDs.Value = projIDs
                    Dim recycleBinItemReportParmUserIDs As ReportParm = recycleBinItemReportParmCol.AddNew
                    recycleBinItemReportParmUserIDs.Name = "UserIDs"
                    recycleBinItemReportParmUserIDs.Value = userIDs
                    Dim recycleBinItemReportParmduration As ReportParm = recycleBinItemReportParmCol.AddNew
                    recycleBinItemReportParmduration.Name = "Duration"
                    recycleBinItemReportParmduration.Value = durationHrs
                    Dim recycleBinItemReportParmRangeBegin As ReportParm = recycleBinItemReportParmCol.AddNew
                    recycleBinItemReportParmRangeBegin.Name = "RangeBegin"
                    recycleBinItemReportParmRangeBegin.Value = 1
                    Dim recycleBinItemReportParmRangeLength As ReportParm = recycleBinItemReportParmCol.AddNew
                    recycleBinItemReportParmRangeLength.Name = "RangeLength"
                    recycleBinItemReportParmRangeLength.Value = Me.m_FindDocCount
                    ' They are added in the order UserIDs, ProjectIDs, Duration, RangeBegin,
                    ' RangeLength, which differs from the order they were created in.
                    recycleBinItemReport.ReportParms.Add(recycleBinItemReportParmUserIDs)
                    recycleBinItemReport.ReportParms.Add(recycleBinItemReportParmPrjIDs)
                    recycleBinItemReport.ReportParms.Add(recycleBinItemReportParmduration)
                    recycleBinItemReport.ReportParms.Add(recycleBinItemReportParmRangeBegin)
                    recycleBinItemReport.ReportParms.Add(recycleBinItemReportParmRangeLength)
                    Me.Context.Business.WireObject(recycleBinItemReport)
                    recycleBinItemReport.Run()
                    ' The count is taken from every returned row before any status filter, so it
                    ' reports rows found, not only the items queued below.
                    m_FindDocCount = 0
                    If recycleBinItemReport.DataSet IsNot Nothing AndAlso recycleBinItemReport.DataSet.Tables.Count > 0 Then
                        m_FindDocCount = recycleBinItemReport.DataSet.Tables(0).Rows.Count()
                    End If

                    If recycleBinItemReport.DataSet IsNot Nothing AndAlso recycleBinItemReport.DataSet.Tables.Count > 0 Then
                        ' Only rows whose FileStatus is 7 stay visible; the filter remains on the
                        ' table's DefaultView until the document block replaces it.
                        recycleBinItemReport.DataSet.Tables(0).DefaultView.RowFilter = "FileStatus = 7"
                        ' ToTable(True, FileID) keeps one row per distinct FileID, so FileIDs 4, 4
                        ' and 9 give two rows and the joined list reads 4,9.
                        Dim recycleBinItems As DataTable = recycleBinItemReport.DataSet.Tables(0).DefaultView.ToTable(True, "FileID")
                        ''Create list of all files to be routed.
                        Dim RecycleBinItemFileIDs As String = String.Join(",", recycleBinItems.AsEnumerable().Select(Function(r) String.Join(",", r.ItemArray)))
                        ''''RoutedItem to capture the first batch of files to be routed
                        Dim recycleBinItemRIDEF As New RoutedItem
                        ' The RoutedItem is created here but saved only when the ID list is
                        ' non-empty.
                        recycleBinItemRIDEF.RoutePathID = Me.Context.RoutedItem.RoutePathID
                        Dim recycleBinItemFileID As Integer = -2
                        'ONE Batch only for Recycle Bin files
                        If Not String.IsNullOrEmpty(RecycleBinItemFileIDs) Then
                            ' The empty Catch of this Try drops any failure in the file batch
                            ' without logging, so the document batch below still runs.
                            Try
                                ' Only the first distinct FileID becomes the routed object; the
                                ' full list goes into the RecycleBinCleaner_FileIDs property on
                                ' that file.
                                recycleBinItemFileID = Convert.ToInt32(recycleBinItems.DefaultView.Item(0)("FileID").ToString)
                                recycleBinItemRIDEF.RoutedObjectID = recycleBinItemFileID
                                recycleBinItemRIDEF.RoutedObjectType = FBEnumerations.ObjectType.File
                                recycleBinItemRIDEF.UserID = 0                                      'always 0 for the top level record
                                recycleBinItemRIDEF.ByUserID = Me.Context.RoutedItem.ByUserID       'The ByUser ID should be set to the UserID of the User that originally started the Process
                                recycleBinItemRIDEF.DueDate = DateTime.Parse("1990/01/01")          'Set DueDate to null since commonly this record is not assigned a DueDate
                                recycleBinItemRIDEF.Comment = "Start"                              'Set a comment in the newly created record
                                recycleBinItemRIDEF.Status = FBEnumerations.RoutedItemStatus.Active
                                recycleBinItemRIDEF.Completed = DateTime.Parse("1990/01/01")
                                recycleBinItemRIDEF.RouteStepID = Me.Context.RouteStep.ID               'RouteStepID of the newly created routeditem represents the ID of the assigned step
                                recycleBinItemRIDEF.CallingRoutedItemID = Me.Context.RoutedItem.ID      'CallingRoutedItemID of the newly created routeditem represents the ID of the currently processing routeditem
                                recycleBinItemRIDEF.SiblingRoutedItemID = 0
                                recycleBinItemRIDEF.ParentRoutedItemID = 0
                                recycleBinItemRIDEF.OriginatorID = Me.Context.RoutedItem.OriginatorID  'OriginatorID of the newly created routeditem represents the User ID that originally started the Process
                                recycleBinItemRIDEF.StartDate = Date.Now
                                recycleBinItemRIDEF.RouteWait = FBEnumerations.RouteWaitState.Wait
                                recycleBinItemRIDEF.Direction = FBEnumerations.RoutedItemDirection.Forward
                                recycleBinItemRIDEF.ProcessDate = DateTime.Parse("1990/01/01")
                                ' Saved before the event so the event can take
                                ' recycleBinItemRIDEF.ID as its RoutedItemID.
                                Me.Context.Business.SaveObjectItem(recycleBinItemRIDEF)
                                Dim recycleBinItemExpDate As DateTime = Date.Now
                                ' Replaces the local time with the FBREPORT_GetServerDate result;
                                ' an error there is rethrown and dropped by the empty Catch.
                                ConvertDateForTimezone(recycleBinItemExpDate)
                                Dim recycleBinItemae As New AutomationEvent
                                With recycleBinItemae
                                    .Priority = Me.m_Priority                           'Set the priority of the event as selected by the user in Find Action form
                                    .ServerGroupID = Me.m_SvrGroupID                    'Set the server group as selected by the user in Find Action form
                                    .ExpireDate = recycleBinItemExpDate
                                    .Status = FBEnumerations.AutomationEventStatus.Pending  'AutomationEvent Status always is 'Pending' at the time of creation before it transitions to the AutomationProcess services
                                    .RoutedItemID = recycleBinItemRIDEF.ID                  'RoutedItemID represents the ID of the previously created RoutedItem
                                    .RouteStepID = Me.Context.RouteStep.RouteStepID         'RouteStepID represents the ID of the RouteStep that is processing this Action
                                    .Description = Me.Context.RouteStep.Name
                                End With
                                Me.Context.Business.SaveObjectItem(recycleBinItemae)
                                ' The file is reloaded by ID before the property is attached; a
                                ' FileID of 0 or less skips the property, while the routed item
                                ' and event already saved remain.
                                Dim recycleBinFileItem As JalneVan.File = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.File, recycleBinItemFileID)
                                Me.Context.Business.WireObject(recycleBinFileItem)
                                If recycleBinFileItem.FileID > 0 Then
                                    Dim recycleBinFileItemEP As ExtendedProperty = recycleBinFileItem.ExtendedProperties.AddNew
                                    Me.Context.Business.WireObject(recycleBinFileItemEP)
                                    recycleBinFileItemEP.PropertyKey = "RecycleBinCleaner_FileIDs"
                                    recycleBinFileItemEP.PropertyValue = RecycleBinItemFileIDs
                                    ' KeyGroup1 takes local time, not the report date used for
                                    ' ExpireDate.
                                    recycleBinFileItemEP.KeyGroup1 = DateTime.Now
                                    recycleBinFileItemEP.Save()
                                End If
                            Catch
                            End Try
                        End If
                    End If

                    If recycleBinItemReport.DataSet IsNot Nothing AndAlso recycleBinItemReport.DataSet.Tables.Count > 0 Then
                        ' Replaces the file filter on the same DefaultView: only rows with a
                        ' positive DocumentID and a DocStatus of 7 stay visible.
                        recycleBinItemReport.DataSet.Tables(0).DefaultView.RowFilter = "DocumentID > 0 And DocStatus = 7"
                        ' Distinct DocumentIDs only, so 15, 15 and 22 give 15,22 in the joined
                        ' list.
                        Dim recycleBinItems As DataTable = recycleBinItemReport.DataSet.Tables(0).DefaultView.ToTable(True, "DocumentID")
                        ''Create list of all documents to be routed.
                        Dim RecycleBinItemDocIDs As String = String.Join(",", recycleBinItems.AsEnumerable().Select(Function(r) String.Join(",", r.ItemArray)))
                        ''''RoutedItem to capture the first batch of documents to be routed
                        Dim recycleBinItemRIDED As New RoutedItem
                        recycleBinItemRIDED.RoutePathID = Me.Context.RoutedItem.RoutePathID
                        Dim recycleBinItemDocID As Integer = -2
                        'ONE Batch only for Recycle Bin files
                        If Not String.IsNullOrEmpty(RecycleBinItemDocIDs) Then
                            Try
                                ' The first distinct DocumentID becomes the routed object, with
                                ' RoutedObjectType Document; the full list goes into
                                ' RecycleBinCleaner_DocIDs.
                                recycleBinItemDocID = Convert.ToInt32(recycleBinItems.DefaultView.Item(0)("DocumentID").ToString)
                                recycleBinItemRIDED.RoutedObjectID = recycleBinItemDocID
                                recycleBinItemRIDED.RoutedObjectType = FBEnumerations.ObjectType.Document
                                recycleBinItemRIDED.UserID = 0                                      'always 0 for the top level record
                                recycleBinItemRIDED.ByUserID = Me.Context.RoutedItem.ByUserID       'The ByUser ID should be set to the UserID of the User that originally started the Process
                                recycleBinItemRIDED.DueDate = DateTime.Parse("1990/01/01")          'Set DueDate to null since commonly this record is not assigned a DueDate
                                recycleBinItemRIDED.Comment = "Start"                              'Set a comment in the newly created record
                                recycleBinItemRIDED.Status = FBEnumerations.RoutedItemStatus.Active
                                recycleBinItemRIDED.Completed = DateTime.Parse("1990/01/01")
                                recycleBinItemRIDED.RouteStepID = Me.Context.RouteStep.ID               'RouteStepID of the newly created routeditem represents the ID of the assigned step
                                recycleBinItemRIDED.CallingRoutedItemID = Me.Context.RoutedItem.ID      'CallingRoutedItemID of the newly created routeditem represents the ID of the currently processing routeditem
                                recycleBinItemRIDED.SiblingRoutedItemID = 0
                                recycleBinItemRIDED.ParentRoutedItemID = 0
                                recycleBinItemRIDED.OriginatorID = Me.Context.RoutedItem.OriginatorID  'OriginatorID of the newly created routeditem represents the User ID that originally started the Process
                                recycleBinItemRIDED.StartDate = Date.Now
                                recycleBinItemRIDED.RouteWait = FBEnumerations.RouteWaitState.Wait
                                recycleBinItemRIDED.Direction = FBEnumerations.RoutedItemDirection.Forward
                                recycleBinItemRIDED.ProcessDate = DateTime.Parse("1990/01/01")
                                ' Saved before the event, whose RoutedItemID reads
                                ' recycleBinItemRIDED.ID after this call.
                                Me.Context.Business.SaveObjectItem(recycleBinItemRIDED)
                                Dim recycleBinItemEDExpDate As DateTime = Date.Now
                                ConvertDateForTimezone(recycleBinItemEDExpDate)
                                Dim recycleBinItemaed As New AutomationEvent
                                With recycleBinItemaed
                                    .Priority = Me.m_Priority                           'Set the priority of the event as selected by the user in Find Action form
                                    .ServerGroupID = Me.m_SvrGroupID                    'Set the server group as selected by the user in Find Action form
                                    .ExpireDate = recycleBinItemEDExpDate
                                    .Status = FBEnumerations.AutomationEventStatus.Pending  'AutomationEvent Status always is 'Pending' at the time of creation before it transitions to the AutomationProcess services
                                    .RoutedItemID = recycleBinItemRIDED.ID              'RoutedItemID represents the ID of the previously created RoutedItem
                                    .RouteStepID = Me.Context.RouteStep.RouteStepID     'RouteStepID represents the ID of the RouteStep that is processing this Action
                                    .Description = Me.Context.RouteStep.Name
                                End With
                                Me.Context.Business.SaveObjectItem(recycleBinItemaed)
                                ' Reloaded by ID; a DocumentID of 0 or less skips the property but
                                ' keeps the routed item and event.
                                Dim recycleBinDocItem As Document = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Document, recycleBinItemDocID)
                                Me.Context.Business.WireObject(recycleBinDocItem)
                                If recycleBinDocItem.DocumentID > 0 Then
                                    Dim recycleBinDocItemEP As ExtendedProperty = recycleBinDocItem.ExtendedProperties.AddNew
                                    recycleBinDocItemEP.PropertyKey = "RecycleBinCleaner_DocIDs"
                                    recycleBinDocItemEP.PropertyValue = RecycleBinItemDocIDs
                                    recycleBinDocItemEP.KeyGroup1 = DateTime.Now
                                    recycleBinDocItemEP.Save()
                                End If
                            Catch
                            End Try
                        End If
                    End If
                    'task ends
                    System.Diagnostics.EventLog.WriteEntry("Recycle Bin Cleaner action", Me.m_FindDocCount.ToString, EventLogEntryType.Information)
                Catch ex As Exception
                    ' Failures outside the two inner Try blocks are logged here; if one happens
                    ' before the row count is taken, the field still holds the configured batch
                    ' size, and that is the value published afterwards.
                    System.Diagnostics.EventLog.WriteEntry("Recycle Bin Cleaner Find Action Error", ex.Message, EventLogEntryType.[Error])
                End Try
            ElseIf parentRoute.RouteType = FBEnumerations.RouteType.ScheduledWorkflow Then
                ' This branch zeroes the count first and never uses the configured FindDocCount;
                ' its only limit is the fixed 1000 checked in the routing loops, recorded in
                ' hasStopped.
                Dim scheduledWorkflowProject As Project = Nothing
                Dim hasStopped As Boolean = False
                m_FindDocCount = 0
                ' Element 0 of ProjectFilterID names the only project searched; an empty or unset
                ' list throws here and goes to the outer Catch.
                scheduledWorkflowProject = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, Me.ProjectFilterID(0))
                ' Called before the m_Route test; with no route set, GetPublishedProcessID's own
                ' Catch returns 0 and the test below then skips all routing.
                Dim publishedProcessID As Integer = GetPublishedProcessID(m_Route)
                If Not scheduledWorkflowProject Is Nothing Then
                    If Not m_Route Is Nothing Then
                        Dim clonedFileFilter As New Filter.FileFilter
                        ' Cloned so the macro replacement below changes only this run's copy;
                        ' TryCast yields Nothing if Clone returns another type.
                        clonedFileFilter = TryCast(m_FileFilter.Clone(), Filter.FileFilter)
                        Dim scheduledWorkflowFiles As New FileCollection
                        'Convert system date macro ($$Today$$, $$Yesterday$$, etc...) to actual dates for file fields with data type of 'DATE'
                        Me.Context.Business.WireObject(scheduledWorkflowProject)
                        ' Fields are filled so each field's Type is known; only DateField entries
                        ' are rewritten.
                        scheduledWorkflowProject.Fields.Fill()
                        For Each projFld As Field In scheduledWorkflowProject.Fields
                            ' A field is rewritten only when the clone has a non-empty value for
                            ' that field number that starts with $$; FieldTo is converted with
                            ' Field whenever Field qualifies, without a $$ test of its own.
                            If clonedFileFilter.Field(projFld.Number) IsNot Nothing AndAlso Not String.IsNullOrEmpty(clonedFileFilter.Field(projFld.Number)) Then
                                If Not projFld Is Nothing Then
                                    If projFld.Type = FBEnumerations.FieldType.DateField Then
                                        If clonedFileFilter.Field(projFld.Number).StartsWith("$$") Then
                                            ' The macro text is read from the original FileFilter,
                                            ' which still holds it, and the DateTime result is
                                            ' stored back on the clone.
                                            clonedFileFilter.Field(projFld.Number) = Convert.ToDateTime(clsFunctions.EvalDate(Me.FileFilter.Field(projFld.Number)))
                                            clonedFileFilter.FieldTo(projFld.Number) = Convert.ToDateTime(clsFunctions.EvalDate(Me.FileFilter.FieldTo(projFld.Number)))
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' The clone, now holding resolved dates, becomes the project's file filter
                        ' for this run.
                        scheduledWorkflowProject.Files.Filter = clonedFileFilter
                        If m_DoNotRouteAgain Then scheduledWorkflowProject.Files.Filter.NotRoutedBy = publishedProcessID
                        scheduledWorkflowProject.Files.Filter.ClearOnFill = True
                        Me.Context.Business.WireObject(scheduledWorkflowProject)
                        Dim swFileText As String = String.Empty
                        ' DocNotes is read from the filter before Fill and reused in Document mode
                        ' as a case-insensitive text match against each document's Notes.
                        swFileText = scheduledWorkflowProject.Files.Filter.DocNotes
                        scheduledWorkflowProject.Files.Fill()
                        ' The routing modes below iterate what this file query returned.
                        scheduledWorkflowFiles = scheduledWorkflowProject.Files
                        If m_TypeSelection = StencilExtensions.FindForm.RoutedObjectType.File Then
                            ' With TypeSelection File and RouteAction None, the count stays 0, so
                            ' nothing is routed and no count e-mail is sent.
                            If m_RouteAction <> FBEnumerations.WorkflowOptions.None Then
                                If m_RouteAction = FBEnumerations.WorkflowOptions.GenEformAndRoute Then
                                    Dim SWRoutedItemFiles As New FileCollection
                                    'Generate eForm and Route: If a file has already been routed and has a eForm attached to it already, don't route it again.
                                    If m_DoNotRouteAgain Then
                                        ' The IDs are copied out before the project's file filter
                                        ' is replaced, so the second query is limited to files the
                                        ' first query found.
                                        Dim fileIDList As ArrayList = New ArrayList()
                                        For Each f As JalneVan.File In scheduledWorkflowFiles
                                            fileIDList.Add(f.FileID)
                                        Next
                                        scheduledWorkflowProject.Files.Filter = New Filter.FileFilter
                                        ' The second query is restricted to the collected IDs,
                                        ' with NotRoutedBy and WithoutEFormID added on top.
                                        scheduledWorkflowProject.Files.Filter.MultiIDs = fileIDList
                                        scheduledWorkflowProject.Files.Filter.NotRoutedBy = publishedProcessID
                                        ' Reads m_Eform.EformID, so this mode with DoNotRouteAgain
                                        ' needs Eform assigned; otherwise the
                                        ' NullReferenceException goes to the outer Catch.
                                        scheduledWorkflowProject.Files.Filter.WithoutEFormID = m_Eform.EformID
                                        scheduledWorkflowProject.Files.Filter.ClearOnFill = True
                                        Me.Context.Business.WireObject(scheduledWorkflowProject)
                                        scheduledWorkflowProject.Files.Fill()
                                        SWRoutedItemFiles = scheduledWorkflowProject.Files
                                    Else
                                        SWRoutedItemFiles = scheduledWorkflowFiles
                                    End If
                                    Me.Context.Business.WireCollection(SWRoutedItemFiles)
                                    Dim routedItemDoc As Document
                                    For Each f As JalneVan.File In SWRoutedItemFiles
                                        ' When no eForm is configured, each file is passed over
                                        ' without routing or counting.
                                        If Not m_Eform Is Nothing Then
                                            ' The cap is checked before each item. Once the count
                                            ' reaches 1000, the next item stops the loop, so up to
                                            ' 1000 items are routed. hasStopped is set only when
                                            ' at least one more item was still waiting.
                                            If m_FindDocCount >= 1000 Then
                                                hasStopped = True
                                                Exit For
                                            End If
                                            ' AddNew creates the document under this file; it is
                                            ' filled from the eForm and saved through MergeEform
                                            ' below.
                                            routedItemDoc = f.Documents.AddNew
                                            ' The eForm is reloaded by ID for each file to get its
                                            ' name, divider, separator, extension and binary
                                            ' content.
                                            Dim swEform As Eform = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, m_Eform.EformID)
                                            routedItemDoc.EformID = m_Eform.EformID
                                            routedItemDoc.Name = String.Format("e. {0}", swEform.Name)
                                            If Not Me.Context Is Nothing AndAlso Not Me.Context.Business Is Nothing Then
                                                If m_Eform.EformID > 0 Then
                                                    If Not swEform Is Nothing Then
                                                        ' $$DATE$$ in the eForm's divider and separator
                                                        ' becomes today's date in the current culture's
                                                        ' short date pattern ("d").
                                                        routedItemDoc.Divider = swEform.Divider.Replace("$$DATE$$", DateTime.Now.ToString("d"))
                                                        routedItemDoc.Separator = swEform.Separator.Replace("$$DATE$$", DateTime.Now.ToString("d"))
                                                        routedItemDoc.Extension = swEform.Extension
                                                    End If
                                                End If
                                            End If
                                            ' The binary content is loaded only when missing, then
                                            ' copied onto the new document before the merge.
                                            If swEform.BinaryData Is Nothing Then
                                                swEform.PopulateEform()
                                            End If
                                            routedItemDoc.BinaryData = swEform.BinaryData
                                            'Below method also saves the document and also logs the Audit trail for the new document created
                                            routedItemDoc = Me.Context.Business.MergeEform(f, routedItemDoc, swEform)
                                            ' The save style is set after the merge so the
                                            ' follow-up Save uses ProjectLevelRouting; web eForms
                                            ' pass False to Save and all other types True.
                                            routedItemDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting
                                            If swEform.Type = FBEnumerations.EformType.Web Then
                                                routedItemDoc.Save(False)
                                            Else
                                                routedItemDoc.Save(True)
                                            End If

                                            ' With DoNotRouteAgain, any routed item the filter
                                            ' returns for the new document's ID skips routing and
                                            ' counting for it; the new document itself stays
                                            ' saved.
                                            If m_DoNotRouteAgain Then
                                                Dim existingRoutedItems As New RoutedItemCollection
                                                f.Documents.Filter.NotRoutedBy = publishedProcessID
                                                existingRoutedItems.Filter.RoutedObjectID = routedItemDoc.DocumentID
                                                Me.Context.Business.WireCollection(existingRoutedItems)
                                                existingRoutedItems.Fill()
                                                If existingRoutedItems.Count > 0 Then
                                                    Continue For
                                                End If
                                            End If
                                            ' Routing sends the document into m_Route, and the
                                            ' count rises toward the 1000 cap checked at the top
                                            ' of the loop.
                                            Me.Context.Business.WireObject(routedItemDoc)
                                            routedItemDoc.Route(Me.m_Route.RouteID)
                                            m_FindDocCount += 1
                                        End If
                                    Next
                                ElseIf m_RouteAction = FBEnumerations.WorkflowOptions.FirstDocInFile Then
                                    'Set only the First Doc of the File to be routed
                                    Me.Context.Business.WireCollection(scheduledWorkflowFiles)
                                    ' Cap rule as in the eForm mode: after 1000 routed documents
                                    ' the next file sets hasStopped and ends the loop.
                                    For Each file As JalneVan.File In scheduledWorkflowFiles
                                        If m_FindDocCount >= 1000 Then
                                            hasStopped = True
                                            Exit For
                                        End If
                                        Me.Context.Business.WireObject(file)
                                        ' A fresh, empty DocumentFilter loads the file's
                                        ' documents, and only element 0 is routed.
                                        file.Documents.Filter = New Filter.DocumentFilter()
                                        file.Documents.Fill()
                                        Dim firstDoc As Document = file.Documents(0)
                                        If Not firstDoc Is Nothing Then
                                            'When 'DoNotRouteAgain is checked in the Form'
                                            If m_DoNotRouteAgain Then
                                                ' Only Inactive routed items for the first document
                                                ' count as earlier routing here, while the eForm
                                                ' mode checks routed items of any status.
                                                Dim existingRoutedItems As New RoutedItemCollection
                                                file.Documents.Filter.NotRoutedBy = publishedProcessID
                                                existingRoutedItems.Filter.RoutedObjectID = firstDoc.DocumentID
                                                existingRoutedItems.Filter.Status = FBEnumerations.RoutedItemStatus.Inactive
                                                Me.Context.Business.WireCollection(existingRoutedItems)
                                                existingRoutedItems.Fill()
                                                If existingRoutedItems.Count > 0 Then
                                                    Continue For
                                                End If
                                            End If
                                            Me.Context.Business.WireObject(firstDoc)
                                            firstDoc.Route(Me.m_Route.RouteID)
                                            m_FindDocCount += 1
                                        End If
                                    Next
                                ElseIf m_RouteAction = FBEnumerations.WorkflowOptions.EveryPage Then
                                    Me.Context.Business.WireCollection(scheduledWorkflowFiles)
                                    ' hasStopped is tested first so that a cap reached inside the
                                    ' previous file's document loop also ends this loop: with
                                    ' files of 600, 500 and 10 documents, 600 plus 400 are routed
                                    ' and the third file is never opened.
                                    For Each file As JalneVan.File In scheduledWorkflowFiles
                                        If hasStopped Then
                                            Exit For
                                        End If
                                        Me.Context.Business.WireObject(file)
                                        file.Documents.Filter = New Filter.DocumentFilter()
                                        ' Here DoNotRouteAgain becomes a NotRoutedBy filter on the
                                        ' document query instead of a routed-item lookup per
                                        ' document.
                                        If m_DoNotRouteAgain Then
                                            file.Documents.Filter.NotRoutedBy = publishedProcessID
                                        End If
                                        file.Documents.Filter.ClearOnFill = True
                                        Me.Context.Business.WireObject(file)
                                        file.Documents.Fill()
                                        For Each doc As Document In file.Documents
                                            ' The cap is checked per document, so a file can be
                                            ' routed only in part when the count reaches 1000
                                            ' inside it.
                                            If m_FindDocCount >= 1000 Then
                                                hasStopped = True
                                                Exit For
                                            End If
                                            If Not doc Is Nothing Then
                                                Me.Context.Business.WireObject(doc)
                                                doc.Route(Me.m_Route.RouteID)
                                                m_FindDocCount += 1
                                            End If
                                        Next
                                    Next
                                ElseIf m_RouteAction = FBEnumerations.WorkflowOptions.FirstPageInDivider Then
                                    'Set only those files to be routed, if there is any document 
                                    'with Separator and Divider type as specified in Action Form
                                    Me.Context.Business.WireCollection(scheduledWorkflowFiles)
                                    For Each file As JalneVan.File In scheduledWorkflowFiles
                                        If m_FindDocCount >= 1000 Then
                                            hasStopped = True
                                            Exit For
                                        End If
                                        ' A fresh filter per file, narrowed by the separator name
                                        ' when the project enables separators and by the divider
                                        ' name when one is set; the first document returned is the
                                        ' one routed.
                                        file.Documents.Filter = New Filter.DocumentFilter()
                                        If Not Me.m_Separator Is Nothing Then
                                            If scheduledWorkflowProject.EnableSeparators Then
                                                file.Documents.Filter.Separator = Me.m_Separator.Name
                                            End If
                                        End If
                                        If Not Me.m_Divider Is Nothing Then
                                            file.Documents.Filter.Divider = Me.m_Divider.Name
                                        End If
                                        file.Documents.Filter.ClearOnFill = True
                                        Me.Context.Business.WireObject(file)
                                        file.Documents.Fill()
                                        Dim firstdocinfile As Document = file.Documents(0)
                                        If Not firstdocinfile Is Nothing Then
                                            'When 'DoNotRouteAgain is checked in the Form'
                                            If m_DoNotRouteAgain Then
                                                ' Same Inactive routed-item check as FirstDocInFile;
                                                ' a match skips the file without counting it.
                                                Dim existingRoutedItems As New RoutedItemCollection
                                                file.Documents.Filter.NotRoutedBy = publishedProcessID
                                                existingRoutedItems.Filter.RoutedObjectID = firstdocinfile.DocumentID
                                                existingRoutedItems.Filter.Status = FBEnumerations.RoutedItemStatus.Inactive
                                                Me.Context.Business.WireCollection(existingRoutedItems)
                                                existingRoutedItems.Fill()
                                                If existingRoutedItems.Count > 0 Then
                                                    Continue For
                                                End If
                                            End If
                                            Me.Context.Business.WireObject(firstdocinfile)
                                            firstdocinfile.Route(Me.m_Route.RouteID)
                                            m_FindDocCount += 1
                                        End If
                                    Next
                                End If
                            End If
                        ElseIf m_TypeSelection = StencilExtensions.FindForm.RoutedObjectType.Document Then
                            'Set docs in the file to be routed
                            Me.Context.Business.WireCollection(scheduledWorkflowFiles)
                            ' Document mode routes every document returned for every file, subject
                            ' to the 1000 cap and the optional notes text.
                            For Each file As JalneVan.File In scheduledWorkflowFiles
                                ' The filter is reset before the hasStopped test, so the file
                                ' after a stop gets a new filter but is never filled.
                                file.Documents.Filter = New Filter.DocumentFilter()
                                If hasStopped Then
                                    Exit For
                                End If
                                If Not Me.m_Separator Is Nothing Then
                                    If scheduledWorkflowProject.EnableSeparators Then
                                        file.Documents.Filter.Separator = Me.m_Separator.Name
                                    End If
                                End If
                                If Not Me.m_Divider Is Nothing Then
                                    file.Documents.Filter.Divider = Me.m_Divider.Name
                                End If
                                ' DoNotRouteAgain works through a NotRoutedBy filter on the
                                ' document query in this mode.
                                If m_DoNotRouteAgain Then
                                    file.Documents.Filter.NotRoutedBy = publishedProcessID
                                End If
                                Me.Context.Business.WireObject(file)
                                file.Documents.Fill()
                                For Each doc As Document In file.Documents
                                    If m_FindDocCount >= 1000 Then
                                        hasStopped = True
                                        Exit For
                                    End If
                                    ' When the file filter had DocNotes text, documents whose
                                    ' Notes lack it in any letter case are skipped and not
                                    ' counted, so text inv matches Notes of INVOICE 12.
                                    If Not String.IsNullOrEmpty(swFileText) Then
                                        If Not doc.Notes.ToUpper.Contains(swFileText.ToUpper) Then
                                            Continue For
                                        End If
                                    End If
                                    Me.Context.Business.WireObject(doc)
                                    doc.Route(Me.m_Route.RouteID)
                                    m_FindDocCount += 1
                                Next
                            Next
                        End If
                    End If
                    ' Sent only when a loop hit the cap, ToEmail is non-empty and
                    ' SendErrorNotification is set; its text always names 1000 as the limit.
                    If hasStopped Then
                        If Not ToEmail Is Nothing AndAlso Not String.IsNullOrEmpty(ToEmail) AndAlso m_SendErrorNotification Then
                            Dim toAddress As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                            Dim subject As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = "Scheduled Workflow Error Notification", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                            Dim message As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = "The Scheduled Workflow process processed only 1000 items as the filter criteria found more than 1000 items to process", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                            ' Order 2 is set on the SendEmail action, which then runs with this
                            ' action's Context.
                            Dim sendEmail As New SendEmail With {.Order = 2, .ToEmail = toAddress, .Subject = subject, .Body = message}
                            sendEmail.Context = Me.Context
                            sendEmail.Execute()
                        End If
                    End If
                End If
            ElseIf Me.Context.Route.ParentRouteType = FBEnumerations.RouteType.AutoIndex Then
                'Find unindexed docs
                StartTime = System.DateTime.Now.ToString
                ' The configured FindDocCount is the RangeLength of this unindexed-document query
                ' and is zeroed once the collection is loaded.
                Dim docsForIndex As New DocumentCollection
                docsForIndex.Filter.Status = FBEnumerations.DocumentStatus.Unindexed
                docsForIndex.Filter.DocSetRole = -2
                docsForIndex.Filter.RangeBegin = 1
                docsForIndex.Filter.RangeLength = m_FindDocCount
                ' Only the first project ID is used even when several are chosen; an unset list
                ' throws here and goes to the outer Catch.
                If m_ProjectFilterID.Count > 0 Then
                    docsForIndex.Filter.RelProjectID = m_ProjectFilterID(0)
                End If
                Me.Context.Business.GetCollection(docsForIndex)
                m_FindDocCount = 0
                ' Unlike the two OCR branches, each found document gets its own routed item and
                ' AutomationEvent.
                For Each docToIndex As Document In docsForIndex
                    Dim indexRIDEF As New RoutedItem            'Instantiate a new TOP level routeditem 
                    With indexRIDEF
                        .RoutePathID = Me.Context.RoutedItem.RoutePathID    'Set the RoutePathID to be same 
                        .RoutedObjectID = docToIndex.ID
                        .RoutedObjectType = FBEnumerations.ObjectType.Document
                        .UserID = 0                                         'always 0 for the top level record
                        .ByUserID = Me.Context.RoutedItem.ByUserID          'The ByUser ID should be set to the UserID of the User that originally started the Process
                        .DueDate = DateTime.Parse("1990/01/01")             'Set DueDate to null since commonly this record is not assigned a DueDate
                        .Comment = "Start"                                  'Set a comment in the newly created record
                        .Status = FBEnumerations.RoutedItemStatus.Active
                        .Completed = DateTime.Parse("1990/01/01")
                        .RouteStepID = Me.Context.RouteStep.ID              'RouteStepID of the newly created routeditem represents the ID of the assigned step
                        .CallingRoutedItemID = Me.Context.RoutedItem.ID     'CallingRoutedItemID of the newly created routeditem represents the ID of the currently processing routeditem
                        .SiblingRoutedItemID = 0
                        .ParentRoutedItemID = 0
                        .OriginatorID = Me.Context.RoutedItem.OriginatorID  'OriginatorID of the newly created routeditem represents the User ID that originally started the Process
                        .StartDate = Date.Now
                        .RouteWait = FBEnumerations.RouteWaitState.Wait
                        .Direction = FBEnumerations.RoutedItemDirection.Forward
                        .ProcessDate = DateTime.Parse("1990/01/01")
                    End With
                    ' Saved before the event, whose RoutedItemID reads indexRIDEF.ID after this
                    ' call.
                    Me.Context.Business.SaveObjectItem(indexRIDEF)
                    Dim docindexExpDate As DateTime = Date.Now
                    ConvertDateForTimezone(docindexExpDate)
                    Dim indexae As New AutomationEvent
                    With indexae
                        .Priority = Me.m_Priority                                   'Set the priority of the event as selected by the user in Find Action form
                        .ServerGroupID = Me.m_SvrGroupID                            'Set the server group as selected by the user in Find Action form
                        .ExpireDate = docindexExpDate
                        .Status = FBEnumerations.AutomationEventStatus.Pending     'AutomationEvent Status always is 'Pending' at the time of creation before it transitions to the AutomationProcess services
                        .RoutedItemID = indexRIDEF.ID                               'RoutedItemID represents the ID of the previously created RoutedItem
                        .RouteStepID = Me.Context.RouteStep.RouteStepID             'RouteStepID represents the ID of the RouteStep that is processing this Action
                        .Description = Me.Context.RouteStep.Name
                    End With
                    Me.Context.Business.SaveObjectItem(indexae)
                    'Companion Docs are essentially Docs with DocSetRole = 'Included in DocSet' and 'Excluded in DocSet'
                    'If the Documents is not processed as a companion Doc from the index page
                    'When the Doc is not completely indexed i.e. Status != 3 from the index page
                    'Set those docs to be indexed by issuing a bulk docsave, if its DocSetRole = 'First Doc of DocSet' or 'Not Part of a Docset'
                    'Index docs that are not locked but are set in auto-index routes.
                    If docToIndex.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included Or
                       docToIndex.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Excluded Or
                       docToIndex.DocSetRole = FBEnumerations.DocSetRole.None Then
                        ' Only documents whose DocSetRole is one of the three listed reach here;
                        ' their DocSet is filled and each member is queued for indexing with the
                        ' OverrideLock save style.
                        docToIndex.DocSet.Fill()
                        For Each docsetdoc As Document In docToIndex.DocSet
                            docsetdoc.Status = FBEnumerations.DocumentStatus.Indexing_Queued
                            'Index docs that are not locked but are set in auto-index routes.
                            docsetdoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideLock
                            docsetdoc.Save()
                            ' The count grows per DocSet member, not per found document: two found
                            ' documents whose sets hold three members each give 6.
                            m_FindDocCount += 1
                        Next
                    End If
                Next
            ElseIf Me.Context.Route.ParentRouteType = FBEnumerations.RouteType.AutoOCR Then
                'Find docs that are to be OCRed
                StartTime = System.DateTime.Now.ToString
                ' Same query as auto-index: unindexed documents, DocSetRole -2, the first chosen
                ' project, and FindDocCount as RangeLength before the field is zeroed.
                Dim docsForOCR As New DocumentCollection
                docsForOCR.Filter.Status = FBEnumerations.DocumentStatus.Unindexed
                docsForOCR.Filter.DocSetRole = -2
                docsForOCR.Filter.RangeBegin = 1
                docsForOCR.Filter.RangeLength = m_FindDocCount
                If m_ProjectFilterID.Count > 0 Then
                    docsForOCR.Filter.RelProjectID = m_ProjectFilterID(0)
                End If
                Me.Context.Business.GetCollection(docsForOCR)
                m_FindDocCount = 0

                Dim ocrDoc As Document = Nothing
                ' One routed item and one event cover the whole batch, attached to the first
                ' document found; with no documents nothing is created.
                If docsForOCR.Count > 0 Then
                    ocrDoc = docsForOCR.Item(0)
                    Dim ocrRIDEF As New RoutedItem            'Instantiate a new TOP level routeditem 
                    With ocrRIDEF
                        .RoutePathID = Me.Context.RoutedItem.RoutePathID    'Set the RoutePathID to be same 
                        .RoutedObjectID = ocrDoc.ID
                        .RoutedObjectType = FBEnumerations.ObjectType.Document
                        .UserID = 0                                         'always 0 for the top level record
                        .ByUserID = Me.Context.RoutedItem.ByUserID          'The ByUser ID should be set to the UserID of the User that originally started the Process
                        .DueDate = DateTime.Parse("1990/01/01")             'Set DueDate to null since commonly this record is not assigned a DueDate
                        .Comment = "Start"                                  'Set a comment in the newly created record
                        .Status = FBEnumerations.RoutedItemStatus.Active
                        .Completed = DateTime.Parse("1990/01/01")
                        .RouteStepID = Me.Context.RouteStep.ID              'RouteStepID of the newly created routeditem represents the ID of the assigned step
                        .CallingRoutedItemID = Me.Context.RoutedItem.ID     'CallingRoutedItemID of the newly created routeditem represents the ID of the currently processing routeditem
                        .SiblingRoutedItemID = 0
                        .ParentRoutedItemID = 0
                        .OriginatorID = Me.Context.RoutedItem.OriginatorID  'OriginatorID of the newly created routeditem represents the User ID that originally started the Process
                        .StartDate = Date.Now
                        .RouteWait = FBEnumerations.RouteWaitState.Wait
                        .Direction = FBEnumerations.RoutedItemDirection.Forward
                        .ProcessDate = DateTime.Parse("1990/01/01")
                    End With
                    Me.Context.Business.SaveObjectItem(ocrRIDEF)
                    Dim dococrExpDate As DateTime = Date.Now
                    ConvertDateForTimezone(dococrExpDate)
                    Dim ocrae As New AutomationEvent
                    With ocrae
                        .Priority = Me.m_Priority                                   'Set the priority of the event as selected by the user in Find Action form
                        .ServerGroupID = Me.m_SvrGroupID                            'Set the server group as selected by the user in Find Action form
                        .ExpireDate = dococrExpDate
                        .Status = FBEnumerations.AutomationEventStatus.Pending     'AutomationEvent Status always is 'Pending' at the time of creation before it transitions to the AutomationProcess services
                        .RoutedItemID = ocrRIDEF.ID                                 'RoutedItemID represents the ID of the previously created RoutedItem
                        .RouteStepID = Me.Context.RouteStep.RouteStepID             'RouteStepID represents the ID of the RouteStep that is processing this Action
                        .Description = Me.Context.RouteStep.Name
                    End With
                    Me.Context.Business.SaveObjectItem(ocrae)
                    Dim OCRDocIDs As String = String.Empty
                    ' Every found document's ID joins the list, whatever its DocSetRole; only the
                    ' role check below decides which are queued.
                    For Each docToOCR As Document In docsForOCR
                        OCRDocIDs &= docToOCR.DocumentID.ToString & ","
                        'Companion Docs are essentially Docs with DocSetRole = 'Included in DocSet' and 'Excluded in DocSet'
                        'If the Documents is not processed as a companion Doc from the index page
                        'When the Doc is not completely indexed i.e. Status != 3 from the index page
                        'Set those docs to be indexed by issuing a bulk docsave, if its DocSetRole = 'First Doc of DocSet' or 'Not Part of a Docset'
                        If docToOCR.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included Or
                           docToOCR.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Excluded Or
                           docToOCR.DocSetRole = FBEnumerations.DocSetRole.None Then
                            ' For the three listed roles each DocSet member is queued and counted,
                            ' then the document itself is queued as well without adding to the
                            ' count.
                            docToOCR.DocSet.Fill()
                            For Each docsetdoc As Document In docToOCR.DocSet
                                docsetdoc.Status = FBEnumerations.DocumentStatus.Indexing_Queued
                                docsetdoc.Save(False, FBEnumerations.DocumentSaveStyle.OverrideLock)
                                m_FindDocCount += 1
                            Next
                            docToOCR.Status = FBEnumerations.DocumentStatus.Indexing_Queued
                            docToOCR.Save(False, FBEnumerations.DocumentSaveStyle.OverrideLock)
                        End If
                    Next
                    ' OCRDocIDs holds at least one ID here because the batch was non-empty, so
                    ' Left always has a trailing comma to drop: 5,8, becomes 5,8.
                    Dim ep As ExtendedProperty = ocrDoc.ExtendedProperties.AddNew
                    ep.PropertyKey = "AutoOCR_DocIDs"
                    ep.PropertyValue = Left(OCRDocIDs, OCRDocIDs.Length - 1)
                    ep.Save()
                End If
            ElseIf Me.Context.Route.ParentRouteType = FBEnumerations.RouteType.RecordsDeclaration Then
                ' The count is zeroed and never raised in this branch, so FB_ItemsProcessed ends
                ' as 0 and no count e-mail is sent; the result goes to FB_RecordsDeclaredCount
                ' instead.
                Me.m_FindDocCount = 0
                StartTime = System.DateTime.Now.ToString
                Dim recordsDeclared As Long = 0
                Dim organizeRecordsReport As New Report
                organizeRecordsReport.Name = "FBReport_Retention_OrganizeRecords"
                organizeRecordsReport.Source = "FBReport_Retention_OrganizeRecords"
                ' The report runs for the process starter's ByUserID, with a fixed status of 1, an
                ' empty reason and AutomationProcess as the destruction source.
                organizeRecordsReport.ReportParms.Add(New ReportParm("@UserID", "", FBEnumerations.ReportParmType.Number, 0, Me.Context.RoutedItem.ByUserID))
                organizeRecordsReport.ReportParms.Add(New ReportParm("@Status", "", FBEnumerations.ReportParmType.Number, 0, "1")) 'Record
                organizeRecordsReport.ReportParms.Add(New ReportParm("@Reason", "", FBEnumerations.ReportParmType.Text, 0, "")) 'Reason
                organizeRecordsReport.ReportParms.Add(New ReportParm("@DestructionSource", "", FBEnumerations.ReportParmType.Text, 0, "AutomationProcess")) 'DestructionSource
                If m_ProjectSelectionType = 2 Then
                    organizeRecordsReport.ReportParms.Add(New ReportParm("@ProjectIDs", "", FBEnumerations.ReportParmType.Text, 0, String.Join(",", Me.ProjectFilterID.ToArray())))
                End If
                Me.Context.Business.WireObject(organizeRecordsReport)
                organizeRecordsReport.Run()
                ' A value is read only when the DataSet has more than one table and table 0 has
                ' rows; otherwise recordsDeclared stays 0.
                If Not organizeRecordsReport.DataSet Is Nothing AndAlso
                    organizeRecordsReport.DataSet.Tables.Count > 1 AndAlso
                    Not organizeRecordsReport.DataSet.Tables(0) Is Nothing AndAlso
                    organizeRecordsReport.DataSet.Tables(0).Rows.Count > 0 Then
                    If Not organizeRecordsReport.DataSet.Tables(0).Rows(0)("RecordsDeclared") Is Nothing Then
                        ' DirectCast needs the cell to hold a boxed Integer; any other type,
                        ' DBNull included, throws and is handled by the outer Catch.
                        recordsDeclared = DirectCast(organizeRecordsReport.DataSet.Tables(0).Rows(0)("RecordsDeclared"), Integer)
                    End If
                End If
                FBFunctions.SetContextVariable("FB_RecordsDeclaredCount", recordsDeclared.ToString, FBEnumerations.ObjectType.RoutePath, Me.Context)
            ElseIf Me.Context.Route.ParentRouteType = FBEnumerations.RouteType.RecordsDestruction Then
                Try
                    ' This inner Try logs failures to the event log and swallows them, so this
                    ' branch sends no error e-mail.
                    Dim recordsToDestroy As Long = 0
                    Dim recordsToNotify As Long = 0
                    ' The configured FindDocCount is kept here as the number of records to destroy
                    ' before the field is zeroed, and is later stored in FB_NumberOfDocsToDestroy.
                    recordsToDestroy = Me.m_FindDocCount
                    StartTime = System.DateTime.Now.ToString
                    Dim destructionFinderReport As New Report
                    destructionFinderReport.Source = "FBReport_Retention_RecordsNotification"
                    destructionFinderReport.Name = "Records notification and records destruction finder"
                    Dim destructionFinderReportParmCol As New ReportParmCollection
                    Dim destructionFinderReportParmUserID As ReportParm = destructionFinderReportParmCol.AddNew
                    destructionFinderReportParmUserID.Name = "UserID"
                    ' Unlike records declaration, this report runs for the logged-in user rather
                    ' than the process starter.
                    destructionFinderReportParmUserID.Value = Me.Context.Business.LoggedInUser.UserID.ToString
                    Dim destructionFinderReportParmRangeBegin As ReportParm = destructionFinderReportParmCol.AddNew
                    destructionFinderReportParmRangeBegin.Name = "RangeBegin"
                    destructionFinderReportParmRangeBegin.Value = 1
                    Dim destructionFinderReportParmRangeLength As ReportParm = destructionFinderReportParmCol.AddNew
                    destructionFinderReportParmRangeLength.Name = "RangeLength"
                    destructionFinderReportParmRangeLength.Value = Me.m_FindDocCount
                    destructionFinderReport.ReportParms.Add(destructionFinderReportParmUserID)
                    destructionFinderReport.ReportParms.Add(destructionFinderReportParmRangeBegin)
                    destructionFinderReport.ReportParms.Add(destructionFinderReportParmRangeLength)
                    ' Zeroed before Run and again after it, so FB_ItemsProcessed is 0 for this
                    ' branch and the count e-mail is not sent.
                    Me.m_FindDocCount = 0
                    Me.Context.Business.WireObject(destructionFinderReport)
                    destructionFinderReport.Run()
                    ' Same guard as records declaration: more than one table and rows in table 0,
                    ' with NotificationCount read from the first row.
                    If Not destructionFinderReport.DataSet Is Nothing AndAlso
                        destructionFinderReport.DataSet.Tables.Count > 1 AndAlso
                        Not destructionFinderReport.DataSet.Tables(0) Is Nothing AndAlso
                        destructionFinderReport.DataSet.Tables(0).Rows.Count > 0 Then
                        If Not destructionFinderReport.DataSet.Tables(0).Rows(0)("NotificationCount") Is Nothing Then
                            recordsToNotify = DirectCast(destructionFinderReport.DataSet.Tables(0).Rows(0)("NotificationCount"), Integer)
                        End If
                    End If
                    Me.m_FindDocCount = 0
                    ' The notification count is published on the route path under its own name,
                    ' separate from FB_ItemsProcessed.
                    FBFunctions.SetContextVariable("FB_RecordsNotificationCount", recordsToNotify.ToString, FBEnumerations.ObjectType.RoutePath, Me.Context)
                    'Create single RI for destroy records/destroy notifications
                    Dim destructionRIDEF As New RoutedItem
                    destructionRIDEF.RoutePathID = Me.Context.RoutedItem.RoutePathID
                    Dim destructionDocID As Integer = -2
                    ' A failure while saving the routed item, event or property is logged here and
                    ' does not stop the information entry that follows.
                    Try
                        destructionDocID = 0
                        ' RoutedObjectID is 0, so this routed item is not tied to any found
                        ' document.
                        destructionRIDEF.RoutedObjectID = destructionDocID
                        destructionRIDEF.RoutedObjectType = FBEnumerations.ObjectType.Document
                        destructionRIDEF.UserID = 0
                        destructionRIDEF.ByUserID = Me.Context.RoutedItem.ByUserID
                        destructionRIDEF.DueDate = DateTime.Parse("1990/01/01")
                        destructionRIDEF.Comment = "Start"
                        destructionRIDEF.Status = FBEnumerations.RoutedItemStatus.Active
                        destructionRIDEF.Completed = DateTime.Parse("1990/01/01")
                        destructionRIDEF.RouteStepID = Me.Context.RouteStep.ID
                        destructionRIDEF.CallingRoutedItemID = Me.Context.RoutedItem.ID
                        destructionRIDEF.SiblingRoutedItemID = 0
                        destructionRIDEF.ParentRoutedItemID = 0
                        destructionRIDEF.OriginatorID = Me.Context.RoutedItem.OriginatorID
                        destructionRIDEF.StartDate = Date.Now
                        destructionRIDEF.RouteWait = FBEnumerations.RouteWaitState.Wait
                        destructionRIDEF.Direction = FBEnumerations.RoutedItemDirection.Forward
                        destructionRIDEF.ProcessDate = DateTime.Parse("1990/01/01")
                        Me.Context.Business.SaveObjectItem(destructionRIDEF)
                        Dim destructionExpDate As DateTime = Date.Now
                        ConvertDateForTimezone(destructionExpDate)
                        Dim destructionAE As New AutomationEvent
                        With destructionAE
                            .Priority = Me.m_Priority
                            .ServerGroupID = Me.m_SvrGroupID
                            .ExpireDate = destructionExpDate
                            .Status = FBEnumerations.AutomationEventStatus.Pending
                            .RoutedItemID = destructionRIDEF.ID
                            .RouteStepID = Me.Context.RouteStep.RouteStepID
                            .Description = Me.Context.RouteStep.Name
                        End With
                        Me.Context.Business.SaveObjectItem(destructionAE)
                        ' The count is attached to the context's current document rather than to a
                        ' found item, so Me.Context.Document must be set for this to succeed.
                        Dim destructionEP As ExtendedProperty = Me.Context.Document.ExtendedProperties.AddNew
                        destructionEP.PropertyKey = "FB_NumberOfDocsToDestroy"
                        destructionEP.PropertyValue = recordsToDestroy
                        destructionEP.KeyGroup1 = DateTime.Now
                        destructionEP.Save()
                    Catch ex As Exception
                        System.Diagnostics.EventLog.WriteEntry("Records Notification Find Action Error", ex.Message, EventLogEntryType.[Error])
                    End Try
                    'task ends
                    System.Diagnostics.EventLog.WriteEntry("Records Notification action", Me.m_FindDocCount.ToString, EventLogEntryType.Information)
                Catch ex As Exception
                    ' Failures before the inner Try, such as the report run, are logged here, and
                    ' the information entry above is then skipped.
                    System.Diagnostics.EventLog.WriteEntry("Records Notification Find Action Error", ex.Message, EventLogEntryType.[Error])
                End Try
            End If
        Catch ex As Exception
            ' Sent whenever SendErrorNotification is set, with ToEmail used as it stands.
            If Me.m_SendErrorNotification Then
                Dim toAddress As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                Dim subject As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = "Find Step Error Notification", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                ' The body is a VBScript string literal, so quotes in the message are doubled: an
                ' error Bad "x" appears as Bad ""x"" inside the quoted text, after the
                ' {Route.DisplayName} token.
                Dim message As New Conditions.VBScriptTerm With {.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String, .VBScriptText = """{Route.DisplayName} Error:  " & ex.Message.Replace("""", """""") & """", .Context = Me.Context}
                Dim sendEmail As New SendEmail With {.Order = 2, .ToEmail = toAddress, .Subject = subject, .Body = message}
                sendEmail.Context = Me.Context
                sendEmail.Execute()
            End If
        End Try
        'Send Processed Count shown in Email Notification should be the same as set in FB_ItemsProcessed
        FBFunctions.SetContextVariable("FB_ItemsProcessed", Me.m_FindDocCount.ToString, FBEnumerations.ObjectType.RoutePath, Me.Context)
        ' Runs after the Try, so a failed run still publishes whatever the count field holds at
        ' that point, and FB_ItemsCount is reset to 0 on every run that gets this far.
        FBFunctions.SetContextVariable("FB_ItemsCount", "0", FBEnumerations.ObjectType.RoutePath, Me.Context)
        'Find Count Email Notification
        If Me.m_FindDocCount > 0 AndAlso (SendProcessedNotification OrElse SendFindCountEmail) Then SendEmailFindCount()
        'Should update the status of the Find RoutedItem to INACTIVE. However, 'UserID' and 'DueDate' should be the same as the originating RIDEF.UserID and RIDEF.DueDate.
        If Me.Context.RoutedItem IsNot Nothing Then
            Me.Context.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
            ' Every path that reaches this line with a routed item marks it Inactive, including
            ' paths whose errors were handled above.
            Me.Context.Business.SaveObjectItem(Me.Context.RoutedItem)
        End If
        ' Normal comes back even after errors; failures show only in the event log, the error
        ' e-mail and the published counts.
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    ''' <summary>
    ''' Writes the date parsed from the FBREPORT_GetServerDate result into tempDate, discarding the
    ''' value passed in; Execute uses it for each AutomationEvent's ExpireDate.
    ''' </summary>
    Public Sub ConvertDateForTimezone(ByRef tempDate As DateTime)
        Dim serverDate As DateTime
        Try
            ' Runs the stored procedure at custom report level, once per call.
            Dim timeZoneReport As New Report("Get Server Date", "FBREPORT_GetServerDate", System.Data.CommandType.StoredProcedure, FBEnumerations.ReportLevel.LevelCustom)
            Me.Context.Business.WireObject(timeZoneReport)
            timeZoneReport.Run()
            ' Each row overwrites serverDate, so the last row wins; with no rows the variable
            ' keeps DateTime.MinValue, and that is what the caller receives.
            For Each DR As System.Data.DataRow In timeZoneReport.DataSet.Tables(0).Rows
                ' Column 0 is converted to text and parsed with the current culture's date rules.
                serverDate = DateTime.Parse(DR.Item(0))
            Next
        Catch ex As Exception
            ' Any failure is wrapped in FBException and rethrown, so the caller's Try decides
            ' whether it is logged, swallowed or turned into the error e-mail.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me.Context.Business)
        End Try
        tempDate = serverDate
    End Sub

    ''' <summary>
    ''' Always reports the settings as valid and leaves message unchanged.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Execute calls this only when SendProcessedNotification or SendFindCountEmail is set, so the Or test always passes
    ''' on that path. The text reports FindDocCount, which by then is the processed count, together
    ''' with the time the e-mail is built.
    ''' </summary>
    Private Sub SendEmailFindCount()
        If m_SendFindCountEmail Or m_SendProcessedNotification Then
            ' With a display name of Invoices and a count of 12, the subject ends with Invoices
            ' Process has found 12 item(s) to process.
            Dim strSubject As String = "JalneVan Automation " & Me.Context.Route.DisplayName() & " Process has found " & FindDocCount & " item(s) to process"
            ' The time in the body is read when the e-mail is built, after processing has
            ' finished, not taken from StartTime.
            Dim strMessage As String = "The " & Me.Context.Route.DisplayName() & " Process has found " & FindDocCount & " item(s) to process." & vbCrLf & vbCrLf & "Begin Processing Time " & Date.Now.ToString
            Dim toAddress As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            Dim subject As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = strSubject, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            Dim message As New JalneVan.Conditions.LiteralTerm With {.LiteralValue = strMessage, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            ' Unlike the other e-mails in this class, no Order is set on this SendEmail.
            Dim sendEmail As New SendEmail With {.Subject = subject, .Body = message}
            sendEmail.Context = Me.Context
            sendEmail.ToEmail = toAddress
            sendEmail.Execute()
        End If
    End Sub

    ''' <summary>
    ''' Returns the route ID that the NotRoutedBy filters compare against: the route's own ID for
    ''' PublishedProcess and Regular routes, the latest published revision's route ID for Process
    ''' routes, and 0 for other types or any failure.
    ''' </summary>
    Private Function GetPublishedProcessID(processRoute As Route) As Integer
        Dim returnRouteID As Integer
        Try
            Dim latestRoute As Route
            Dim latestPublishedRoute As Route = Nothing
            ' Process routes are reloaded by ID, so the type check and the revisions come from the
            ' stored copy, not the passed object.
            If processRoute.RouteType = FBEnumerations.RouteType.Process Then
                latestRoute = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, processRoute.RouteID)
                If latestRoute.RouteType = FBEnumerations.RouteType.Process Then
                    ' Revisions are filled without diagrams; only the latest published revision's
                    ' PublishedRouteID is needed.
                    latestRoute.Revisions.Filter.LoadDiagram = False
                    latestRoute.Revisions.Fill()
                    latestPublishedRoute = Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, latestRoute.Revisions.GetLatestPublishedRevision.PublishedRouteID)
                Else
                    ' If the stored copy is no longer a Process route, its own ID is used.
                    latestPublishedRoute = latestRoute
                End If
            ElseIf processRoute.RouteType = FBEnumerations.RouteType.PublishedProcess Or processRoute.RouteType = FBEnumerations.RouteType.Regular Then
                Return processRoute.RouteID
            End If
            ' For a type outside the three handled ones latestPublishedRoute is still Nothing, so
            ' this line throws and the Catch returns 0; a Nothing processRoute ends the same way
            ' at the first type test.
            returnRouteID = latestPublishedRoute.RouteID
        Catch ex As Exception
            returnRouteID = 0
        End Try
        Return returnRouteID
    End Function

End Class
End Namespace
