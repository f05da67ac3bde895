' Shared helpers on FBFunctions for routing and processing work. They walk Windows Forms control
' trees, move template and route-revision files to and from a DocumentTransfer web service, and
' run ABBYY OCR. They also poll OCR status on a timer, decide whether a newly added document gets
' the project's new-document route, write routing context variables and look up IDs and process
' owners. Server exchanges download or upload through WebClient and use a temporary folder named
' after FBGuid. OCR progress goes out through the AutoOCRMessage event, and the poller shares the
' retry counter m_OCRRetries with SwitchOffPollingTimer. Failures in the transfer and OCR methods
' are rethrown wrapped in FBException with ErrorCodes.Error_None.
#Region "Imports"

Imports System.ComponentModel
Imports System.IO
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Xml
Imports JalneVan.Actions
Imports JalneVan.Conditions
Imports System.Net
Imports System.Web
Imports System.Management
Imports JalneVan.Interface.Ocr
Imports System.Threading
Imports Core.Extensions

#End Region

Partial Public Class FBFunctions

#Region "Member Variables"
#End Region

    ''' <summary>
    ''' Returns the enum value's Description attribute text, or its plain name when it has none. It
    ''' reflects on the field whose name is the value's ToString and reads only the first
    ''' DescriptionAttribute found. A member marked Description("Pending Review") yields "Pending
    ''' Review"; an unmarked member yields its own name.
    ''' </summary>
    Public Shared Function GetEnumDescription(ByVal EnumConstant As [Enum]) As String
        Dim fi As System.Reflection.FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
        ' GetCustomAttributes with inherit False returns an empty array when no
        ' DescriptionAttribute is declared, which sends execution to the Else branch.
        Dim attr As DescriptionAttribute() = CType(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

        If attr.Length > 0 Then
            Return attr(0).Description
        Else
            Return EnumConstant.ToString()
        End If
    End Function

    ''' <summary>
    ''' Depth-first, parent-before-children walk that appends every control whose runtime type is
    ''' exactly ctrlType. Derived types do not match, because Is compares Type objects for identity.
    ''' The caller's list is filled in place and returned, so passing the same list to several calls
    ''' accumulates results.
    ''' </summary>
    Friend Shared Function FindControlRecursive(ByVal list As List(Of Control), ByVal parent As Control, ByVal ctrlType As Type) As List(Of Control)
        ' A Nothing parent ends that branch of the walk and leaves the list unchanged.
        If parent Is Nothing Then Return list
        If (parent.[GetType]() Is ctrlType) Then list.Add(parent)
        For Each ctl As Control In parent.Controls
            FindControlRecursive(list, ctl, ctrlType)
        Next

        Return list
    End Function

    ''' <summary>
    ''' Collects the parent and every descendant into the caller's list, but stops at any TermUC
    ''' child so neither it nor its contents are added. The root itself is added even when it is a
    ''' TermUC, since the exclusion test applies only to children.
    ''' </summary>
    Friend Shared Function FindAllControlsExceptTermUCs(ByVal list As List(Of Control), ByVal parent As Control) As List(Of Control)
        If parent Is Nothing Then Return list
        If TypeOf parent Is Control Then
            list.Add(parent)
        End If
        For Each ctl As Control In parent.Controls
            ' Skipping the recursive call prunes the whole TermUC subtree, not just the TermUC
            ' control.
            If Not TypeOf (ctl) Is JalneVan.Conditions.TermUC Then
                FindAllControlsExceptTermUCs(list, ctl)
            End If
        Next

        Return list
    End Function

    ''' <summary>
    ''' Disables every control under parent, parent included, whose exact type appears in ctrlTypes.
    ''' A fresh list is made for each type so that one type's matches are not counted again for the
    ''' next.
    ''' </summary>
    Friend Shared Sub DisableControls(ByVal parent As Control, ByVal ctrlTypes As List(Of Type))
        For Each ctltype As Type In ctrlTypes
            Dim ctrls As New List(Of Control)

            For Each ctrl As Control In FindControlRecursive(ctrls, parent, ctltype)
                ctrl.Enabled = False
            Next
        Next
    End Sub

    ''' <summary>
    ''' Certificate validation callback in the RemoteCertificateValidationCallback shape. It accepts
    ''' a server certificate only when the SSL policy check reported no errors, and ignores sender,
    ''' cert and chain.
    ''' </summary>
    Friend Shared Function RemoteCertificateValidate(ByVal sender As Object, ByVal cert As X509Certificate, ByVal chain As X509Chain, ByVal [error] As SslPolicyErrors) As Boolean
        Return [error] = SslPolicyErrors.None
    End Function


    Public Shared Function FillTemplates(ByVal ProjectID As Long, ByVal Site As String, ByVal FBGuid As String, Optional ByVal IsDocumentType As Boolean = False) As TemplateCollection

        Dim TemplateColl As New TemplateCollection
        Try
            'Setting the URL for the rest call to export document tpes and templates..
            Dim requestURL As String = "{0}Process/DocumentTransfer.svc/ExportTemplates?ProjectID={1}&FBGuid={2}&IsDocumentType={3}"
            ' The Boolean is formatted by String.Format as "True" or "False" in the query string.
            requestURL = String.Format(requestURL, Site, ProjectID.ToString, FBGuid, IsDocumentType)
            Dim SubFolderName As String = UI.Viewers.UIFunctions.GetTempFolder
            ' The guid folder is appended to the temp path as a plain string and ends in a
            ' backslash, so file names can be concatenated straight onto it.
            SubFolderName = SubFolderName + FBGuid.ToString + "\"
            If Not Directory.Exists(SubFolderName) Then
                Directory.CreateDirectory(SubFolderName)
            End If

            Dim TargetFile As String = String.Empty
            ' The file extension follows the content: templates.fbt6 for templates and
            ' templates.fbdt6 for document types.
            If IsDocumentType = False Then
                TargetFile = SubFolderName + "templates.fbt6"
            Else
                TargetFile = SubFolderName + "templates.fbdt6"

            End If
            Dim WC As New WebClient
            WC.DownloadFile(requestURL, TargetFile)
            ' The empty TemplateColl created above is used only to supply the target type for
            ' Deserialize; the result replaces it.
            TemplateColl = DirectCast(Deserialize(TargetFile, TemplateColl.GetType), TemplateCollection)

            ' The folder, with anything else in it, is removed only once download and
            ' deserialization have succeeded. An exception skips straight to the Catch.
            If Directory.Exists(SubFolderName) Then
                Directory.Delete(SubFolderName, True)
            End If
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
        Return TemplateColl

    End Function

    ''' <summary>
    ''' Uploads a local template file to the DocumentTransfer ImportTemplates endpoint. ProjectID
    ''' and FBGuid are path segments, and the last segment selects the format: FBT6 when
    ''' TemplateType is False, FBDT6 otherwise. WebClient.UploadFile sends the file with the default
    ''' POST method. WebURL must end with a slash, because the path is appended directly.
    ''' </summary>
    Public Shared Sub ImportTemplates(ByVal TemplateFullPath As String, ByVal WebURL As String, ByVal ProjectID As Long, ByVal FBGuid As String, Optional ByVal TemplateType As Boolean = False)

        Try
            'Setting the URL for the rest call to import document types and templates..
            Dim requestURL As String
            If TemplateType = False Then
                requestURL = "{0}Process/DocumentTransfer.svc/ImportTemplates/{1}/{2}/FBT6"
            Else
                requestURL = "{0}Process/DocumentTransfer.svc/ImportTemplates/{1}/{2}/FBDT6"
            End If

            requestURL = String.Format(requestURL, WebURL, ProjectID.ToString, FBGuid)
            Dim WC As New WebClient
            WC.UploadFile(requestURL, TemplateFullPath)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs ABBYY OCR on one document with the chosen deskew, despeckle and rotation options, then
    ''' reports success and closing through AutoOCRMessage. The engine name is compared after
    ''' trimming and upper-casing, so " abbyy" passes. That check sits outside the Try, so its
    ''' FBException reaches the caller without being wrapped again.
    ''' </summary>
    Public Shared Sub OCRDocument(ByVal D As Document, Optional ByVal OCREngineType As String = "ABBYY", Optional ByVal Deskew As Boolean = True, Optional ByVal Despeckle As Boolean = True, Optional ByVal AutoRotate As Boolean = True)

        If Not OCREngineType.ToUpper.Trim.Equals("ABBYY") Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Invalid OCR engine."), Nothing)
        End If

        Try
            Dim Engine As FBOCRA = New FBOCRA()

            ' The not-loaded check applies only when the extension is found by a case-sensitive
            ' substring search of "TIF,TIFF,PDF". For example, "PDF" triggers it but "pdf" does
            ' not. And evaluates both operands, so IsEngineLoaded is read even when the extension
            ' would not matter.
            If Not Engine.IsEngineLoaded And "TIF,TIFF,PDF".Contains(D.Extension) Then
                Throw New Exception("Unable to load OCR engine. Please make sure ABBYY engine is installed.")
            End If

            Engine.ApplyDeskew = Deskew
            Engine.ApplyDespeckle = Despeckle
            Engine.ApplyRotation = AutoRotate
            ' CleanUpEngine runs in a Finally, so the engine is cleaned up even when OCRDocument
            ' throws. That exception then reaches the outer Catch and is wrapped.
            Try
                Engine.OCRDocument(D)
            Finally
                Engine.CleanUpEngine()
            End Try
            ' -1 marks a message that is not tied to a retry count. The 500 ms sleep blocks the
            ' calling thread between the success text and the AUTOCLOSE signal.
            RaiseEvent AutoOCRMessage("OCR Successfull.", -1)
            Threading.Thread.Sleep(500)
            RaiseEvent AutoOCRMessage("AUTOCLOSE", -1)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Sub

    Public Shared Function GetFESInterruptUrlList(ByVal FBBusiness As Business.Standard) As List(Of String)

        Dim FESUrlList As New List(Of String)
        FBBusiness.Servers.Fill()

        For Each Rec As Server In FBBusiness.Servers
            FESUrlList.Add("http://" & Rec.MachineName & ":4642/interrupt/poke")
        Next


        Return FESUrlList

    End Function

    ''' <summary>
    ''' Tick handler for a Windows Forms timer whose Tag holds an AutomationEvent. Each tick counts
    ''' a retry and reloads the event. When the event ended today and its routed item points at
    ''' DocumentIDToPoll, it checks the OCR status of every document in the master document's set.
    ''' Counting from zero, ticks 1 to 11 raise retry messages 1 to 11. The 12th tick finds
    ''' m_OCRRetries at 11, above 10, and stops the timer with the maximum-retries message.
    ''' </summary>
    Private Shared Sub CheckOCRStatus(ByVal sender As Object, ByVal e As EventArgs)
        ' DirectCast throws if sender is some other non-null type; a Nothing sender leaves tmr
        ' Nothing and the handler does nothing beyond the retry-limit branch.
        Dim tmr As System.Windows.Forms.Timer = DirectCast(sender, System.Windows.Forms.Timer)
        If m_OCRRetries > 10 Then
            'Reached maximum retry attempts for checking OCRing, will simply exit..
            RaiseEvent AutoOCRMessage("Document Pending OCR - Maximum Retrials Exceeded.", m_OCRRetries)
            If Not tmr Is Nothing Then
                tmr.Stop()
                tmr.Dispose()
            Else
                Exit Sub
            End If
            Exit Sub
        End If
        If Not tmr Is Nothing Then
            ' A timer without a Tag does no work and does not increment the retry count.
            If Not tmr.Tag Is Nothing Then
                m_OCRRetries = m_OCRRetries + 1
                RaiseEvent AutoOCRMessage("Document Pending OCR - Retry: " & m_OCRRetries.ToString, m_OCRRetries)
                Dim FBBusiness As Business.Standard

                ' The Tag event is used only to reach its business parent and its
                ' AutomationEventID. The event is then fetched again through GetObjectItem, and a
                ' Nothing result ends the tick.
                Dim anAE As AutomationEvent = CType(tmr.Tag, AutomationEvent)
                FBBusiness = CType(anAE.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                anAE = DirectCast(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.AutomationEvent, anAE.AutomationEventID), AutomationEvent)
                If Not anAE Is Nothing Then
                    ' Only the date part of EndTime is compared with today's date.
                    If anAE.EndTime.Date = Today.Date Then
                        Dim ThisRoutedItem As RoutedItem = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, anAE.RoutedItemID), RoutedItem)

                        ' The routed object's ID must equal the shared DocumentIDToPoll; otherwise
                        ' this tick ends with the timer still running.
                        If ThisRoutedItem IsNot Nothing AndAlso ThisRoutedItem.RoutedObjectID = DocumentIDToPoll Then
                            Dim MasterDoc As Document = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, ThisRoutedItem.RoutedObjectID), Document)

                            If MasterDoc IsNot Nothing Then
                                If Not MasterDoc.DocSet.Filled Then MasterDoc.DocSet.Fill()
                                Dim blnOCRSuccess As Boolean = True

                                ' blnOCRSuccess starts True and becomes False only for an
                                ' Indexing_OCRError document. That case stops and disposes the
                                ' timer, resets the counter and leaves the loop, so the success
                                ' block below is skipped. Documents in Indexing_OCR have their
                                ' Words filled; other statuses are passed over.
                                For Each ADoc As Document In MasterDoc.DocSet
                                    If ADoc.Status = FBEnumerations.DocumentStatus.Indexing_OCR Then
                                        blnOCRSuccess = True
                                        ADoc.Words.Fill()
                                    ElseIf ADoc.Status = FBEnumerations.DocumentStatus.Indexing_OCRError Then
                                        'If OCRing Error, need to stop the timer then quit for time being..
                                        blnOCRSuccess = False
                                        tmr.Stop()
                                        tmr.Dispose()
                                        m_OCRRetries = 0
                                        Exit For
                                    End If
                                Next
                                ' The counter is reset before the messages are raised, so the
                                ' "performed" message carries 0. Both outcomes end with "DONE",
                                ' and the choice between them depends only on whether the master
                                ' document has any words after a refill.
                                If blnOCRSuccess = True Then
                                    tmr.Stop()
                                    tmr.Dispose()
                                    m_OCRRetries = 0
                                    If MasterDoc.Words.Count = 0 Then
                                        'Ensuring OCR Text is filled, maybe wordcol in filling was set to false during document fill..
                                        MasterDoc.Words.Fill()
                                    End If

                                    If MasterDoc.Words.Count > 0 Then
                                        'We have succcessfully completed OCR and it has returned some text..
                                        RaiseEvent AutoOCRMessage("OCR has been performed on the Document.", m_OCRRetries)
                                        RaiseEvent AutoOCRMessage("DONE", -1)
                                    Else
                                        RaiseEvent AutoOCRMessage("OCR Unsuccessfull.", -1)
                                        RaiseEvent AutoOCRMessage("DONE", -1)
                                    End If


                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Cancels polling from outside the tick handler: it stops and disposes the shared polling
    ''' timer, resets the retry count and raises "Cancelling.." followed by AUTOCLOSE. Nothing
    ''' happens when no timer is set.
    ''' </summary>
    Public Shared Sub SwitchOffPollingTimer()
        If tmrPollingOCRStatus IsNot Nothing Then
            RaiseEvent AutoOCRMessage("Cancelling..", -1)
            tmrPollingOCRStatus.Stop()
            tmrPollingOCRStatus.Dispose()
            m_OCRRetries = 0
            RaiseEvent AutoOCRMessage("AUTOCLOSE", -1)
        End If
    End Sub

    ''' <summary>
    ''' Decides whether ThisDoc should take the project's NewDocRoute, where 0 means no route.
    ''' Every_Page routes each document in the file from ThisDoc's ID upward and returns.
    ''' Every_Document routes only when no other non-master document in the file was created within
    ''' the last 30 seconds. The remaining action routes only when ThisDoc is the first active
    ''' document by ID. Any exception while deciding cancels the route silently.
    ''' </summary>
    Public Shared Sub ProjectLevelRouting(ByVal ParentProj As Project, ByVal ParentFile As File, ByVal ThisDoc As Document)
        'Will perform a project level route --
        Dim blnTemp As Boolean
        If ParentProj IsNot Nothing Then
            If ParentProj.NewDocRoute <> 0 Then
                blnTemp = True
                Try
                    If ParentProj.NewDocRouteAction = FBEnumerations.DocumentRouteAction.Every_Page Then
                        'Route every document of the file from this document on
                        If ParentFile IsNot Nothing Then
                            ParentFile.Documents.Fill()
                            For Each ADoc As Document In ParentFile.Documents
                                ' ThisDoc is included by the >= test and is routed here, not by
                                ' the Route call at the end, because of the Return below.
                                If ADoc.DocumentID >= ThisDoc.DocumentID Then
                                    ADoc.Route(ParentProj.NewDocRoute)
                                End If
                            Next
                        End If
                        Return
                    ElseIf ParentProj.NewDocRouteAction = FBEnumerations.DocumentRouteAction.Every_Document Then
                        'Perform the rerouting for every document imported, but only once.
                        If ParentFile IsNot Nothing Then
                            ParentFile.Documents.Fill()
                            Dim MostRecentDocCreateDate As DateTime = DateTime.MinValue
                            For Each ADoc As Document In ParentFile.Documents
                                'Get the most recently added document, other than masterdoc, that has been created
                                'we will only route the current document if the timestamp is most recent..
                                'close enough in time, to accomodate the diff and time taken to add stapled masterdoc

                                If Not ADoc.IsMasterSheet And Not ADoc.DocumentID = ThisDoc.DocumentID Then
                                    If ADoc.DateCreated > MostRecentDocCreateDate Then
                                        MostRecentDocCreateDate = ADoc.DateCreated
                                    End If
                                End If
                                ' Inside the Every_Document branch this condition is always true,
                                ' so the 30-second check runs on every pass using the maximum
                                ' found so far. Once any earlier-checked document is recent, the
                                ' route stays cancelled.
                                If ParentProj.NewDocRouteAction <> FBEnumerations.DocumentRouteAction.First_Document_In_File Then
                                    ' Compare greater than zero means the newest other document
                                    ' was created after now minus 30 seconds. A sibling created 10
                                    ' seconds ago cancels the route; siblings all older than 30
                                    ' seconds let it through.
                                    Dim DocCreateTolerance As DateTime = DateTime.Now.AddSeconds(-30)
                                    'Only If this document is most recent do we allow a route..
                                    If DateTime.Compare(MostRecentDocCreateDate, DocCreateTolerance) > 0 Then blnTemp = False
                                End If

                            Next
                        Else
                            blnTemp = False
                        End If

                    Else
                        'Route the document newdocroute<>0 and newdocrouteaction=JalneVan.DocumentRouteAction.First_Document_In_File
                        'Perform the rerouting for every document imported, but only once.
                        If ParentFile IsNot Nothing Then
                            Dim FBBusiness As Business.Standard
                            ' The file is wired to its business object, and a separate collection
                            ' is filtered to the file's active documents sorted by ascending
                            ' DocumentID. For active IDs 12, 15 and 20 with ThisDoc 15,
                            ' FileDocs(0) is 12, so no route. An empty result leaves blnTemp True
                            ' and the document is routed.
                            FBBusiness = CType(ParentFile.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                            FBBusiness.WireObject(ParentFile)
                            Dim FileDocs As New DocumentCollection
                            FileDocs.Filter.Status = FBEnumerations.DocumentStatus.Active
                            FileDocs.Filter.Sort = "DocumentID asc"
                            FileDocs.Filter.FileID = ParentFile.FileID
                            FBBusiness.WireCollection(FileDocs)
                            FileDocs.Fill()
                            If FileDocs.Count > 0 Then
                                If ThisDoc.DocumentID <> FileDocs(0).DocumentID Then
                                    'This document is not the first document in the file
                                    blnTemp = False  ' moving this document to first or last will not trigger reroute
                                End If
                            End If
                        Else
                            blnTemp = False
                        End If
                    End If
                Catch ex As Exception
                    ' Errors are not rethrown; the only effect is that no route happens.
                    blnTemp = False
                End Try
                'Re-routing here, for client imports..
                If blnTemp = True Then
                    'Performing the reroute here.....{ Duplicated} also in the EXECParser.execute()
                    'destination workflow invoke code
                    ThisDoc.Route(ParentProj.NewDocRoute)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Variant of the project-level route decision used from the indexing viewer. Every_Page routes
    ''' only ThisDoc. Every_Document compares DateFiled rather than DateCreated, once after the
    ''' loop. The remaining action counts the file's documents across the current, deleted and
    ''' recycled sets and routes only when exactly one exists. It then also applies the 30-second
    ''' creation check unless the action is First_Document_In_File.
    ''' </summary>
    Public Shared Sub ProjectLevelRoutingForIndexingViewer(ByVal ParentProj As Project, ByVal ParentFile As File, ByVal ThisDoc As Document)
        'Will perform a project level route --
        Dim blnTemp As Boolean
        If ParentProj IsNot Nothing Then
            If ParentProj.NewDocRoute <> 0 Then
                blnTemp = True
                Try
                    If ParentProj.NewDocRouteAction = FBEnumerations.DocumentRouteAction.Every_Page Then
                        blnTemp = True
                    ElseIf ParentProj.NewDocRouteAction = FBEnumerations.DocumentRouteAction.Every_Document Then
                        'Perform the rerouting for every document imported, but only once.
                        If ParentFile IsNot Nothing Then
                            ParentFile.Documents.Fill()
                            Dim MostRecentDocFiledDate As DateTime = DateTime.MinValue
                            For Each ADoc As Document In ParentFile.Documents
                                'Get the most recently added document, other than masterdoc, that has been created
                                'we will only route the current document if the timestamp is most recent..
                                'close enough in time, to accomodate the diff and time taken to add stapled masterdoc
                                If Not ADoc.IsMasterSheet And Not ADoc.DocumentID = ThisDoc.DocumentID Then
                                    ' Within the Every_Document branch this equality cannot hold,
                                    ' so it never clears blnTemp here.
                                    If ParentProj.NewDocRouteAction = FBEnumerations.DocumentRouteAction.First_Document_In_File Then
                                        'Only first document will be routed..
                                        blnTemp = False
                                    End If
                                    If ADoc.DateFiled > MostRecentDocFiledDate Then
                                        MostRecentDocFiledDate = ADoc.DateFiled
                                    End If
                                End If
                            Next
                            If ParentProj.NewDocRouteAction <> FBEnumerations.DocumentRouteAction.First_Document_In_File Then
                                Dim DocCreateTolerance As DateTime = DateTime.Now.AddSeconds(-30)
                                'Only If this document is most recent do we allow a route..
                                If (MostRecentDocFiledDate > DocCreateTolerance) Then blnTemp = False
                            End If
                        Else
                            blnTemp = False
                        End If

                    Else
                        'Route the document newdocroute<>0 and newdocrouteaction=JalneVan.DocumentRouteAction.First_Document_In_File
                        'Perform the rerouting for every document imported, but only once.
                        If ParentFile IsNot Nothing Then
                            ParentFile.Documents.Fill()
                            Dim MostRecentDocCreateDate As DateTime = DateTime.MinValue
                            For Each ADoc As Document In ParentFile.Documents
                                'Get the most recently added document, other than masterdoc, that has been created
                                'we will only route the current document if the timestamp is most recent..
                                'close enough in time, to accomodate the diff and time taken to add stapled masterdoc
                                If Not ADoc.IsMasterSheet And Not ADoc.DocumentID = ThisDoc.DocumentID Then
                                    ' The newest creation time among other non-master documents is
                                    ' gathered here for the 30-second check after the counting
                                    ' below.
                                    If ADoc.DateCreated > MostRecentDocCreateDate Then
                                        MostRecentDocCreateDate = ADoc.DateCreated
                                    End If
                                End If
                            Next

                            Dim FBBusiness As Business.Standard
                            FBBusiness = CType(ParentFile.FindParent(FBEnumerations.ObjectType.Business), Business.Standard)
                            FBBusiness.WireObject(ParentFile)

                            ' The first pass uses whatever filter the file's Documents collection
                            ' already holds, with ClearOnFill set. Its results are copied into
                            ' FileDocs before the filter is replaced.
                            ParentFile.Documents.Filter.ClearOnFill = True
                            ParentFile.Documents.Fill()
                            Dim FileDocs As New DocumentCollection
                            For Each ADoc As Document In ParentFile.Documents
                                FileDocs.Add(ADoc)
                            Next
                            ParentFile.Documents.Filter.ClearOnFill = True
                            ' Replacing the filter with a new DocumentFilter for Deleted, and
                            ' below for Recycled, leaves ParentFile.Documents holding the recycled
                            ' set with a Recycled filter when this method returns.
                            ParentFile.Documents.Filter = New Filter.DocumentFilter
                            ParentFile.Documents.Filter.Status = FBEnumerations.DocumentStatus.Deleted
                            ParentFile.Documents.Fill()
                            For Each ADoc As Document In ParentFile.Documents
                                FileDocs.Add(ADoc)
                            Next
                            ParentFile.Documents.Filter.ClearOnFill = True
                            ParentFile.Documents.Filter = New Filter.DocumentFilter
                            ParentFile.Documents.Filter.Status = FBEnumerations.DocumentStatus.Recycled
                            ParentFile.Documents.Fill()
                            For Each ADoc As Document In ParentFile.Documents
                                FileDocs.Add(ADoc)
                            Next

                            ' The count spans all three fills. A file holding ThisDoc plus one
                            ' deleted document counts 2 and is not routed, while a lone document
                            ' counts 1 and is. An empty total leaves blnTemp as it was.
                            If FileDocs.Count > 0 Then
                                If FileDocs.Count > 1 Then
                                    'This document is not the first document in the file
                                    blnTemp = False  ' moving this document to first or last will not trigger reroute
                                Else
                                    'Indexing on the first and only document, remains..
                                    blnTemp = True
                                End If
                            End If
                            ' This 30-second check is skipped only for First_Document_In_File; any
                            ' other action reaching this branch is still held back by a recent
                            ' sibling.
                            If ParentProj.NewDocRouteAction <> FBEnumerations.DocumentRouteAction.First_Document_In_File Then
                                Dim DocCreateTolerance As DateTime = DateTime.Now.AddSeconds(-30)
                                'Only If this document is most recent do we allow a route..
                                If (MostRecentDocCreateDate > DocCreateTolerance) Then blnTemp = False
                            End If
                        Else
                            blnTemp = False
                        End If
                    End If
                Catch ex As Exception
                    blnTemp = False
                End Try
                'Re-routing here, for client imports..
                If blnTemp = True Then
                    'Performing the reroute here.....{ Duplicated} also in the EXECParser.execute()
                    'destination workflow invoke code
                    ThisDoc.Route(ParentProj.NewDocRoute)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets a routing variable through a SetVariable action run with ExecuteDiagnostics rather than
    ''' Execute. ContextIndex is fixed at 7, the value SetContextVariable gives RoutePath, whatever
    ''' ContextObject holds. The reference object and the five key groups are passed through
    ''' unchanged.
    ''' </summary>
    Public Shared Sub SetDiagnosticsContextVariable(ByVal VarName As String, ByVal Msg As String,
                                    ByVal ContextObject As FBEnumerations.ObjectType, ByVal Context As RoutingRuleContext,
                                    ByVal ReferenceObjectType As FBEnumerations.ObjectType, ByVal ReferenceObjectID As Long,
                                    ByVal KeyGroup1 As String, ByVal KeyGroup2 As String, ByVal KeyGroup3 As String,
                                    ByVal KeyGroup4 As String, ByVal KeyGroup5 As String)

        Dim setVarAction As New SetVariable()
        Dim LHS As New LiteralTerm
        setVarAction.Context = Context
        setVarAction.ContextIndex = 7
        setVarAction.VariableName = VarName
        setVarAction.ReferObjType = ReferenceObjectType
        setVarAction.ReferObjID = ReferenceObjectID
        setVarAction.KeyGroup1 = KeyGroup1
        setVarAction.KeyGroup2 = KeyGroup2
        setVarAction.KeyGroup3 = KeyGroup3
        setVarAction.KeyGroup4 = KeyGroup4
        setVarAction.KeyGroup5 = KeyGroup5

        LHS.Context = Context
        LHS.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
        ' Quotes are doubled first and newlines replaced second, so the quotes inserted around
        ' vbcrlf are not doubled again. Msg `say "hi"`, newline, `bye` becomes `say ""hi""" &
        ' vbcrlf & "bye`. Only Environment.NewLine sequences are replaced; other line breaks stay
        ' as they are.
        LHS.LiteralValue = Msg.Replace("""", """""").Replace(Environment.NewLine, """ & vbcrlf & """)
        setVarAction.Term = LHS
        setVarAction.ExecuteDiagnostics()
    End Sub

    ''' <summary>
    ''' Convenience overload with no reference object: type Any, ID 0 and five empty key groups.
    ''' </summary>
    Public Shared Sub SetContextVariable(VarName As String, Msg As String, ContextObject As FBEnumerations.ObjectType,
                                         ByVal Context As RoutingRuleContext)

        SetContextVariable(VarName, Msg, ContextObject, Context, FBEnumerations.ObjectType.Any, 0, "", "", "", "", "")

    End Sub

    ''' <summary>
    ''' Builds and executes a SetVariable action that stores Msg, as a string literal term, under
    ''' VarName. ContextObject is mapped to an index: RoutedItem 1, User 2, Group 3, Document 4,
    ''' RouteStep 5, Route 6, RoutePath 7 and anything else 0. A Nothing Context is rejected before
    ''' any action is built.
    ''' </summary>
    Public Shared Sub SetContextVariable(VarName As String, Msg As String, ContextObject As FBEnumerations.ObjectType,
                                         ByVal Context As RoutingRuleContext,
                                         ByVal ReferenceObjectType As FBEnumerations.ObjectType, ByVal ReferenceObjectID As Long,
                                         ByVal KeyGroup1 As String, ByVal KeyGroup2 As String, ByVal KeyGroup3 As String,
                                         ByVal KeyGroup4 As String, ByVal KeyGroup5 As String)
        If Context Is Nothing Then Throw New ArgumentNullException("Context cannot be null")
        Dim SetVarAction As New SetVariable()
        Dim LHS As New LiteralTerm
        SetVarAction.Context = Context

        Select Case ContextObject
            Case FBEnumerations.ObjectType.Document
                SetVarAction.ContextIndex = 4
            Case FBEnumerations.ObjectType.Route
                SetVarAction.ContextIndex = 6
            Case FBEnumerations.ObjectType.RouteStep
                SetVarAction.ContextIndex = 5
            Case FBEnumerations.ObjectType.RoutedItem
                SetVarAction.ContextIndex = 1
            Case FBEnumerations.ObjectType.RoutePath
                SetVarAction.ContextIndex = 7
            Case FBEnumerations.ObjectType.User
                SetVarAction.ContextIndex = 2
            Case FBEnumerations.ObjectType.Group
                SetVarAction.ContextIndex = 3
            Case Else
                SetVarAction.ContextIndex = 0
        End Select

        SetVarAction.VariableName = VarName
        SetVarAction.ReferObjType = ReferenceObjectType
        SetVarAction.ReferObjID = ReferenceObjectID
        SetVarAction.KeyGroup1 = KeyGroup1
        SetVarAction.KeyGroup2 = KeyGroup2
        SetVarAction.KeyGroup3 = KeyGroup3
        SetVarAction.KeyGroup4 = KeyGroup4
        SetVarAction.KeyGroup5 = KeyGroup5
        LHS.Context = Context
        LHS.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
        ' Same escaping as the diagnostics version: doubled quotes, then newlines turned into `" &
        ' vbcrlf & "` joins.
        LHS.LiteralValue = Msg.Replace("""", """""").Replace(Environment.NewLine, """ & vbcrlf & """)
        SetVarAction.Term = LHS
        SetVarAction.Execute()
    End Sub

    ''' <summary>
    ''' Downloads the route revisions for RevisionID from the ExportRevisions endpoint and
    ''' deserializes them into a ProcessRouteRevisionCollection. The file is saved as
    ''' RouteRevisions.xml in the temp subfolder named after FBGuid, the same folder FillTemplates
    ''' uses and deletes, and the folder is removed after a successful read. Site must end with a
    ''' slash.
    ''' </summary>
    Public Shared Function FillProcessRevisions(ByVal RevisionID As Long, ByVal Site As String, ByVal FBGuid As String) As ProcessRouteRevisionCollection

        Dim ProcessRevisions As New ProcessRouteRevisionCollection
        Try
            'Setting the URL for the rest call to export route revisions..
            Dim requestURL As String = "{0}Process/DocumentTransfer.svc/ExportRevisions?RevisionID={1}&FBGuid={2}"
            requestURL = String.Format(requestURL, Site, RevisionID.ToString, FBGuid)
            Dim SubFolderName As String = UI.Viewers.UIFunctions.GetTempFolder
            SubFolderName = SubFolderName + FBGuid.ToString + "\"
            If Not Directory.Exists(SubFolderName) Then
                Directory.CreateDirectory(SubFolderName)
            End If

            Dim TargetFile As String = SubFolderName + "RouteRevisions.xml"

            Dim WC As New WebClient
            WC.DownloadFile(requestURL, TargetFile)
            ProcessRevisions = DirectCast(Deserialize(TargetFile, ProcessRevisions.GetType), ProcessRouteRevisionCollection)

            If Directory.Exists(SubFolderName) Then
                Directory.Delete(SubFolderName, True)
            End If
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
        Return ProcessRevisions

    End Function

    ''' <summary>
    ''' Classifies a save for the change log: a Setting always counts as Edit; otherwise ID 0 means
    ''' Add, a positive ID means Edit and a negative ID gives Unknown. A Nothing Sender fails the
    ''' TypeOf test and then throws at Sender.ID.
    ''' </summary>
    Public Shared Function GetSaveActivityType(Sender As Base) As FBEnumerations.ChangeLogType
        If TypeOf Sender Is Setting Then
            Return FBEnumerations.ChangeLogType.Edit
        Else
            If Sender.ID = 0 Then
                Return FBEnumerations.ChangeLogType.Add
            ElseIf Sender.ID > 0 Then
                Return FBEnumerations.ChangeLogType.Edit
            Else
                Return FBEnumerations.ChangeLogType.Unknown
            End If
        End If
    End Function

    Public Shared Function GetProcessUserName(ByVal processID As Integer) As String
        Dim Query As String = "Select * from Win32_Process Where ProcessID = " & Chr(34) & processID & Chr(34)
        Using searcher As New ManagementObjectSearcher(Query)
        Using ManObjCol As ManagementObjectCollection = searcher.Get()
        For Each P As ManagementObject In ManObjCol
            Using P
            Dim Info() As String = New String() {String.Empty, String.Empty}
            ' GetOwner writes the user name into Info(0) and the domain into Info(1); a return
            ' value of 0 means success.
            Dim RetVal1 As Integer = Convert.ToInt32(P.InvokeMethod("GetOwner", Info))
            If RetVal1 = 0 Then
                ' Returning inside the Using blocks still disposes the object, collection and
                ' searcher.
                Return Info(1) + "\" + Info(0)
            End If
            End Using
        Next
        End Using
        End Using

        Return "NO OWNER"
    End Function

    ''' <summary>
    ''' Returns the ID of a known business object by testing its type in order; the first matching
    ''' TypeOf wins. A business object gives 0, as do Nothing and any type not listed, so 0 does not
    ''' tell them apart. A new type is supported by adding a line before the final Return 0, placed
    ''' above any base type it derives from.
    ''' </summary>
    Public Shared Function GetObjectID(Obj As Object) As Long
        'This will be the interface to return the ID of any object
        'generic enough to ADD new Types to it without
        'having to change the CCodes
        If TypeOf Obj Is Annotation Then Return CType(Obj, Annotation).ID
        If TypeOf Obj Is Business.BaseBusiness Then Return 0
        If TypeOf Obj Is Project Then Return CType(Obj, Project).ID
        If TypeOf Obj Is Group Then Return CType(Obj, Group).ID
        If TypeOf Obj Is User Then Return CType(Obj, User).ID
        If TypeOf Obj Is File Then Return CType(Obj, File).ID
        If TypeOf Obj Is Document Then Return CType(Obj, Document).ID
        If TypeOf Obj Is Archive Then Return CType(Obj, Archive).ID
        If TypeOf Obj Is Audit Then Return CType(Obj, Audit).ID
        If TypeOf Obj Is Batch Then Return CType(Obj, Batch).ID
        If TypeOf Obj Is Box Then Return CType(Obj, Box).ID
        If TypeOf Obj Is CAR Then Return CType(Obj, CAR).ID
        If TypeOf Obj Is ChecklistItem Then Return CType(Obj, ChecklistItem).ID
        If TypeOf Obj Is Checkout Then Return CType(Obj, Checkout).ID
        If TypeOf Obj Is Divider Then Return CType(Obj, Divider).ID
        If TypeOf Obj Is DocLocation Then Return CType(Obj, DocLocation).ID
        If TypeOf Obj Is DocumentComment Then Return CType(Obj, DocumentComment).ID
        If TypeOf Obj Is DocumentRel Then Return CType(Obj, DocumentRel).ID
        If TypeOf Obj Is DocumentSec Then Return CType(Obj, DocumentSec).ID
        If TypeOf Obj Is DocumentSig Then Return CType(Obj, DocumentSig).ID
        If TypeOf Obj Is Eform Then Return CType(Obj, Eform).ID
        If TypeOf Obj Is EformData Then Return CType(Obj, EformData).ID
        If TypeOf Obj Is EformDetail Then Return CType(Obj, EformDetail).ID
        If TypeOf Obj Is ExtraData Then Return CType(Obj, ExtraData).ID
        If TypeOf Obj Is Field Then Return CType(Obj, Field).ID
        If TypeOf Obj Is ChecklistDef Then Return CType(Obj, ChecklistDef).ID
        If TypeOf Obj Is FileLabel Then Return CType(Obj, FileLabel).ID
        If TypeOf Obj Is ProjectLabel Then Return CType(Obj, ProjectLabel).ID
        If TypeOf Obj Is Monitor Then Return CType(Obj, Monitor).ID
        If TypeOf Obj Is Overlay Then Return CType(Obj, Overlay).ID
        If TypeOf Obj Is Page Then Return CType(Obj, Page).ID
        If TypeOf Obj Is Reason Then Return CType(Obj, Reason).ID
        If TypeOf Obj Is Report Then Return CType(Obj, Report).ID
        If TypeOf Obj Is ReportParm Then Return CType(Obj, ReportParm).ID
        If TypeOf Obj Is Request Then Return CType(Obj, Request).ID
        If TypeOf Obj Is Route Then Return CType(Obj, Route).ID
        If TypeOf Obj Is RouteStep Then Return CType(Obj, RouteStep).ID
        If TypeOf Obj Is RouteStepTask Then Return CType(Obj, RouteStepTask).ID
        If TypeOf Obj Is RouteStepChecklist Then Return CType(Obj, RouteStepChecklist).ID
        If TypeOf Obj Is RouteStepFieldUpdate Then Return CType(Obj, RouteStepFieldUpdate).ID
        If TypeOf Obj Is Separator Then Return CType(Obj, Separator).ID
        If TypeOf Obj Is Stamp Then Return CType(Obj, Stamp).ID
        If TypeOf Obj Is RoutedItem Then Return CType(Obj, RoutedItem).ID
        If TypeOf Obj Is ExtendedProperty Then Return CType(Obj, ExtendedProperty).ID
        If TypeOf Obj Is Server Then Return CType(Obj, Server).ID
        If TypeOf Obj Is Setting Then Return CType(Obj, Setting).ID
        If TypeOf Obj Is Scope Then Return CType(Obj, Scope).ID
        If TypeOf Obj Is Plugin Then Return CType(Obj, Plugin).ID
        If TypeOf Obj Is Vendor Then Return CType(Obj, Vendor).ID
        If TypeOf Obj Is EformProcess Then Return CType(Obj, EformProcess).ID
        If TypeOf Obj Is EformProcessStep Then Return CType(Obj, EformProcessStep).ID
        If TypeOf Obj Is EformGroup Then Return CType(Obj, EformGroup).ID
        If TypeOf Obj Is FormCategory Then Return CType(Obj, FormCategory).ID
        If TypeOf Obj Is Word Then Return CType(Obj, Word).ID
        If TypeOf Obj Is Widget Then Return CType(Obj, Widget).ID
        If TypeOf Obj Is ServerGroup Then Return CType(Obj, ServerGroup).ID
        If TypeOf Obj Is AutomationEvent Then Return CType(Obj, AutomationEvent).ID
        If TypeOf Obj Is RoutePath Then Return CType(Obj, RoutePath).ID
        If TypeOf Obj Is Template Then Return CType(Obj, Template).ID
        Return 0
    End Function
End Class
