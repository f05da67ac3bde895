' Runs OCR over a routed document and its docset relatives as a routing-rule action. Execute makes
' sure the shared OCR engine exists and is loaded, and runs a stored procedure to gather the
' documents to process. It converts any document that carries a delayed docset role into a docset,
' then hands the whole collection to the engine. While the engine works it calls back into
' SaveWords, SetReloadPath, DocumentDone, DocumentFailed and ResetDocument; these handlers are
' attached just before processing and detached in Execute's outer Finally. The reload folder set
' by SetReloadPath is read afterwards to load engine output from disk, and the docset-parent map
' lets DocumentDone update each parent once.
Imports System.Net
Imports JalneVan.FBEnumerations


Namespace Actions
    ''' <summary>
    ''' The docset-parent map is an instance field, so entries added during one Execute call and not
    ''' removed by DocumentDone stay for later calls on the same instance.
    ''' </summary>
    Public Class OCRAction
        Inherits Action

        ''' <summary>
        ''' Copied onto the engine's FullTextSearching just before ProcessDocument.
        ''' </summary>
        Private m_FullTextSearching As Boolean = True
        ''' <summary>
        ''' Used as CalculateWords whenever Execute creates a new engine, and copied again just
        ''' before ProcessDocument, replacing the True set in the preview loop.
        ''' </summary>
        Private m_PointAndClickSupport As Boolean = True
        ''' <summary>
        ''' Controls AllowSaveBinaryData on docset children and reloaded documents, is the first
        ''' argument of the parent save after conversion, and, together with the AutoIndex route,
        ''' decides whether engine output is reloaded from disk.
        ''' </summary>
        Private m_OverwriteDocument As Boolean = True
        ''' <summary>
        ''' Empty until the engine raises FB_SetReloadPath. Reload paths are built as folder &amp;
        ''' DocumentID &amp; "." &amp; Extension, so folder "C:\out\", ID 42 and extension "pdf"
        ''' give "C:\out\42.pdf".
        ''' </summary>
        Private m_OCRReloadPath As String = String.Empty
        ''' <summary>
        ''' Maps a docset GUID string to its parent's DocumentID. Adds are guarded by ContainsKey,
        ''' so the first parent registered for a GUID wins, and DocumentDone removes an entry after
        ''' updating that parent.
        ''' </summary>
        Private m_DocSetParents As New Dictionary(Of String, Integer)

        Public Property FullTextSearching As Boolean
            Get
                Return m_FullTextSearching
            End Get
            Set(value As Boolean)
                m_FullTextSearching = value
            End Set
        End Property

        Public Property PointAndClickSupport As Boolean
            Get
                Return m_PointAndClickSupport
            End Get
            Set(value As Boolean)
                m_PointAndClickSupport = value
            End Set
        End Property

        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return My.Resources.ARR_OCRAction_16
            End Get
        End Property

        ''' <summary>
        ''' Shown as the label text on the configuration control.
        ''' </summary>
        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "This action will OCR a document."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return "OCR Action"
            End Get
        End Property

        Public Property OverwriteDocument() As Boolean
            Get
                Return m_OverwriteDocument
            End Get
            Set(value As Boolean)
                m_OverwriteDocument = value
            End Set
        End Property

        ''' <summary>
        ''' Lists that display this action therefore show "OCR Action".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0}", ShortDescription)
        End Function

        ''' <summary>
        ''' Validates the context before building the control. The control only displays the
        ''' description, and ConfigSave reads nothing back from it.
        ''' </summary>
        Public Overrides Function ConfigScreen() As UserControl
            ValidateContext(ShortDescription)

            Dim uc As New OCRActionUC

            uc.Label1.Text = LongDescription

            Return uc
        End Function

        ''' <summary>
        ''' Returns True for any control without reading values from it, so the option properties
        ''' keep their current values.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Always reports the action as valid and leaves message unchanged.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' On success this returns Normal after reloading Context.Document and Context.File. On any
        ''' exception that reaches the outer Catch, the context document and its docset are put in
        ''' error status, the lock-content report runs, and the exception is rethrown, so the caller
        ''' gets the exception and no result. The outer Finally detaches the engine handlers and
        ''' cleans up the engine on both paths.
        ''' </summary>
        Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
            Try

                Console.WriteLine("Starting OCR Action")

                ValidateContext(ShortDescription)

                ' Thrown inside the outer Try, so a missing routed item still goes through the
                ' outer Catch and marks the context document as an error before rethrowing.
                If Context.RoutedItem Is Nothing Then
                    Throw New Exception(My.Resources.Routing_Rules_String9 & "-OCR Action: " & My.Resources.Routing_Rules_String19)
                End If

                ' Holds the FB_DelayDocSetRole property of the document currently in the
                ' conversion loop; it is reassigned for each document.
                Dim backupProp As ExtendedProperty = Nothing

                ' Docs receives parent documents from the report's second table, and Originaldocs
                ' collects everything the engine will process.
                Dim Docs As New DocumentCollection
                Dim Originaldocs As New DocumentCollection

                ' A missing engine is replaced with one that deskews, despeckles and rotates, with
                ' word calculation taken from PointAndClickSupport, and a warning is logged.
                If Context.Business.OCREngine Is Nothing Then
                    EventLog.WriteEntry("OCR Action", "OCREngine was nothing.", EventLogEntryType.Warning)
                    Context.Business.OCREngine = New FBOCRA With {
                        .ApplyDeskew = True,
                        .ApplyDespeckle = True,
                        .ApplyRotation = True,
                        .CalculateWords = PointAndClickSupport}
                End If

                ' Runs after the null check, so it also covers an engine just created there: an
                ' engine that reports IsEngineLoaded False is replaced with the same settings.
                If Not Context.Business.OCREngine.IsEngineLoaded Then
                    Context.Business.OCREngine = New FBOCRA With {
                        .ApplyDeskew = True,
                        .ApplyDespeckle = True,
                        .ApplyRotation = True,
                        .CalculateWords = PointAndClickSupport}
                    EventLog.WriteEntry("OCR Action", "Created New FREngine. Engine was not loaded.", EventLogEntryType.Information)
                End If

                ' Engine logging to a fixed file starts only when the "Beta" setting equals
                ' "6100".
                If Context.Business.Settings.GetPropertyValue("Beta") = "6100" Then
                    Context.Business.OCREngine.StartLogging("C:\FREngine.log", True)
                End If

                ' Both collections are wired to the business object before any documents are
                ' populated into or added to them.
                Context.Business.WireCollection(Originaldocs)
                Context.Business.WireCollection(Docs)

                Dim status As Integer

                ' The intended status is 520 for AutoIndex routes and 510 for all others. It is
                ' sent to the stored procedure and later assigned to every converted docset child.
                If Context.Route.ParentRouteType = RouteType.AutoIndex Then
                    status = 520
                Else
                    status = 510
                End If

                Try
                    ' The stored procedure gets the context DocumentID, the intended status and a
                    ' property key built from the route type name; for example, AutoIndex yields
                    ' "AutoIndex_DocIDs".
                    Dim R As New Report("Update OCR Status", "FBReport_UpdateOCRStatus", CommandType.StoredProcedure, ReportLevel.LevelCustom)
                    Dim rp As ReportParm

                    rp = R.ReportParms.AddNew
                    rp.Name = "ContextDocID"
                    rp.Value = CStr(Context.Document.DocumentID)

                    rp = R.ReportParms.AddNew
                    rp.Name = "IntendedStatus"
                    rp.Value = CStr(status)

                    rp = R.ReportParms.AddNew
                    rp.Name = "LookForPropertyKey"
                    rp.Value = String.Format("{0}_DocIDs", Context.Route.ParentRouteType.ToString)

                    Context.Business.WireObject(R)

                    R.Run()

                    ' The first result table fills Originaldocs on every route type.
                    If R.DataSet IsNot Nothing Then
                        Originaldocs.Populate(R.DataSet)
                    End If

                    ' Only AutoOCR and AutoIndex routes read a second result table, and they treat
                    ' its rows as parent documents.
                    If Context.Route.ParentRouteType = RouteType.AutoOCR Or Context.Route.ParentRouteType = RouteType.AutoIndex Then
                        If Not R.DataSet Is Nothing Then
                            If R.DataSet.Tables.Count > 1 Then
                                Dim dt As DataTable = R.DataSet.Tables(1)
                                If Not dt Is Nothing Then
                                    Dim origDataSet As New DataSet

                                    ' A DataTable can belong to only one DataSet, so a copy is
                                    ' added instead of the table itself.
                                    origDataSet.Tables.Add(dt.Copy)

                                    'so a little explanation. This routing rule is executed for each document.
                                    'But then we remove the other documents from the package and continue on with them if we are using
                                    'FR. So, the last docset guid would have all the parent docs and add them to the m_docSetParents
                                    'but to reduce collisions, only add them if we are in look for parent mode
                                    Docs.Populate(origDataSet)

                                    ' Registers each parent under its docset GUID unless that GUID
                                    ' is already present, so DocumentDone can later update the
                                    ' parent.
                                    For Each Parent As Document In Docs
                                        If Not m_DocSetParents.ContainsKey(Parent.DocSetGUID.ToString) Then
                                            m_DocSetParents.Add(Parent.DocSetGUID.ToString, Parent.DocumentID)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' A failure while fetching is logged against the context document with 90015,
                    ' and Execute continues with whatever the two collections hold at that point.
                    MarkDocumentAsError(90015, ex, Context.Document)
                End Try

                '*************************************************************************************/
                'Modify the backup sub, parents should not have a backup prop just the active backup */
                '*************************************************************************************/
                For Each theDoc As Document In Docs
                    ' Each document is handled in its own Try. A failure marks only that document
                    ' as an error and takes it out of Originaldocs, and the Finally block always
                    ' drops its docset children, binary data and words.
                    Try
                        theDoc.ExtendedProperties.Fill()

                        ' Only documents that carry FB_DelayDocSetRole are converted; the others
                        ' are left unchanged and are not added to Originaldocs here.
                        backupProp = theDoc.ExtendedProperties.OfType(Of ExtendedProperty).FirstOrDefault(Function(x) x.PropertyKey = "FB_DelayDocSetRole")
                        If backupProp IsNot Nothing Then
                            ' Conversion happens only while the context document has no docset
                            ' members loaded.
                            If Context.Document.DocSet.Count = 0 Then
                                'so this methods assumption is that all docs being passed in are parents
                                theDoc.DocSetRole = Convert.ToInt16(backupProp.PropertyValue)
                                ' The document receives a fresh docset GUID and is saved with
                                ' OverrideLock before its file name is resolved.
                                theDoc.DocSetGUID = Guid.NewGuid
                                theDoc.Save(False, DocumentSaveStyle.OverrideLock)

                                ' Passed to GetDocumentFileName along with the document. Any file
                                ' at this path, or at strFileName, is deleted in the unlink step
                                ' below.
                                Dim unIncludePDFPath As String = String.Empty

                                ' The context document's extension is read here and used only for
                                ' the unlink check at the end of this branch.
                                Dim UnIncludeCurrentExt As String = Context.Document.Extension

                                Dim strFileName As String = Context.Business.GetDocumentFileName(theDoc, unIncludePDFPath)

                                'so this was indexed as not indexed so when converting to a docset it recreated the PDFs.
                                'Don't know if this is desired or not, but at the moment we want to hold onto the created pdfs.
                                theDoc.PopulateDocument()
                                ' The content is populated first so that ConvertToDocSet works on
                                ' the loaded document. The call gets the role just set, 300, True
                                ' and the route type.
                                theDoc.ConvertToDocSet(theDoc.DocSetRole, 300, True, Context.Route.ParentRouteType)

                                ' The list test is a case-sensitive substring search, so on
                                ' AutoIndex routes an extension of "PDF" keeps the parent out of
                                ' Originaldocs while "pdf" does not; only the children are then
                                ' OCRed.
                                If Context.Route.ParentRouteType = RouteType.AutoIndex AndAlso "PDF,DOC,DOCX,XLS,XLSX".Contains(theDoc.Extension) Then
                                    'dont do anything we do not want to add the item to the collection
                                Else
                                    'No font-end set/unlink page concerns, just add
                                    Originaldocs.Add(theDoc)
                                End If

                                ' Each new child takes the intended status and the parent's
                                ' creator, and its binary-save flag follows OverwriteDocument. It
                                ' is saved and queued for the engine.
                                For Each doc As Document In theDoc.DocSet
                                    If status > 0 Then doc.Status = status
                                    doc.UserCreated = theDoc.UserCreated
                                    doc.AllowSaveBinaryData = OverwriteDocument
                                    Context.Business.SaveObjectItem(doc)

                                    Originaldocs.Add(doc)
                                Next

                                ' Parents enter Indexing_TemplateMatch here. If the later engine
                                ' block throws, its catch returns documents still in this status
                                ' to Unindexed.
                                theDoc.Status = FBEnumerations.DocumentStatus.Indexing_TemplateMatch
                                theDoc.Save(m_OverwriteDocument, FBEnumerations.DocumentSaveStyle.OverrideLock)
                                theDoc.Words.Sync() 'this should insert all the words as empty

                                ' Registers the converted parent under its new GUID so that
                                ' DocumentDone updates it when a document from that docset
                                ' finishes.
                                If Not m_DocSetParents.ContainsKey(theDoc.DocSetGUID.ToString) Then
                                    m_DocSetParents.Add(theDoc.DocSetGUID.ToString, theDoc.DocumentID)
                                End If

                                ' Deleted only after conversion succeeds; if an earlier step
                                ' throws, the property stays on the document.
                                If backupProp IsNot Nothing Then backupProp.Delete()

                                'Only do the following if using FR as OCR Engine and this document was indexed as not indexed we need to 
                                'remove the page and unlink concerns.
                                If "PDF,DOC,DOCX,XLS,XLSX".Contains(UnIncludeCurrentExt) AndAlso Context.Document.DocSetRole = DocSetRole.FirstDoc_Included Then
                                    ' Errors while deleting these files are ignored, so the
                                    ' conversion still counts as successful.
                                    Try
                                        If System.IO.File.Exists(strFileName) Then System.IO.File.Delete(strFileName)
                                        If System.IO.File.Exists(unIncludePDFPath) Then System.IO.File.Delete(unIncludePDFPath)
                                    Catch
                                    End Try
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        'since we failed remove from the collection so that we preserve the original paradigm
                        MarkDocumentAsError(90010, ex, theDoc)
                        ' MarkDocumentAsError restores Context.Document before returning, so later
                        ' steps that read Context.Document still see the original document.
                        Originaldocs.Remove(theDoc)
                    Finally
                        ' Runs for converted and unconverted documents alike, so no parent in Docs
                        ' keeps children, bytes or words after this loop.
                        theDoc.DocSet.Clear()
                        theDoc.DocSet.Dispose()

                        theDoc.BinaryData = Nothing
                        theDoc.Words.Clear()
                    End Try
                Next

                Try

                    ' When nothing was collected, the engine is not run and no handlers are
                    ' attached. The RemoveHandler calls in the outer Finally then have nothing to
                    ' remove, which Visual Basic allows.
                    If Originaldocs.Count > 0 Then
                        Context.Business.WireCollection(Originaldocs)

                        'For preview links, mainly for outlook and notes clients
                        For Each d As Document In Originaldocs
                            ' Loads content for any document that has no bytes, so the engine has
                            ' data for each document.
                            If d.BinaryData Is Nothing Then
                                d.PopulateDocument()
                            End If
                            ' This value is overwritten by m_PointAndClickSupport before
                            ' ProcessDocument runs.
                            Context.Business.OCREngine.CalculateWords = True
                        Next

                        ' The handlers are attached before ProcessDocument so that callbacks
                        ' raised during processing reach this instance.
                        AddHandler Context.Business.OCREngine.FB_SaveWords, AddressOf SaveWords
                        AddHandler Context.Business.OCREngine.FB_SetReloadPath, AddressOf SetReloadPath
                        AddHandler Context.Business.OCREngine.FB_DocumentDone, AddressOf DocumentDone
                        AddHandler Context.Business.OCREngine.FB_DocumentFailed, AddressOf DocumentFailed
                        AddHandler Context.Business.OCREngine.FB_ResetDocument, AddressOf ResetDocument

                        Console.WriteLine("Starting OCR Engine")

                        Context.Business.OCREngine.FullTextSearching = m_FullTextSearching
                        Context.Business.OCREngine.CalculateWords = m_PointAndClickSupport
                        Context.Business.OCREngine.ParentRouteType = Context.Route.ParentRouteType

                        ' ProcessDocument raises the callbacks synchronously from the point of
                        ' view of this code. CleanUpEngine runs here and again in the outer
                        ' Finally.
                        Context.Business.OCREngine.ProcessDocument(Originaldocs)
                        Context.Business.OCREngine.CleanUpEngine()

                        Console.WriteLine("Cleaning up OCR Engine")
                    End If

                    ' Engine output is reloaded when overwriting is on, or on every AutoIndex
                    ' route even with overwriting off.
                    If m_OverwriteDocument OrElse Context.Route.ParentRouteType = RouteType.AutoIndex Then
                        For Each D As Document In Originaldocs
                            Try

                                'This is not part of the reliablity move. This was necessary because the the current
                                'document must populate the created PDF on the file system. But the File object's current is
                                'populated with the documents parent for performance reasons. So we add the current path
                                'of the file object to the path to access the created pdf.
                                Dim filePath As String
                                ' Built from the folder last reported through SetReloadPath; for
                                ' example, a folder of "D:\ocr\", ID 7 and extension "tif" give
                                ' "D:\ocr\7.tif".
                                filePath = m_OCRReloadPath & D.DocumentID.ToString & "." & D.Extension

                                'recorded 4/20/2020
                                'added 4/28/2020 because migrate to docset process was not filling fro the db forcing fb lock exception
                                Dim currentDocSetGuid As Guid = D.DocSetGUID

                                ' When the file has a page it is loaded, and the binary-save flag
                                ' follows OverwriteDocument. On AutoIndex with overwriting off,
                                ' the file is loaded but its bytes are not saved. Without a page,
                                ' no binary data is saved.
                                If FBImageUtility.HasPage(filePath) Then
                                    D.AllowSaveBinaryData = m_OverwriteDocument
                                    D.LoadFromDisk(filePath)
                                Else
                                    D.AllowSaveBinaryData = False
                                End If

                                ' The GUID read before LoadFromDisk is assigned back, so the
                                ' record is saved with the docset GUID it had before loading.
                                D.DocSetGUID = currentDocSetGuid
                                D.SaveStyle = DocumentSaveStyle.OverrideLock
                                Context.Business.SaveObjectItem(D)
                            Catch ex As Exception
                                ' A reload failure marks only that document with 90005, and the
                                ' loop continues with the rest.
                                MarkDocumentAsError(90005, ex, D)
                            End Try
                        Next
                    End If
                Catch ex As Exception
                    ' Any failure in the engine or reload block returns documents still in
                    ' Indexing_TemplateMatch to Unindexed. This catch does not rethrow, so Execute
                    ' goes on to return Normal.
                    For Each theDoc As Document In Originaldocs
                        If theDoc.Status = DocumentStatus.Indexing_TemplateMatch Then
                            theDoc.Status = DocumentStatus.Unindexed
                            theDoc.Save(False, DocumentSaveStyle.OverrideLock)
                        End If
                    Next
                Finally
                    Try
                        Dim tempDirectory = UI.Viewers.UIFunctions.GetTempFolder
                        ' The temp folder is deleted recursively, and any error is ignored.
                        IO.Directory.Delete(tempDirectory, True)
                    Catch
                    End Try
                End Try
            Catch ex As Exception
                Console.WriteLine("Error Executing OCR Action - " & ex.Message)
                ' The returned GUID is both logged with the error and shown to users as the
                ' ErrorID in the failure messages below.
                Dim ErrID As String = GenerateError(90005, ex.ToString)
                Dim EnterPriseServerName As String = Context.Dictionary("ENTERPRISE_SERVER_NAME")
                EventLog.WriteEntry("OCR Action", ex.Message, EventLogEntryType.[Error])
                FBFunctions.SetContextVariable("FBAUTOMATION_FAILUREMESSAGE", String.Format("There was an error during the OCR Process. For more information view the {0} log file for {1} and search for ErrorID {2}", Now.Date.ToShortDateString, EnterPriseServerName, ErrID), FBEnumerations.ObjectType.Document, Context)
                ' Documents still in Indexing_OCR only get an error status. All other documents
                ' also get the error text in their full text, and their docset is filled first if
                ' it is not loaded.
                If Context.Document.Status = FBEnumerations.DocumentStatus.Indexing_OCR Then
                    Context.Document.Status = GetDocStatusOnError()
                    For Each doc As Document In Context.Document.DocSet
                        doc.Status = GetDocStatusOnError()
                        If Not doc.DocumentSigs.Filled Then
                            ' Signatures here are filtered by document and Active status and
                            ' loaded through GetCollection.
                            doc.DocumentSigs.Filter.DocumentID = doc.DocumentID
                            doc.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                            Context.Business.GetCollection(doc.DocumentSigs)
                        End If

                        Dim restRept As New Report
                        restRept.Name = "FBREPORT_OCRSetLockedDocsContent"
                        restRept.Source = "FBREPORT_OCRSetLockedDocsContent"

                        ' Choices are checked in order: locked gives 0, active signatures give 1,
                        ' a declared record gives 2, and any other document is simply saved. A
                        ' document that is locked and also signed therefore gets 0.
                        restRept.ReportParms.Add(New ReportParm("@DocumentID", "", FBEnumerations.ReportParmType.Number, 0, doc.DocumentID))

                        If doc.LockedBy > 0 Then
                            restRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 0))
                            Context.Business.WireObject(restRept)
                            restRept.Run()
                        ElseIf doc.DocumentSigs.Count > 0 Then
                            restRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 1))
                            Context.Business.WireObject(restRept)
                            restRept.Run()
                        ElseIf doc.IsRecordDeclared = 1 Then
                            restRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 2))
                            Context.Business.WireObject(restRept)
                            restRept.Run()
                        Else
                            doc.Save()
                        End If
                    Next
                Else
                    Context.Document.FullText = String.Format("There was an error during the OCR Process. For more information view the {0} log file for {1} and search for ErrorID {2}", Now.Date.ToShortDateString, EnterPriseServerName, ErrID)

                    'reliability move 
                    'error doc moves so put it in error status
                    Context.Document.Status = GetDocStatusOnError()

                    ' The docset is filled only when it is not loaded already, so members loaded
                    ' earlier are not fetched again.
                    If Not Context.Document.DocSet.Filled Then Context.Document.DocSet.Fill()
                    For Each doc As Document In Context.Document.DocSet
                        doc.FullText = String.Format("There was an error during the OCR Process. For more information view the {0} log file for {1} and search for ErrorID {2}", Now.Date.ToShortDateString, EnterPriseServerName, ErrID)
                        doc.Status = GetDocStatusOnError()
                        If Not doc.DocumentSigs.Filled Then
                            ' This branch filters signatures by the JalneVan type and Active
                            ' status and fills them directly.
                            doc.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                            doc.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                            doc.DocumentSigs.Fill()
                        End If

                        Dim restRept As New Report
                        restRept.Name = "FBREPORT_OCRSetLockedDocsContent"
                        restRept.Source = "FBREPORT_OCRSetLockedDocsContent"

                        restRept.ReportParms.Add(New ReportParm("@DocumentID", "", FBEnumerations.ReportParmType.Number, 0, doc.DocumentID))

                        If doc.LockedBy > 0 Then
                            restRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 0))
                            Context.Business.WireObject(restRept)
                            restRept.Run()
                        ElseIf doc.DocumentSigs.Count > 0 Then
                            restRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 1))
                            Context.Business.WireObject(restRept)
                            restRept.Run()
                        ElseIf doc.IsRecordDeclared = 1 Then
                            restRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 2))
                            Context.Business.WireObject(restRept)
                            restRept.Run()
                        Else
                            doc.Save()
                        End If
                    Next
                End If
                ' After its docset members, the context document goes through the same signature,
                ' lock and record checks.
                If Not Context.Document.DocumentSigs.Filled Then
                    Context.Document.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                    Context.Document.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                    Context.Document.DocumentSigs.Fill()
                End If

                Dim thisDocumentRept As New Report
                thisDocumentRept.Name = "FBREPORT_OCRSetLockedDocsContent"
                thisDocumentRept.Source = "FBREPORT_OCRSetLockedDocsContent"

                thisDocumentRept.ReportParms.Add(New ReportParm("@DocumentID", "", FBEnumerations.ReportParmType.Number, 0, Context.Document.DocumentID))

                If Context.Document.LockedBy > 0 Then
                    thisDocumentRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 0))
                    Context.Business.WireObject(thisDocumentRept)
                    thisDocumentRept.Run()
                ElseIf Context.Document.DocumentSigs.Count > 0 Then
                    thisDocumentRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 1))
                    Context.Business.WireObject(thisDocumentRept)
                    thisDocumentRept.Run()
                ElseIf Context.Document.IsRecordDeclared = 1 Then
                    thisDocumentRept.ReportParms.Add(New ReportParm("@LockedorSigned", "", FBEnumerations.ReportParmType.Number, 0, 2))
                    Context.Business.WireObject(thisDocumentRept)
                    thisDocumentRept.Run()
                Else
                    Context.Document.Save()
                End If

                ' A bare Throw rethrows the original exception with its stack trace, so the Return
                ' at the end is never reached on this path.
                Throw
            Finally
                ' Runs on success and on failure, so handlers from one run cannot fire during a
                ' later run on the shared engine.
                RemoveHandler Context.Business.OCREngine.FB_SaveWords, AddressOf SaveWords
                RemoveHandler Context.Business.OCREngine.FB_SetReloadPath, AddressOf SetReloadPath
                RemoveHandler Context.Business.OCREngine.FB_DocumentDone, AddressOf DocumentDone
                RemoveHandler Context.Business.OCREngine.FB_DocumentFailed, AddressOf DocumentFailed
                RemoveHandler Context.Business.OCREngine.FB_ResetDocument, AddressOf ResetDocument
                Context.Business.OCREngine.CleanUpEngine()
            End Try

            Dim TempFolder = UI.Viewers.UIFunctions.GetTempFolder
            Try
                If System.IO.Directory.Exists(TempFolder) Then
                    ' Reached only on success. This non-recursive delete throws if the folder is
                    ' not empty, and that error is ignored.
                    System.IO.Directory.Delete(TempFolder)
                End If
            Catch
            End Try

            ' Context.Document and Context.File are reloaded from the store, so later rules see
            ' what the callbacks saved. The file is reloaded only when it has a positive ID.
            Context.Document = CType(Context.Business.GetObjectItem(ObjectType.Document, Context.Document.DocumentID), Document)
            If Context.File.FileID > 0 Then
                Context.File = CType(Context.Business.GetObjectItem(ObjectType.File, Context.File.FileID), File)
            End If

            'OCR Action is good
            Return RoutingRuleResult.Normal
        End Function

        ''' <summary>
        ''' The engine calls this once per page. A document with no text and no words first gets a
        ''' 10 by 10 placeholder word at the origin with "No OCR" as its full text. The stored words
        ''' for page p are then replaced with D's current words, and D.Words is emptied.
        ''' </summary>
        Friend Sub SaveWords(ByRef D As Document, p As Integer)
            'If for some reason there is not any full text no words will be reported in SaveWords, but we still should complete the workflow.
            If String.IsNullOrEmpty(D.FullText) AndAlso D.Words.Count = 0 Then
                Dim tempWord As New Word With {
                    .Height = 10,
                    .Left = 0,
                    .buv = "No OCR",
                    .Top = 0,
                    .Width = 10}

                D.FullText = "No OCR"
                D.Words.Add(tempWord)
            End If

            Try
                Dim words As New WordCollection()

                ' All words for the document are loaded, but only those on page p are deleted, so
                ' a call for page 2 leaves page 1's words in place.
                words.Filter.DocumentID = D.ID
                Context.Business.GetCollection(words)

                For Each w As Word In words
                    If w.Page = p Then
                        Context.Business.DeleteObjectItem(w)
                    End If
                Next

                If Context.Business.IsLocal Then
                    ' SiteOCR saves words only for TIFF documents; AutoOCR and AutoIndex always
                    ' save them. On other route types, the old page words are still deleted and
                    ' nothing replaces them.
                    If (Context.Route.ParentRouteType = RouteType.SiteOCR AndAlso D.IsTIFF) Or
                        (Context.Route.ParentRouteType = RouteType.AutoOCR Or Context.Route.ParentRouteType = RouteType.AutoIndex) Then

                        Context.Business.WireCollection(D.Words)
                        For Each w As Word In D.Words
                            ' Each word is stamped with the document ID and page number before it
                            ' is saved.
                            w.DocumentID = D.ID
                            w.Page = p
                            Context.Business.SaveObjectItem(w)
                        Next
                    End If
                Else
                    If (Context.Route.ParentRouteType = RouteType.SiteOCR AndAlso D.IsTIFF) Or
                        (Context.Route.ParentRouteType = RouteType.AutoOCR Or Context.Route.ParentRouteType = RouteType.AutoIndex) Then

                        ' Remote clients upload the serialized words instead of saving them item
                        ' by item. WebURL is joined to the path with no separator, so it must end
                        ' with a slash.
                        Dim binaryData() As Byte = D.Words.Serialize
                        Dim Url As String = "{0}Process/DocumentTransfer.svc/UploadWords/{1}/{2}"
                        Url = String.Format(Url, Context.Business.WebURL(), Context.Business.LoggedInUser.FBGUID, D.DocumentID.ToString())

                        'Create Request Object
                        Dim httpRequest As HttpWebRequest = DirectCast(WebRequest.Create([Url]), HttpWebRequest)
                        httpRequest.ContentType = "text/plain"
                        httpRequest.Method = "POST"
                        httpRequest.KeepAlive = True
                        ' A timeout of -1 means the request waits indefinitely.
                        httpRequest.Timeout = -1 'Infinite
                        httpRequest.AllowWriteStreamBuffering = True

                        ' Write the bytes to the end of your WebRequest Stream
                        Using stream As IO.Stream = httpRequest.GetRequestStream()
                            stream.Write(binaryData, 0, binaryData.Length)
                            ' The body must be fully written and the stream closed, at End Using, before
                            ' GetResponse sends the buffered request.
                        End Using

                        'Get Response
                        Using httpResponse As HttpWebResponse = DirectCast(httpRequest.GetResponse(), HttpWebResponse)
                            ' The status and body are read but not checked. An error status makes
                            ' GetResponse throw a WebException, which is rethrown to the engine.
                            Dim statusCode As Integer = httpResponse.StatusCode
                            Dim respStream As New IO.StreamReader(httpResponse.GetResponseStream)
                            Dim strResults As String = respStream.ReadToEnd

                        End Using
                    End If
                End If

                ' Emptied after every page, so the words saved for this page are not saved again
                ' with the next page.
                D.Words.Clear()
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' AutoIndex documents move to Indexing_OCR and AutoOCR documents to Indexing_Manual.
        ''' SiteOCR and any other route copy the context document's status, and SiteOCR also lets
        ''' the binary data be saved when overwriting is on.
        ''' </summary>
        Friend Sub DocumentDone(ByRef D As Document)
            'recording 5/8/2020
            Dim newStatus As FBEnumerations.DocumentStatus = FBEnumerations.DocumentStatus.Unknown

            Select Case Context.Route.ParentRouteType
                Case RouteType.AutoIndex
                    newStatus = DocumentStatus.Indexing_OCR
                Case RouteType.AutoOCR
                    newStatus = DocumentStatus.Indexing_Manual
                Case RouteType.SiteOCR
                    D.AllowSaveBinaryData = m_OverwriteDocument
                    newStatus = Context.Document.Status
                Case Else
                    newStatus = Context.Document.Status
            End Select

            D.Status = newStatus
            D.SaveStyle = DocumentSaveStyle.OverrideLock
            Context.Business.SaveObjectItem(D)

            'We need to set the status of the parent object here, because Datalink will set all objects to OCR status when this is done- not just OCR pending.
            If m_DocSetParents.ContainsKey(D.DocSetGUID.ToString) Then
                Dim Parent As Document = Context.Business.GetObjectItem(ObjectType.Document, m_DocSetParents(D.DocSetGUID.ToString))
                Parent.Status = newStatus
                Parent.Save(False, DocumentSaveStyle.OverrideLock)
                m_DocSetParents.Remove(D.DocSetGUID.ToString)
            End If
        End Sub

        Friend Sub DocumentFailed(ByRef D As Document)
            ' SiteOCR documents stay Active, with "OCR Failed" as their full text. Documents on
            ' every other route go to Indexing_Error.
            If Context.Route.ParentRouteType = RouteType.SiteOCR Then
                D.Status = DocumentStatus.Active
                D.FullText = "OCR Failed"
                D.AllowSaveBinaryData = m_OverwriteDocument
            Else
                D.Status = DocumentStatus.Indexing_Error
            End If

            D.SaveStyle = DocumentSaveStyle.OverrideLock
            Context.Business.SaveObjectItem(D)
        End Sub

        Friend Sub ResetDocument(ByRef D As Document)
            'recording 8/16/2021 - included if/else structure so that document statuses are handled in the same manner throughout code structure
            If Context.Route.ParentRouteType = RouteType.SiteOCR Then
                D.Status = DocumentStatus.Active
                D.AllowSaveBinaryData = m_OverwriteDocument
                If D.FullText.Equals("OCR Pending") Then D.FullText = String.Empty
            Else
                D.Status = DocumentStatus.Unindexed
            End If

            D.SaveStyle = DocumentSaveStyle.OverrideLock
            Context.Business.SaveObjectItem(D)
        End Sub

        Friend Sub SetReloadPath(ByRef srcPath As String)
            ' A separator is appended so that file names can be concatenated directly;
            ' "C:\ocr\out" becomes "C:\ocr\out\".
            m_OCRReloadPath = srcPath & "\"
        End Sub

        Private Sub SaveBinaryData(ByVal Docs As DocumentCollection)
            ' Files that exist are loaded, and every document is then saved with True as the first
            ' argument. The first exception ends the loop without saving the remaining documents.
            Try
                For Each D As Document In Docs
                    Dim filePath As String = m_OCRReloadPath & D.DocumentID.ToString & "." & D.Extension
                    If IO.File.Exists(filePath) Then
                        D.LoadFromDisk(filePath)
                    End If
                    D.Save(True, DocumentSaveStyle.OverrideLock)
                Next
            Catch ex As Exception
                Dim x As String = String.Empty
            End Try
        End Sub

        'recording 12/13/2021
        Private Function GenerateError(ByVal ErrorNumber As Integer, ByVal ErrMessage As String) As String
            ' A new GUID serves as the error ID. It is logged as "GUID - trimmed message" under
            ' the given error number and returned so the caller can show it to users.
            Dim ERRDESC As String = Guid.NewGuid.ToString
            Context.Business.Error_EventCall(ErrorNumber, String.Format("{0} - {1}", ERRDESC, ErrMessage.Trim), 5)
            Return ERRDESC
        End Function
        ''' <summary>
        ''' Writes the error message and error status to the document and each loaded docset child,
        ''' then saves them with OverrideLock. It sets the automation failure message with theDoc as
        ''' the context document, then restores the previous context document.
        ''' </summary>
        Private Sub MarkDocumentAsError(ByVal ErrorNumber As Integer, ByVal ex As Exception, ByVal theDoc As Document)
            'Write Error to log, not EVENT VIEWER
            Dim ERRDESC As String = GenerateError(ErrorNumber, ex.ToString)

            ' The server name comes from the context dictionary and appears in the failure text
            ' together with the error ID.
            Dim EnterPriseServerName As String = Context.Dictionary("ENTERPRISE_SERVER_NAME")

            EventLog.WriteEntry("OCR Action", ex.Message, EventLogEntryType.[Error])
            theDoc.FullText = String.Format("There was an error during the OCR Process. For more information view the {0} log file for {1} and search for ErrorID {2}", Now.Date.ToShortDateString, EnterPriseServerName, ERRDESC)
            theDoc.Status = GetDocStatusOnError()
            For Each d As Document In theDoc.DocSet
                d.FullText = String.Format("There was an error during the OCR Process. For more information view the {0} log file for {1} and search for ErrorID {2}", Now.Date.ToShortDateString, EnterPriseServerName, ERRDESC)
                d.Status = GetDocStatusOnError()
                d.Save(False, DocumentSaveStyle.OverrideLock)
            Next

            theDoc.Save(False, DocumentSaveStyle.OverrideLock)
            Dim previousDocument As Document = Context.Document
            Context.Document = theDoc

            'set the context variable output of failure message
            FBFunctions.SetContextVariable("FBAUTOMATION_FAILUREMESSAGE", String.Format("There was an error during the OCR Process. For more information view the {0} log file for {1} and search for ErrorID {2}", Now.Date.ToShortDateString, EnterPriseServerName, ERRDESC), FBEnumerations.ObjectType.Document, Context)
            Context.Document = previousDocument

        End Sub

        Private Function GetDocStatusOnError() As FBEnumerations.DocumentStatus
            ' On SiteOCR routes a failed document stays Active. On every other route it goes to
            ' Indexing_OCRError.
            Return If(Context.Route.ParentRouteType = RouteType.SiteOCR, FBEnumerations.DocumentStatus.Active, FBEnumerations.DocumentStatus.Indexing_OCRError)
        End Function
    End Class
End Namespace
