' Runs a routing step that matches the context document against an indexing template, saves the
' resulting file and restamps the document set with that file's indexing. Execute drives the whole
' flow: it validates the context, loads the document set and its words, then calls
' LineFinder.ApplyTemplate. Any exception or error-coded field is recorded through SaveEformData
' and SaveDocWithErrorStatus. On success the file is saved, document-type templates are optionally
' reapplied, and the set is either folded into the context document or stamped member by member
' before project-level routing. Every path returns Normal, so failures surface only through
' document status and a context variable.
Imports JalneVan.Actions
Imports JalneVan.Core.DAL
Imports JalneVan.Ocr
Imports JalneVan.DAL

Namespace Actions
Public Class TemplateMatchAction
    Inherits Action

    Public Overrides ReadOnly Property Image16x16() As Bitmap
        Get
            Return My.Resources.ARR_TemplateMatchAction_16
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "This action will match a document to a template and file the documents with mapped out indexes."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Template Match"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0}", Me.ShortDescription)
    End Function

    ''' <summary>
    ''' Builds a new configuration control each call and shows the long description in its label.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim SA = New TemplateMatchActionUC
        SA.Label1.Text = Me.LongDescription
        Return SA
    End Function

    ''' <summary>
    ''' Accepts any control without reading it, so the two option properties are not changed here.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Copies the file's extracted values onto the context document as eform rows, one per project
    ''' field named "PREIDX_F" plus the field number. For example, field 3 holding "ABC" becomes
    ''' PREIDX_F3 = "ABC". Empty values and values equal to LineFinder.ERRORCODE are stored as "".
    ''' Divider and separator rows come from the file's first document, only when non-empty. If the
    ''' project cannot be loaded, nothing is written.
    ''' </summary>
    Public Sub SaveEformData(file As File)
        Dim eformEntry As EformData

        Dim parentProject As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, file.ProjectID)
        If parentProject IsNot Nothing Then
            Try
                parentProject.Fields.Fill()
                For Each x As Field In parentProject.Fields
                    eformEntry = New EformData
                    eformEntry.DocumentID = Context.Document.DocumentID
                    eformEntry.FieldName = "PREIDX_F" & x.Number.ToString
                    Dim value As String = file.Field(x.Number)
                    ' Checks for empty first so Equals is never called on Nothing.
                    If Not String.IsNullOrEmpty(value) AndAlso Not value.Equals(JalneVan.Business.LineFinder.ERRORCODE) Then
                        eformEntry.FieldValue = file.Field(x.Number).ToString
                    Else
                        eformEntry.FieldValue = ""
                    End If
                    eformEntry.LastUpdated = Date.Now
                    eformEntry.LastUpdatedBy = Context.Business.LoggedInUser.UserID
                    Context.Document.EformData.Add(eformEntry)
                Next
                If file.Documents IsNot Nothing AndAlso file.Documents.Count > 0 Then
                    If Not String.IsNullOrEmpty(file.Documents.Item(0).Divider) Then
                        eformEntry = New EformData
                        eformEntry.DocumentID = Context.Document.DocumentID
                        eformEntry.FieldName = "PREIDX_DIV"
                        eformEntry.FieldValue = file.Documents.Item(0).Divider
                        eformEntry.LastUpdated = Date.Now
                        eformEntry.LastUpdatedBy = Context.Business.LoggedInUser.UserID
                        Context.Document.EformData.Add(eformEntry)
                    End If
                    If Not String.IsNullOrEmpty(file.Documents.Item(0).Separator) Then
                        eformEntry = New EformData
                        eformEntry.DocumentID = Context.Document.DocumentID
                        eformEntry.FieldName = "PREIDX_SEP"
                        eformEntry.FieldValue = file.Documents.Item(0).Separator
                        eformEntry.LastUpdated = Date.Now
                        eformEntry.LastUpdatedBy = Context.Business.LoggedInUser.UserID
                        Context.Document.EformData.Add(eformEntry)
                    End If
                End If
                ' All rows are only added in memory; this single Sync persists them together.
                Context.Document.EformData.Sync()
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Records a failure: the status is saved with OverrideLock so a held lock does not block it,
    ''' and the message goes into the FBAUTOMATION_FAILUREMESSAGE context variable. Every member of
    ''' the document set is then given the same status and a sort order of 0.
    ''' </summary>
    Public Sub SaveDocWithErrorStatus(errorMessage As String, status As FBEnumerations.DocumentStatus)
        Context.Document.Status = status
        Context.Document.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideLock
        Context.Business.SaveObjectItem(Context.Document)
        FBFunctions.SetContextVariable("FBAUTOMATION_FAILUREMESSAGE", errorMessage,
              FBEnumerations.ObjectType.Document, Context)
        If Not Context.Document.DocSet.Filled Then Context.Document.DocSet.Fill()
        For Each fBDocument1 As Document In Context.Document.DocSet

            fBDocument1.SortOrder = 0
            fBDocument1.Status = status
            fBDocument1.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideLock
            fBDocument1.Save()
        Next
    End Sub

    ''' <summary>
    ''' Uses three catch levels. A context failure saves Indexing_TemplateMatchError only if a
    ''' document exists. A failure while applying the template saves Indexing_Error. Any later
    ''' failure falls to the outer catch.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        Try
            ValidateContext(Me.ShortDescription)
            If Context.Document Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-Template Match Error: Document is Null")
        Catch ex As Exception
            If Context.Document IsNot Nothing Then SaveDocWithErrorStatus(ex.Message, FBEnumerations.DocumentStatus.Indexing_TemplateMatchError)
            Return FBEnumerations.RoutingRuleResult.Normal
        End Try

        Try
            If Not Context.Document.DocSet.Filled Then
                ' Full text is prefetched so the concatenation in the FirstDoc_Excluded branch has
                ' text to read.
                Context.Document.DocSet.Filter.PrefetchFullText = True
                Context.Document.DocSet.Fill()
            End If

            Dim file As File = Nothing

            If Context.Document.IsTIFF Then If Not Context.Document.Words.Filled Then Context.Document.Words.Fill()
            Dim IsNewMatch As Boolean = False

            ' Word data is loaded for every set member before the template is applied.
            For Each FBDocument As Document In Context.Document.DocSet
                FBDocument.Words.Fill()
            Next
            ' An empty divider marks a document that has not been matched before; IsNewMatch also
            ' drives the sort-order reset in the FirstDoc_Included loop.
            If Context.Document.Divider.Length = 0 Then IsNewMatch = True
            If IsNewMatch = True Then Context.Document.SortOrder = 0
            ' LineFinder keeps the business context in shared state, so it must be set before
            ' ApplyTemplate is called.
            Business.LineFinder.FBBusiness = Context.Business
            Try
                ' A positive RelProjectID limits matching to that project; otherwise the template
                ' is chosen without a project.
                If Context.Document.RelProjectID > 0 Then
                    file = Business.LineFinder.ApplyTemplate(Context.Document, CInt(Context.Document.RelProjectID))
                Else
                    file = Business.LineFinder.ApplyTemplate(Context.Document)
                End If

                ' When any extracted value equals ERRORCODE, a message is built with one line per
                ' project field that holds the code. It is then thrown so the catch below saves
                ' the eform data and the Indexing_Error status.
                If file IsNot Nothing AndAlso file.Field.Any(Function(s) Not String.IsNullOrEmpty(s) AndAlso s.Equals(Business.LineFinder.ERRORCODE)) Then
                    Dim errorMsg As String = String.Empty
                    Dim parentProject As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, file.ProjectID)
                    If parentProject IsNot Nothing Then
                        parentProject.Fields.Fill()
                        For Each fld As Field In parentProject.Fields
                            Dim value = file.Field(fld.Number)
                            If Not String.IsNullOrEmpty(value) AndAlso value.Equals(Business.LineFinder.ERRORCODE) Then errorMsg += (String.Format(My.Resources.TemplateMatchAction_ExtractValue_ErrorMsg, fld.Name) + Environment.NewLine)
                        Next
                    End If
                    Throw New Exception(errorMsg)
                End If
            Catch ex As Exception
                'Added to save eform when matching fails after applying template
                If file IsNot Nothing Then SaveEformData(file)
                ' The stack trace is appended to the message stored on the document.
                SaveDocWithErrorStatus(ex.Message + ex.StackTrace, FBEnumerations.DocumentStatus.Indexing_Error)
                Return FBEnumerations.RoutingRuleResult.Normal
            End Try
            ' A Nothing file means no template matched and leads to TemplateMatch_NoFileError in
            ' the Else branch.
            If file IsNot Nothing Then
                Dim SaveID As Long
                Try
                    ' set the file status to Quality Control
                    If SendToQualityControl Then file.Status = FBEnumerations.FileStatus.QualityControl
                    SaveID = Context.Business.SaveObjectItem(file)
                Catch ex As Exception
                    ' added save eform when save fails after applying template
                    If file IsNot Nothing Then SaveEformData(file)
                    ' This rethrow is caught by the outer handler, which sets
                    ' Indexing_TemplateMatchError.
                    Throw New Exception(My.Resources.TemplateMatchAction_PartialIndexing_ErrorMsg + ex.Message)
                End Try

                ' Reapplying document templates changes the stored documents, so the set is
                ' cleared and refetched to see the new values.
                If ApplyDocTypeIndexing Then
                    Business.LineFinder.ApplyDocumentTemplate(file.Documents)
                    Context.Document.DocSet.Clear()
                    Context.Document.DocSet.Filter.PrefetchFullText = True
                    Context.Document.DocSet.Fill()
                End If

                ' The set is merged into the context document. It takes the file id, divider and
                ' separator of the file's first document, and every set member is recycled,
                ' deleted and has its words marked for deletion.
                If Context.Document.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Excluded Then

                    ' Added call to set file id of the current document on indexing started
                    Context.Document.FileID = file.FileID
                    Context.Document.Divider = file.Documents(0).Divider
                    Context.Document.Separator = file.Documents(0).Separator
                    Context.Document.Save()

                    Context.Document.DocSet.Clear()
                    Context.Document.DocSet.Filter.PrefetchFullText = True
                    Context.Document.DocSet.Fill()
                    Dim fullText As New System.Text.StringBuilder
                    For Each fBDocument As Document In Context.Document.DocSet
                        ' The context document's extension decides for every member, and Contains
                        ' is a substring test on the list, so "DOC" and "XLS" both match.
                        If ("PDF,DOC,DOCX,XLS,XLSX").Contains(Context.Document.Extension.ToUpper()) Then fullText.Append(fBDocument.FullText & " ")
                        ' The Recycled status is saved before Delete is called.
                        fBDocument.Status = FBEnumerations.DocumentStatus.Recycled
                        fBDocument.Save()
                        fBDocument.Delete()
                        If Not fBDocument.Words.Filled Then fBDocument.Words.Fill()
                        For Each word As Word In fBDocument.Words
                            word.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                        Next
                        fBDocument.Words.Sync()
                    Next
                    If ("PDF,DOC,DOCX,XLS,XLSX").Contains(Context.Document.Extension.ToUpper()) Then Context.Document.FullText = fullText.ToString().Trim()

                    If SendToQualityControl Then
                        Context.Document.Status = FBEnumerations.DocumentStatus.QualityControl
                    Else
                        Context.Document.Status = FBEnumerations.DocumentStatus.Active
                    End If
                    Context.Document.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideLock
                    Context.Business.SaveObjectItem(Context.Document)

                    ' Save the pages according to doc type.
                ElseIf Context.Document.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included Then
                    ' The context document's own words are deleted. Every set member gets the file
                    ' id and status, and also the first document's separator and divider unless
                    ' document-type indexing already set them. One DocSet.Sync persists all of it.
                    If Not Context.Document.Words.Filled Then Context.Document.Words.Fill()
                    For Each word As Word In Context.Document.Words
                        word.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                    Next
                    Context.Document.Words.Sync()

                    For Each fBDocument As Document In Context.Document.DocSet
                        ' Sort order is reset only for a first-time match, so a rematch keeps the
                        ' existing ordering.
                        If IsNewMatch = True Then fBDocument.SortOrder = 0
                        If Not ApplyDocTypeIndexing Then fBDocument.Separator = file.Documents.Item(0).Separator
                        If Not ApplyDocTypeIndexing Then fBDocument.Divider = file.Documents.Item(0).Divider
                        If SendToQualityControl Then
                            fBDocument.Status = FBEnumerations.DocumentStatus.QualityControl
                        Else
                            fBDocument.Status = FBEnumerations.DocumentStatus.Active
                        End If
                        fBDocument.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideLock
                        fBDocument.FileID = file.FileID
                    Next
                    Context.Document.DocSet.Sync()
                End If

                ' Routing is skipped for files without a project and for files sent to Quality
                ' Control.
                If file.ProjectID > 0 AndAlso file.Status <> FBEnumerations.FileStatus.QualityControl Then
                    Dim project As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, file.ProjectID)
                    Dim conversionRoutingLevel As Integer = 0
                    ' A blank IndexingQueueConversion setting counts as 0, and a non-numeric value
                    ' throws into the outer catch.
                    If Not String.IsNullOrWhiteSpace(Context.Business.Settings.GetPropertyValue("IndexingQueueConversion")) Then
                        conversionRoutingLevel = System.Convert.ToInt32(Context.Business.Settings.GetPropertyValue("IndexingQueueConversion"))
                    End If

                    ' With 3 documents and the setting at 0, routing runs three times, once per
                    ' document; with the setting at 1 it runs once, for the context document.
                    If Context.Document.DocSet.Count > 1 And conversionRoutingLevel <> 1 Then
                        ' The ids are captured first and each document is reloaded fresh, then
                        ' disposed after routing.
                        Dim documentIds As List(Of Long) = (From d As Document In Context.Document.DocSet
                                                            Select d.DocumentID).ToList()
                        Dim newDocument As New Document
                        For Each documentId As Long In documentIds
                            newDocument = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Document, documentId)
                            ' Call method by passing each document object
                            FBFunctions.ProjectLevelRouting(project, file, newDocument)
                            newDocument.Dispose()
                        Next
                    Else
                        ' Call method by using current context document
                        FBFunctions.ProjectLevelRouting(project, file, Context.Document)
                    End If
                End If
                Return FBEnumerations.RoutingRuleResult.Normal
            Else
                SaveDocWithErrorStatus(My.Resources.TemplateMatch_NoFileError, FBEnumerations.DocumentStatus.Indexing_TemplateMatchError)
                Return FBEnumerations.RoutingRuleResult.Normal

            End If
        Catch ex As Exception
            SaveDocWithErrorStatus(ex.Message + ex.StackTrace, FBEnumerations.DocumentStatus.Indexing_TemplateMatchError)
            Return FBEnumerations.RoutingRuleResult.Normal
        End Try

    End Function

    ''' <summary>
    ''' Always reports the configuration as valid and leaves the message unchanged.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' When true, document-type templates are applied after the file is saved, and the
    ''' FirstDoc_Included loop leaves each document's divider and separator as those templates set
    ''' them.
    ''' </summary>
    Private m_ApplyDocTypeIndexing As Boolean
    Public Property ApplyDocTypeIndexing As Boolean
        Get
            Return m_ApplyDocTypeIndexing
        End Get
        Set(value As Boolean)
            m_ApplyDocTypeIndexing = value
        End Set
    End Property


    ''' <summary>
    ''' When true, the file and the documents get Quality Control status instead of Active, and
    ''' project-level routing is skipped.
    ''' </summary>
    Private m_SendToQualityControl As Boolean
    Public Property SendToQualityControl As Boolean
        Get
            Return m_SendToQualityControl
        End Get
        Set(value As Boolean)
            m_SendToQualityControl = value
        End Set
    End Property
End Class
End Namespace
