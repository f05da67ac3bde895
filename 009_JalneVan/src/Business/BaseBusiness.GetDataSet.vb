Imports System.Data.SqlClient
Imports System.Data.Common
Imports log4net
Imports JalneVan.FBEventArgs
Imports JalneVan.Filter
Imports JalneVan.Data
Imports JalneVan.DocViewer
Imports JalneVan.Web
Imports System.ServiceModel
Imports FBFileManager
Imports FBCloudConnect
Imports JalneVan.Integration

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable
    Implements ILog

#Region " GetDataSet "
    ''' <summary>
    ''' Returns the data set for any supported collection type. The steps run in a fixed order:
    ''' login check, clearing and wiring the collection, the before-event, the cached or fetched
    ''' data, then (for local data objects only) security, sorting, TotalCount naming, column
    ''' trimming and the licence check, then the after-event. An unsupported type returns Nothing
    ''' and raises no after-event.
    ''' </summary>
    Public Overridable Function GetDataset(ByVal Collection As Object) As DataSet

        ' The login check comes before the collection is touched, so a caller who is not logged in
        ' leaves the collection's contents as they were.
        CheckLoggedIn(Collection)

        ' Only Clear sits inside this Try. An exception from CheckLoggedIn above or from
        ' WireCollection below reaches the caller in its own form. Collection is typed Object, so
        ' Clear is bound late. An object with no Clear member fails here, and that failure is
        ' wrapped too.
        Try
            ' The collection is emptied before anything is loaded. A failure while clearing is
            ' converted to an FBException before any event or connection.
            Collection.Clear()
        Catch ex As Exception
            ' The original exception travels inside the FBException, with Me as the source. No
            ' event has been raised and no connection opened yet, so nothing needs undoing before
            ' the throw.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
        End Try

        ' Wiring happens after clearing and before the before-event, so handlers and the fetch
        ' both see a wired, empty collection.
        WireCollection(Collection)

        ' A new argument object is built on every call. A Cancel or Handled flag set during an
        ' earlier request cannot carry over into this one.
        Dim oe As New OpEventArgs
        With oe
            ' IsLocal copies m_DataObject.Local. The same flag later decides whether security,
            ' sorting, TotalCount naming, column trimming and the licence check run, so a handler
            ' can tell which path the request will take.
            .IsLocal = m_DataObject.Local
            ' Cancel starts False, and a handler must set it to True to stop the request. Handled
            ' and ReturnObj are not set here, so an early return with a prepared result depends on
            ' a handler setting both.
            .Cancel = False
            ' Message starts empty. Nothing later in this method reads it back after the
            ' before-event.
            .Message = String.Empty
        End With
        ' The before-event is raised after Clear and WireCollection, so handlers see an emptied,
        ' wired collection. No connection has been opened yet.
        RaiseEvent FBEvent_Before_GetDataSet_Object(Me, Collection, oe)
        ' A cancelled request returns Nothing with no fetch, no Report_FilterSearch and no
        ' after-event.
        If oe.Cancel Then Return Nothing
        ' A handled request returns ReturnObj as the result. It must be a DataSet or Nothing, or
        ' DirectCast throws InvalidCastException. This line is outside the Try, so that exception
        ' is not wrapped.
        If oe.Handled Then Return DirectCast(oe.ReturnObj, DataSet)

        ' ds gets no starting value. Each recognised branch assigns it from the cache or from the
        ' data object. The one path that assigns nothing returns before ds is read.
        Dim ds As DataSet

        ' create connection for this operation if one is not open
        Dim NewConn As Boolean = False

        ' open connection if it is not open
        If Not m_DataObject.IsOpen Then NewConn = m_DataObject.OpenConnection


        ' Every recognised branch sets tmpFilter and ocol. They stay Nothing only on the path that
        ' returns Nothing.
        Dim tmpFilter As BaseFilter = Nothing
        ' ocol is the same collection seen as a BaseCollection. The security step after the
        ' dispatch reads m_ChildObjectType through it rather than through the late-bound
        ' Collection.
        Dim ocol As BaseCollection

        ' The Finally closes the connection only when NewConn is true. A connection the caller
        ' already had open stays open after this call, on success or failure.
        Try
            ' get dataset depending on type of collection being requested
            If TypeOf Collection Is ExternalDocumentsCollection Then
                ' Branches are tested in order and the first TypeOf match wins. A collection type
                ' that derives from another listed type must be tested above it. Each branch ends
                ' by setting tmpFilter and ocol, which the steps after the dispatch rely on.
                Dim tmpCollection As ExternalDocumentsCollection = DirectCast(Collection, ExternalDocumentsCollection)
                ' This pattern repeats in every branch: look up by filter, fetch from the data
                ' object on a miss, store the result under the collection's object type, then
                ' record the filter and the collection.
                ds = CacheTable_Get(tmpCollection.Filter)
                ' Only a Nothing result from CacheTable_Get counts as a miss. Any DataSet it
                ' returns, even one with no rows, is used as it is, and the data object is not
                ' called. The connection was opened before this lookup, so a hit still opens and
                ' closes one when none was open.
                If ds Is Nothing Then
                    ' The whole typed collection is passed to the data object, not just its
                    ' filter. The fetch can therefore read any state the collection carries.
                    ds = m_DataObject.GetCollection_ExternalDocuments(tmpCollection)
                    ' This branch stores under ObjectType.ExternalDocument, a value without the
                    ' Collection suffix that most branches use. The result is stored right after
                    ' the fetch, before the security, sorting and trimming steps below run on ds.
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ExternalDocument)
                End If
                ' tmpFilter is assigned after the fetch, so it reflects the filter as the fetch
                ' left it. The PropertyList trimming and the after-event both read it.
                tmpFilter = tmpCollection.Filter
                ' Assigning the typed collection to ocol requires it to convert to BaseCollection.
                ' A type that cannot convert throws at this point, and the outer Catch wraps the
                ' exception.
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AnonFormDataCollection Then
                ' Like most branches, this one makes no change to the filter. The filter reaches
                ' the cache lookup and the fetch exactly as the caller built it.
                Dim tmpCollection As AnonFormDataCollection = DirectCast(Collection, AnonFormDataCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_AnonFormData(tmpCollection)
                    ' Each type is handed to CacheTable_Set with its own ObjectType value. Two
                    ' collection types with similar filters are therefore stored under different
                    ' type values.
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AnonFormDataCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AnonFormHistCollection Then
                ' This branch is the same sequence as the two above it. Only the fetch method and
                ' the ObjectType passed to the cache differ.
                Dim tmpCollection As AnonFormHistCollection = DirectCast(Collection, AnonFormHistCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_AnonFormHist(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AnonFormHistCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AnonFormHistStatusCollection Then
                Dim tmpCollection As AnonFormHistStatusCollection = DirectCast(Collection, AnonFormHistStatusCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ' The data object needs one GetCollection_ method for each type listed in this
                    ' dispatch. This branch calls the one for history status rows.
                    ds = m_DataObject.GetCollection_AnonFormHistStatus(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AnonFormHistStatusCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AnonResetPasswordTokenCollection Then
                Dim tmpCollection As AnonResetPasswordTokenCollection = DirectCast(Collection, AnonResetPasswordTokenCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_AnonResetPasswordToken(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AnonResetPasswordTokenCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AnonVisitCollection Then
                Dim tmpCollection As AnonVisitCollection = DirectCast(Collection, AnonVisitCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ' On a cache hit this call is skipped. On a miss its result is stored before
                    ' any later step changes ds.
                    ds = m_DataObject.GetCollection_AnonVisits(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AnonVisitCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AnonVisitStatusCollection Then
                Dim tmpCollection As AnonVisitStatusCollection = DirectCast(Collection, AnonVisitStatusCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_AnonVisitStatus(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AnonVisitStatusCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AnnotationCollection Then
                Dim tmpCollection As AnnotationCollection = DirectCast(Collection, AnnotationCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ' Annotation rows come from the data object only on a miss. A later call with
                    ' the same filter gets the stored set, and BusinessLevel, sorting and trimming
                    ' then run again on it.
                    ds = m_DataObject.GetCollection_Annotations(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AnnotationCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ArchiveCollection Then
                Dim tmpCollection As ArchiveCollection = DirectCast(Collection, ArchiveCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Archives(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ArchiveCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AuditCollection Then
                Dim tmpCollection As AuditCollection = DirectCast(Collection, AuditCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ' Audit results are cached like every other plain branch. This branch has no
                    ' size limit of the kind the file branch applies to what it caches.
                    ds = m_DataObject.GetCollection_Audits(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AuditCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is AutomationEventCollection Then
                Dim tmpCollection As AutomationEventCollection = DirectCast(Collection, AutomationEventCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_AutomationEvents(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.AutomationEventCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is BatchCollection Then
                Dim tmpCollection As BatchCollection = DirectCast(Collection, BatchCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Batches(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.BatchCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is BoxCollection Then
                Dim tmpCollection As BoxCollection = DirectCast(Collection, BoxCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Boxes(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.BoxCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is CARCollection Then
                Dim tmpCollection As CARCollection = DirectCast(Collection, CARCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ' This line is reached only on a miss. The same filter on a later call skips
                    ' the data object entirely.
                    ds = m_DataObject.GetCollection_CARs(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.CARCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ChecklistDefCollection Then
                Dim tmpCollection As ChecklistDefCollection = DirectCast(Collection, ChecklistDefCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_ChecklistDefs(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ChecklistDefCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ChecklistItemCollection Then

                Dim tmpCollection As ChecklistItemCollection = DirectCast(Collection, ChecklistItemCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ' The blank lines around this branch have no effect. The steps are the same
                    ' lookup, fetch on miss and store.
                    ds = m_DataObject.GetCollection_ChecklistItems(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ChecklistItemCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is CheckoutCollection Then

                Dim tmpCollection As CheckoutCollection = DirectCast(Collection, CheckoutCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Checkouts(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.CheckoutCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DashboardCollection Then

                Dim tmpCollection As DashboardCollection = DirectCast(Collection, DashboardCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Dashboards(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DashboardCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DataTypeCollection Then

                Dim tmpCollection As DataTypeCollection = DirectCast(Collection, DataTypeCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_DataTypes(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DataTypeCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DevKeyMonitoringCollection Then

                ' This branch is tested above DevKeyCollection. Because the first TypeOf match
                ' wins, a type that is both kinds would be handled here and never by the
                ' DevKeyCollection branch.
                Dim tmpCollection As DevKeyMonitoringCollection = DirectCast(Collection, DevKeyMonitoringCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_DevKeyMonitoring(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DevKeyMonitoringCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DevKeyCollection Then

                Dim tmpCollection As DevKeyCollection = DirectCast(Collection, DevKeyCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ' This line is reached only when the DevKeyMonitoring test above did not
                    ' match, since the dispatch stops at the first matching TypeOf.
                    ds = m_DataObject.GetCollection_DevKeys(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DevKeyCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DividerCollection Then

                Dim tmpCollection As DividerCollection = DirectCast(Collection, DividerCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Dividers(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DividerCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DocLocationCollection Then

                Dim tmpCollection As DocLocationCollection = DirectCast(Collection, DocLocationCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_DocLocations(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DocLocationCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DocumentCollection Then

                ' Unlike most branches, this one can refuse the request. The refusal is decided
                ' below and only on a cache miss.
                Dim tmpCollection As DocumentCollection = DirectCast(Collection, DocumentCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                ' Separator, Divider and DocSetGUID are compared with the VB = operator, which
                ' treats Nothing as equal to "". An unset string that is Nothing therefore counts
                ' as empty in the test below.
                If ds Is Nothing Then

                    ' The document empty-search check runs only on a cache miss. A cached result
                    ' for the same filter is returned without it.
                    With tmpCollection
                        ' check to see if there is a valid search filter

                        If _
                            (.Filter.RangeBegin = 0) And
                            (.Filter.RangeLength = 0) And
                            (.Filter.ProjectID = 0) And
                            (.Filter.FileID = 0) And
                            (.Filter.DocumentID = -999) And
                            (.Filter.DocumentRevID = 0) And
                            (.Filter.DocPtr = 0) And
                            (.Filter.MultiIDs.Count = 0) And
                            (.Filter.Status = FBEnumerations.DocumentStatus.ActiveOrArchived) And
                            (.Filter.LoggedInUserID = 0) And
                            (.Filter.ArchiveID = 0) And
                            (.Filter.BatchDate = Date.Parse("1990/1/1")) And
                            (.Filter.Separator = "") And
                            (.Filter.SubDividerID = 0) And
                            (.Filter.Divider = "") And
                            (.Filter.DocSetRole = 0) And
                            (.Filter.DocSetGUID = "") And
                            (.Filter.RelProjectID = -999) _
                        Then
                            ' The inner message names no criterion, so the error code is what
                            ' identifies this case. The And operators above do not short-circuit,
                            ' so every listed property is read before this decision is made.
                            Throw New FBException(FBEnumerations.ErrorCodes.Document_Data_Empty_Search_Filter, New Exception("This action resulted in an unsupported Document data request. Please contact your administrator for additional information."), Me)
                        End If

                        ' This fetch and cache store are reached only when at least one listed
                        ' criterion differs from its listed value.
                        ds = m_DataObject.GetCollection_Documents(tmpCollection)
                        ' Only a result that passed the check is stored. A rejected filter is
                        ' never cached and is refused again on every later call.
                        CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DocumentCollection)
                    End With

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is SubDividerCollection Then

                ' This type is tested after DocumentCollection. This order matters only if one of
                ' the two types derives from the other.
                Dim tmpCollection As SubDividerCollection = DirectCast(Collection, SubDividerCollection)
                ' Admin and UserID are set before the cache lookup, so the filter used as the key
                ' carries the current user's identity.
                tmpCollection.Filter.Admin = Me.m_LoggedInUser.Admin
                ' No parent is consulted here, unlike in the file branch. In this branch the
                ' logged-in user's values replace whatever Admin and UserID the caller set.
                tmpCollection.Filter.UserID = Me.m_LoggedInUser.UserID
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_SubDividers(tmpCollection)
                    ' The stored result is keyed by a filter that already carries this user's
                    ' identity. Another user's request with otherwise equal criteria has different
                    ' Admin or UserID values in its filter.
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.SubDividerCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DocumentCommentCollection Then

                Dim tmpCollection As DocumentCommentCollection = DirectCast(Collection, DocumentCommentCollection)
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_DocumentComments(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DocumentCommentCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DocumentRelCollection Then

                Dim tmpCollection As DocumentRelCollection = DirectCast(Collection, DocumentRelCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_DocumentRels(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DocumentRelCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DocumentSecCollection Then

                Dim tmpCollection As DocumentSecCollection = DirectCast(Collection, DocumentSecCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_DocumentSecs(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DocumentSecCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is DocumentSigCollection Then

                Dim tmpCollection As DocumentSigCollection = DirectCast(Collection, DocumentSigCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_DocumentSigs(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.DocumentSigCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is EformCollection Then

                ' E-form results are cached and returned normally here. The licence check further
                ' down empties their rows afterwards, whether they came from the cache or from the
                ' data object.
                Dim tmpCollection As EformCollection = DirectCast(Collection, EformCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Eforms(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.EformCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is EformDataCollection Then

                Dim tmpCollection As EformDataCollection = DirectCast(Collection, EformDataCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_EformData(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.EformDataCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is EformDetailCollection Then

                Dim tmpCollection As EformDetailCollection = DirectCast(Collection, EformDetailCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_EformDetails(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.EformDetailCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is EFormGroupCollection Then

                Dim tmpCollection As EFormGroupCollection = DirectCast(Collection, EFormGroupCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_EformGroups(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.EformGroupCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FormCategoryCollection Then

                ' This type sits among the e-form branches but is stored under its own
                ' ObjectType.FormCategoryCollection.
                Dim tmpCollection As FormCategoryCollection = DirectCast(Collection, FormCategoryCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FormCategories(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FormCategoryCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is EformProcessCollection Then

                Dim tmpCollection As EformProcessCollection = DirectCast(Collection, EformProcessCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_EformProcesses(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.EformProcessCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is EformProcessStepCollection Then

                Dim tmpCollection As EformProcessStepCollection = DirectCast(Collection, EformProcessStepCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_EformProcessSteps(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.EformProcessStepCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ExtendedPropertyCollection Then

                Dim tmpCollection As ExtendedPropertyCollection = DirectCast(Collection, ExtendedPropertyCollection)

                ' This check runs before the cache lookup, so the request is refused even if a
                ' result for this filter is cached.
                If (tmpCollection.Filter.ObjectID <= 0 AndAlso tmpCollection.Filter.ObjectType <= 0 AndAlso tmpCollection.Filter.ExtendedPropertyID <= 0) Then
                    ' The refusal needs all three values to be 0 or below. ObjectID 0, ObjectType
                    ' 0 and ExtendedPropertyID 7 passes, and so does ObjectID 5 with the other two
                    ' at 0.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_In_FillingUp_ExtendedProperties,
                        New Exception("Both ObjectID and ObjectType have to be greater than zero when filling up ExtendedProperties."),
                        Me)
                End If

                ' The cache is consulted only after the check has passed. A refused filter
                ' therefore neither reads from nor writes to the cache.
                ds = CacheTable_Get(tmpCollection.Filter)
                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_ExtendedProperties(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ExtendedPropertyCollection)
                End If

                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ExtraDataCollection Then

                Dim tmpCollection As ExtraDataCollection = DirectCast(Collection, ExtraDataCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_ExtraDatas(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ExtraDataCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FieldCollection Then

                Dim tmpCollection As FieldCollection = DirectCast(Collection, FieldCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Fields(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FieldCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FieldSecurityCollection Then

                Dim tmpCollection As FieldSecurityCollection = DirectCast(Collection, FieldSecurityCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FieldSecurities(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FieldSecurityCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileCollection Then

                ' For local data objects, field names in the filter become field numbers before
                ' anything reads Filter.Field. The security merge and the empty-search check both
                ' index fields by number.
                Dim tmpCollection As FileCollection = DirectCast(Collection, FileCollection)

                ' convert all fields into field numbers for server file retrieval if the object is Local
                If m_DataObject.Local Then SetFieldNameToNumber(tmpCollection.Filter)
                ' owner stays Nothing unless FindParent returns a User and both property reads
                ' succeed. The If below uses that Nothing to fall back to the logged-in user.
                Dim owner As User = Nothing

                ' If there is no User parent, owner.Admin throws a NullReferenceException. The
                ' empty Catch swallows it and owner stays Nothing. When a parent is found, its
                ' Admin and UserID go into the filter instead of the logged-in user's.
                Try
                    ' DirectCast throws InvalidCastException if the parent found is not a User.
                    ' owner is then never assigned, and the empty Catch absorbs the exception just
                    ' as it does for a missing parent.
                    owner = DirectCast(tmpCollection.FindParent(FBEnumerations.ObjectType.User), User)
                    tmpCollection.Filter.Admin = owner.Admin
                    ' The owner's UserID replaces the caller's. A file listing reached through
                    ' another user's object therefore runs under that owner's identity.
                    tmpCollection.Filter.UserID = owner.UserID
                Catch ex As Exception

                End Try
                ' With no owning user, the logged-in user's identity is stamped on the filter. The
                ' filter therefore always carries some identity before the fetch.
                If owner Is Nothing Then
                    ' The logged-in user's Admin flag and UserID overwrite any values the caller
                    ' placed in the filter. In this path the caller's values are not kept.
                    tmpCollection.Filter.Admin = Me.m_LoggedInUser.Admin
                    tmpCollection.Filter.UserID = Me.m_LoggedInUser.UserID
                End If

                ' Field narrowing runs only when the data object is local and the filter names a
                ' project greater than 0. With ProjectID 0, or a non-local data object, the
                ' caller's field values pass through unchanged. And evaluates both operands.
                If m_DataObject.Local And tmpCollection.Filter.ProjectID > 0 Then
                    ' p is the project whose field security applies to this search. It comes from
                    ' the collection's parents or, failing that, from Filter.ProjectID.
                    Dim p As Project = Nothing

                    ' This inner Try keeps a failed project lookup from reaching the outer Catch.
                    ' There it would become an FBException and end the request.
                    Try
                        ' A failing parent lookup is ignored. p stays Nothing and the project is
                        ' built from ProjectID below.
                        p = DirectCast(tmpCollection.FindParent(FBEnumerations.ObjectType.Project), Project)
                    Catch ex As Exception
                        'do nothing
                    End Try

                    ' p is Nothing when there is no Project parent, when the parent is of another
                    ' type, or when FindParent failed. All three cases fall back to building the
                    ' project from ProjectID.
                    If p Is Nothing Then
                        ' A File carrying only ProjectID is enough for MakeBaseObjectParent to
                        ' produce the owning project.
                        Dim d As New File
                        ' Only ProjectID is set on the temporary File. It is not added to the
                        ' collection and is used only to find its parent.
                        d.ProjectID = tmpCollection.Filter.ProjectID
                        ' DirectCast throws if MakeBaseObjectParent returns something other than a
                        ' Project. That exception is not caught locally and reaches the outer
                        ' Catch.
                        p = DirectCast(Me.MakeBaseObjectParent(d), Project)
                    End If

                    ' Fields are filled once, before the applied group is resolved. A project
                    ' whose fields are already filled is not refetched.
                    If Not p.Fields.Filled Then p.Fields.Fill()
                    ' The applied group is resolved for the logged-in user, even when Admin and
                    ' UserID above came from an owning User parent.
                    p.GetAppliedGroup(Me.LoggedInUser)


                    ' fFilter is scratch space that collects the permitted values per field
                    ' number. It is not fetched, cached or returned.
                    Dim fFilter As New FileFilter
                    ' fs is declared outside the loops because both passes over FileSecurities
                    ' reuse it.
                    Dim fs As FileSecurity
                    ' Placeholders are replaced case-insensitively (CompareMethod.Text), every
                    ' occurrence, starting at character 1. The results are written back into the
                    ' FileSecurity objects of the applied group, so those objects hold the
                    ' substituted values after this call. Substitution must finish for every entry
                    ' before the merge loop below reads Indexes.
                    For Each fs In p.AppliedGroup.FileSecurities
                        ' set user logged in info as the field value to determine range / specified user access
                        fs.Indexes = Replace(fs.Indexes, "$$USERNAME$$", Me.LoggedInUser.Name, 1, , CompareMethod.Text)
                        ' The tokens are replaced one after another in this order. Each line works
                        ' on the output of the line before it.
                        fs.Indexes = Replace(fs.Indexes, "$$USERID$$", Me.LoggedInUser.UserID, 1, , CompareMethod.Text)
                        fs.Indexes = Replace(fs.Indexes, "$$USERDISPLAYNAME$$", Me.LoggedInUser.DisplayName, 1, , CompareMethod.Text)
                        ' Custom1 to Custom6 each have their own token. Any other $$ token text in
                        ' Indexes is left as written and later compared literally against the
                        ' requested values.
                        fs.Indexes = Replace(fs.Indexes, "$$USERCUSTOM1$$", Me.LoggedInUser.Custom1, 1, , CompareMethod.Text)
                        fs.Indexes = Replace(fs.Indexes, "$$USERCUSTOM2$$", Me.LoggedInUser.Custom2, 1, , CompareMethod.Text)
                        fs.Indexes = Replace(fs.Indexes, "$$USERCUSTOM3$$", Me.LoggedInUser.Custom3, 1, , CompareMethod.Text)
                        fs.Indexes = Replace(fs.Indexes, "$$USERCUSTOM4$$", Me.LoggedInUser.Custom4, 1, , CompareMethod.Text)
                        fs.Indexes = Replace(fs.Indexes, "$$USERCUSTOM5$$", Me.LoggedInUser.Custom5, 1, , CompareMethod.Text)
                        fs.Indexes = Replace(fs.Indexes, "$$USERCUSTOM6$$", Me.LoggedInUser.Custom6, 1, , CompareMethod.Text)

                        ' handle usergroups
                        If fs.Indexes.ToUpper.Contains("$$USERGROUPS$$") Then
                            ' The whole Indexes value is discarded, not just the token. For
                            ' example, "Admins|$$usergroups$$" becomes only the joined group
                            ' names, because ToUpper makes the token test case-insensitive.
                            fs.Indexes = String.Empty


                            ' Group names are joined with "|" in the order LoggedInUser.Groups
                            ' yields them. With no groups the value stays empty.
                            For Each g As Group In Me.LoggedInUser.Groups
                                ' The first name is written without a separator. For example,
                                ' groups Sales then Audit give "Sales|Audit".
                                If fs.Indexes = String.Empty Then
                                    fs.Indexes = g.Name
                                Else
                                    fs.Indexes &= "|" & g.Name
                                End If
                            Next

                        End If
                    Next

                    ' This second pass builds one "|" list per field number from all entries. It
                    ' runs only after every placeholder has been substituted.
                    For Each fs In p.AppliedGroup.FileSecurities
                        ' Several FileSecurity entries on the same field number are combined by
                        ' joining their values with "|". For example, entries "North" and "South"
                        ' on field 4 give fFilter field 4 = "North|South".
                        If fFilter.Field(CInt(fs.FieldNumber)) = String.Empty Then
                            ' A field with no value yet takes the entry directly, whether its
                            ' value reads as empty or as Nothing, because VB string equality
                            ' treats both as equal to String.Empty. CInt converts FieldNumber, and
                            ' a value that will not convert throws and is wrapped by the outer
                            ' Catch.
                            fFilter.Field(CInt(fs.FieldNumber)) = fs.Indexes
                        Else
                            ' Duplicates are kept. Two entries of "North" give "North|North",
                            ' which the later Contains test treats the same as a single "North".
                            fFilter.Field(CInt(fs.FieldNumber)) &= "|" & fs.Indexes
                        End If
                    Next

                    ' Only field numbers 1 to FBFunctions.FieldCount are merged into the request.
                    ' A permission stored on a higher field number is not applied here.
                    Dim fc As Integer = FBFunctions.FieldCount
                    ' FieldCount is read once before the loop. Field numbers start at 1, so a
                    ' permission stored on field 0 is never merged.
                    For ifc As Integer = 1 To fc
                        ' A field with no permission entry is skipped. The caller's value for that
                        ' field passes through unchanged.
                        If Not fFilter.Field(ifc) = String.Empty Then
                            ' A new list is built for each field, so a permitted value on one
                            ' field never satisfies a request on another.
                            Dim permissionsA As New System.Collections.Generic.List(Of String)
                            ' The permitted values for this field are split on "|" into a list for
                            ' membership tests.
                            permissionsA.AddRange(Split(fFilter.Field(ifc), "|"))

                            ' When the caller asked for values on this field, they are intersected
                            ' with the permitted ones. Otherwise the whole permitted set becomes
                            ' the criterion.
                            If Not tmpCollection.Filter.Field(ifc) = String.Empty Then
                                ' only select permitted categories
                                Dim FieldOptions As String = String.Empty
                                ' Splitting on "|" gives one segment per requested value. An empty
                                ' segment, as in "A||B", is kept as "" and matches only if a
                                ' permitted value is also empty.
                                Dim tmpFields As New System.Collections.Generic.List(Of String)
                                tmpFields.AddRange(Split(tmpCollection.Filter.Field(ifc), "|"))
                                ' The requested order is kept. For example, a request of "D|B"
                                ' against permitted "B|D" gives "D|B".
                                For Each tmpField As String In tmpFields
                                    ' Matching is exact equality on each "|" segment.
                                    ' List.Contains is case-sensitive and does not trim, so "b" or
                                    ' " B" does not match a permitted "B".
                                    If permissionsA.Contains(tmpField) Then FieldOptions &= "|" & tmpField
                                Next
                                ' Each match was prefixed with "|", so only the leading one is
                                ' dropped. For example, "|B|D" becomes "B|D".
                                If FieldOptions.StartsWith("|") Then FieldOptions = FieldOptions.Substring(1)
                                ' An empty intersection is replaced by the full permitted set, so
                                ' the field never goes out empty once a permission exists for it.
                                If FieldOptions = String.Empty Then FieldOptions = fFilter.Field(ifc)
                                ' Writing back changes the filter that the cache lookup below uses
                                ' as its key. For example, permitted "A|B" with a request of "C"
                                ' finds no match, so the field goes out as "A|B".
                                tmpCollection.Filter.Field(ifc) = FieldOptions

                            Else
                                ' apply categories that user is permitted to access
                                tmpCollection.Filter.Field(ifc) = fFilter.Field(ifc)
                            End If
                        End If
                    Next

                End If

                ' for effeciency in the File Object and to match the datatype of parentID and childID fields in relationships, change from Multikeys collection to FileID property
                If tmpCollection.Filter.MultiIDs.Count = 1 Then
                    ' A single entry in MultiIDs becomes FileID. This happens before the cache
                    ' lookup and the empty-search check, so both see FileID. Convert.ToInt32
                    ' throws for non-numeric values or values above 2147483647, and the outer
                    ' Catch wraps that exception.
                    tmpCollection.Filter.FileID = Convert.ToInt32(tmpCollection.Filter.MultiIDs(0))
                    ' The list is emptied so the same ID is not sent both as FileID and in
                    ' MultiIDs.
                    tmpCollection.Filter.MultiIDs.Clear()
                End If

                ' The lookup comes after owner stamping, security narrowing and the MultiIDs
                ' change, so the filter used as the key already carries them.
                ds = CacheTable_Get(tmpCollection.Filter)
                ' Everything from here to the fetch, including the empty-search test and the sort
                ' scrub, runs only when the cache has no result for the adjusted filter.
                If ds Is Nothing Then
                    ' check to see if there is a valid search filter

                    Dim bEmptyFieldSearchFilter As Boolean = True
                    ' A missing Field object or missing HashTable counts as no field criteria.
                    If Not tmpCollection.Filter.Field Is Nothing Then
                        ' The nested Ifs ensure Field(x) is read only when both Field and its
                        ' HashTable exist. A single condition joined with And would not stop the
                        ' later reads.
                        If Not tmpCollection.Filter.Field.HashTable Is Nothing Then
                            ' Slots 1 to 20 are checked, and any non-empty slot counts as a search
                            ' criterion.
                            For x As Integer = 1 To 20
                                ' The bound is a fixed 20, separate from the
                                ' FBFunctions.FieldCount used in the security merge. A value set
                                ' only in a slot above 20 does not count as a criterion here.
                                If Not String.IsNullOrEmpty(tmpCollection.Filter.Field(x)) Then bEmptyFieldSearchFilter = False
                            Next
                        End If
                    End If

                    ' On a cache miss the request is refused only if every condition listed holds.
                    ' A single differing value, such as FileID 12 or RangeLength 100, lets it
                    ' through. A cache hit for the same filter skips this test.
                    If _
                        (tmpCollection.Filter.RangeBegin = 0) And
                        (tmpCollection.Filter.RangeLength = 0) And
                        (tmpCollection.Filter.Status = FBEnumerations.FileStatus.Active) And
                        (bEmptyFieldSearchFilter = True) And
                        (tmpCollection.Filter.FileID = 0) And
                        (tmpCollection.Filter.FilePtr = 0) And
                        (tmpCollection.Filter.MultiIDs.Count = 0) And
                        (tmpCollection.Filter.RemoteID = -999) And
                        (tmpCollection.Filter.Clipboard = False) And
                        (tmpCollection.Filter.Archive = "") And
                        (tmpCollection.Filter.ArchiveID = 0) And
                        (Not String.IsNullOrEmpty(tmpCollection.Filter.Divider)) And
                        (Not String.IsNullOrEmpty(tmpCollection.Filter.Separator)) And
                        (tmpCollection.Filter.AuditID = 0) And
                        (tmpCollection.Filter.BoxID = 0) And
                        (tmpCollection.Filter.ProjectLinkSearch = False) And
                        (tmpCollection.Filter.MultiKeys.Count = 0) And
                        (tmpCollection.Filter.DocNames = "") Then
                        ' The exception carries File_Data_Empty_Search_Filter, but the outer Catch
                        ' wraps it again with Error_None. Callers find the specific code on the
                        ' inner exception.
                        Throw New FBException(FBEnumerations.ErrorCodes.File_Data_Empty_Search_Filter, New Exception("This action resulted in an unsupported File data request. Please contact your administrator for additional information."), Me)
                    End If

                    ' The sort is scrubbed before the fetch. FileCollection is excluded from the
                    ' in-memory sort further down, so this is the only sort handling files get in
                    ' this method.
                    tmpCollection.Filter.Sort = FBFunctions.ScrubFileFilterSort(tmpCollection.Filter.Sort)
                    ' The data object sees the scrubbed sort, and the filter stored with the
                    ' result below carries the scrubbed value too.
                    ds = m_DataObject.GetCollection_Files(tmpCollection)
                    ' Only file results of 50 rows or fewer in Tables(0) are cached. A search
                    ' returning 51 rows reaches the data object on every call. ds must contain at
                    ' least one table, or this line throws and the exception is wrapped.
                    If ds.Tables(0).Rows.Count <= 50 Then
                        ' Only the rows of Tables(0) are counted. A TotalCount table or any other
                        ' table in the set does not affect the 50-row limit.
                        CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileCollection)
                    End If

                End If
                ' On a cache hit the sort scrub above is skipped, so in that case tmpFilter keeps
                ' the caller's original sort.
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileCommentCollection Then

                Dim tmpCollection As FileCommentCollection = DirectCast(Collection, FileCommentCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FileComments(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileCommentCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileLabelCollection Then

                Dim tmpCollection As FileLabelCollection = DirectCast(Collection, FileLabelCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FileLabels(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileLabelCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileRelationCollection Then

                Dim tmpCollection As FileRelationCollection = DirectCast(Collection, FileRelationCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FileRelations(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileRelationCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileCopyRelationshipCollection Then

                Dim tmpCollection As FileCopyRelationshipCollection = DirectCast(Collection, FileCopyRelationshipCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FileCopyRelationship(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileCopyRelationshipCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileCopyRelationshipMatchCollection Then

                Dim tmpCollection As FileCopyRelationshipMatchCollection = DirectCast(Collection, FileCopyRelationshipMatchCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FileCopyRelationshipMatch(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileCopyRelationshipMatchCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileCopyRelationshipMappingCollection Then

                Dim tmpCollection As FileCopyRelationshipMappingCollection = DirectCast(Collection, FileCopyRelationshipMappingCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FileCopyRelationshipMapping(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileCopyRelationshipMappingCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FileSecurityCollection Then

                Dim tmpCollection As FileSecurityCollection = DirectCast(Collection, FileSecurityCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FileSecurities(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FileSecurityCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FormTokenCollection Then

                Dim tmpCollection As FormTokenCollection = DirectCast(Collection, FormTokenCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FormTokens(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FormTokenCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FormsReportStructureCollection Then

                Dim tmpCollection As FormsReportStructureCollection = DirectCast(Collection, FormsReportStructureCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FormsReportStructures(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FormsReportStructureCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FormsReportStructureItemCollection Then

                Dim tmpCollection As FormsReportStructureItemCollection = DirectCast(Collection, FormsReportStructureItemCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FormsReportStructureItems(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FormsReportStructureItemCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FormsReportStructureConfigCollection Then

                Dim tmpCollection As FormsReportStructureConfigCollection = DirectCast(Collection, FormsReportStructureConfigCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FormsReportStructureConfigs(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FormsReportStructureConfigCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is GroupCollection Then

                Dim tmpCollection As GroupCollection = DirectCast(Collection, GroupCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Groups(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.GroupCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is JalneVan.Integration.IntegrationCollection Then

                ' These integration types are written with their full namespace. With the Imports
                ' of JalneVan.Integration, the full and short names refer to the same type.
                Dim tmpCollection As JalneVan.Integration.IntegrationCollection = DirectCast(Collection, JalneVan.Integration.IntegrationCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Integration(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.IntegrationCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is JalneVan.Integration.IntegrationResourceCollection Then

                Dim tmpCollection As JalneVan.Integration.IntegrationResourceCollection = DirectCast(Collection, JalneVan.Integration.IntegrationResourceCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_IntegrationResource(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.IntegrationResourceCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is JalneVan.Integration.IntegrationParamCollection Then

                Dim tmpCollection As JalneVan.Integration.IntegrationParamCollection = DirectCast(Collection, JalneVan.Integration.IntegrationParamCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_IntegrationParam(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.IntegrationParamCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is IPAddressRangeCollection Then

                Dim tmpCollection As IPAddressRangeCollection = DirectCast(Collection, IPAddressRangeCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_IPAddressRange(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.IPAddressRangeCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is LabelCollection Then

                Dim tmpCollection As LabelCollection = DirectCast(Collection, LabelCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Labels(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.LabelCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is MonitorCollection Then

                Dim tmpCollection As MonitorCollection = DirectCast(Collection, MonitorCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Monitors(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.MonitorCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is OverlayCollection Then

                Dim tmpCollection As OverlayCollection = DirectCast(Collection, OverlayCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Overlays(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.OverlayCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is PageCollection Then

                Dim tmpCollection As PageCollection = DirectCast(Collection, PageCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Pages(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.PageCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is PasswordCollection Then

                Dim tmpCollection As PasswordCollection = DirectCast(Collection, PasswordCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Passwords(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.PasswordCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is PluginCollection Then

                Dim tmpCollection As PluginCollection = DirectCast(Collection, PluginCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Plugins(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.PluginCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ProcessRouteRevisionCollection Then

                Dim tmpCollection As ProcessRouteRevisionCollection = DirectCast(Collection, ProcessRouteRevisionCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_ProcessRouteRevisions(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ProcessRouteRevisionCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ProjectCollection Then

                Dim tmpCollection As ProjectCollection = DirectCast(Collection, ProjectCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Projects(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ProjectCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection


            ElseIf TypeOf Collection Is PolicyCollection Then

                Dim tmpCollection As PolicyCollection = DirectCast(Collection, PolicyCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ' Policy results follow the plain pattern. The filter reaches the data object
                    ' without any identity stamping, unlike the file and subdivider branches.
                    ds = m_DataObject.GetCollection_Policy(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.PolicyCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is PolicyRuleCollection Then

                Dim tmpCollection As PolicyRuleCollection = DirectCast(Collection, PolicyRuleCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_PolicyRule(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.PolicyRuleCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RecordCollection Then

                Dim tmpCollection As RecordCollection = DirectCast(Collection, RecordCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Record(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RecordCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RecordNotificationCollection Then

                Dim tmpCollection As RecordNotificationCollection = DirectCast(Collection, RecordNotificationCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_RecordNotification(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RecordNotificationCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RecycleBin Then

                ' RecycleBin has no Collection suffix and is stored under ObjectType.RecycleBin.
                ' It still goes through the assignment to ocol below, which requires a conversion
                ' to BaseCollection.
                Dim tmpCollection As RecycleBin = DirectCast(Collection, RecycleBin)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_RecycleBin(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RecycleBin)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ReasonCollection Then

                Dim tmpCollection As ReasonCollection = DirectCast(Collection, ReasonCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Reasons(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ReasonCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FBRegexPatternCollection Then

                Dim tmpCollection As FBRegexPatternCollection = DirectCast(Collection, FBRegexPatternCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ' The fetch runs only on a miss. The blank lines around it have no effect on
                    ' the sequence.
                    ds = m_DataObject.GetCollection_FBRegexPatterns(tmpCollection)

                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FBRegexPatternCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection


            ElseIf TypeOf Collection Is ReportCollection Then

                Dim tmpCollection As ReportCollection = DirectCast(Collection, ReportCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_Reports(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ReportCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ReportParmCollection Then

                Dim tmpCollection As ReportParmCollection = DirectCast(Collection, ReportParmCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_ReportParms(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ReportParmCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection


            ElseIf TypeOf Collection Is ReportSortCollection Then

                Dim tmpCollection As ReportSortCollection = DirectCast(Collection, ReportSortCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_ReportSorts(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ReportSortCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RequestCollection Then

                Dim tmpCollection As RequestCollection = DirectCast(Collection, RequestCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_Requests(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RequestCollection)


                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RouteCollection Then

                Dim tmpCollection As RouteCollection = DirectCast(Collection, RouteCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_Routes(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RouteCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RouteStepCollection Then

                Dim tmpCollection As RouteStepCollection = DirectCast(Collection, RouteStepCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_Routesteps(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RouteStepCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RoutePathCollection Then

                Dim tmpCollection As RoutePathCollection = DirectCast(Collection, RoutePathCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_RoutePaths(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RoutePathCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RouteStepChecklistCollection Then

                Dim tmpCollection As RouteStepChecklistCollection = DirectCast(Collection, RouteStepChecklistCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then

                    ds = m_DataObject.GetCollection_RouteStepChecklist(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RouteStepChecklistCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RouteStepTaskCollection Then

                Dim tmpCollection As RouteStepTaskCollection = DirectCast(Collection, RouteStepTaskCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_RoutestepTasks(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RouteStepTaskCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RoutedItemCollection Then

                ' RoutedItemCollection is one of three types, along with files and subdividers,
                ' that are left out of the in-memory sort below. Its rows keep the order given by
                ' the data object or the cache.
                Dim tmpCollection As RoutedItemCollection = DirectCast(Collection, RoutedItemCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_RoutedItems(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RoutedItemCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ScopeCollection Then

                Dim tmpCollection As ScopeCollection = DirectCast(Collection, ScopeCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Scopes(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ScopeCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is SearchPortalAccessCodeCollection Then

                Dim tmpCollection As SearchPortalAccessCodeCollection = DirectCast(Collection, SearchPortalAccessCodeCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_SearchPortalAccessCodes(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.SearchPortalAccessCodeCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is SearchPortalFieldCollection Then

                Dim tmpCollection As SearchPortalFieldCollection = DirectCast(Collection, SearchPortalFieldCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_SearchPortalFields(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.SearchPortalFieldCollection)

                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is SecurityHeaderCollection Then

                Dim tmpCollection As SecurityHeaderCollection = DirectCast(Collection, SecurityHeaderCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_SecurityHeaders(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.SecurityHeaderCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is SeparatorCollection Then

                Dim tmpCollection As SeparatorCollection = DirectCast(Collection, SeparatorCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Separators(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.SeparatorCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ServerCollection Then

                Dim tmpCollection As ServerCollection = DirectCast(Collection, ServerCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Servers(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ServerCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ServerGroupCollection Then

                Dim tmpCollection As ServerGroupCollection = DirectCast(Collection, ServerGroupCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_ServerGroups(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ServerGroupCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is SettingCollection Then

                Dim tmpCollection As SettingCollection = DirectCast(Collection, SettingCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Settings(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.SettingCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is StampCollection Then

                Dim tmpCollection As StampCollection = DirectCast(Collection, StampCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Stamps(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.StampCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is UserCollection Then

                Dim tmpCollection As UserCollection = DirectCast(Collection, UserCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Users(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.UserCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is UserGridSettingsCollection Then

                Dim tmpCollection As UserGridSettingsCollection = DirectCast(Collection, UserGridSettingsCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_UserGridSettings(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.UserGridSettingsCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is UserSettingsCollection Then

                Dim tmpCollection As UserSettingsCollection = DirectCast(Collection, UserSettingsCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_UserSettings(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.UserSettingsCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is VendorCollection Then

                Dim tmpCollection As VendorCollection = DirectCast(Collection, VendorCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Vendors(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.VendorCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is VisualReportCollection Then

                Dim tmpCollection As VisualReportCollection = DirectCast(Collection, VisualReportCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_VisualReports(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.VisualReportCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is RouteStepFieldUpdateCollection Then

                Dim tmpCollection As RouteStepFieldUpdateCollection = DirectCast(Collection, RouteStepFieldUpdateCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_RoutestepFieldUpdates(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.RouteStepFieldUpdateCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is WidgetCollection Then

                Dim tmpCollection As WidgetCollection = DirectCast(Collection, WidgetCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Widgets(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.WidgetCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is WordCollection Then

                Dim tmpCollection As WordCollection = DirectCast(Collection, WordCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Words(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.WordCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ScheduledJobCollection Then
                Dim tmpCollection As ScheduledJobCollection = DirectCast(Collection, ScheduledJobCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_ScheduledJobs(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ScheduledJobCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is ScheduledJobExecCollection Then

                Dim tmpCollection As ScheduledJobExecCollection = DirectCast(Collection, ScheduledJobExecCollection)

                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_ScheduledJobExecs(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.ScheduledJobExecCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection


            ElseIf TypeOf Collection Is TemplateCollection Then

                Dim tmpCollection As TemplateCollection = DirectCast(Collection, TemplateCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_Templates(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.TemplateCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection

            ElseIf TypeOf Collection Is FBSamlConfigurationCollection Then

                ' The fetch method for this type has the Collection suffix in its name, unlike
                ' most others. The lookup, fetch and store steps are otherwise the same.
                Dim tmpCollection As FBSamlConfigurationCollection = DirectCast(Collection, FBSamlConfigurationCollection)
                ds = CacheTable_Get(tmpCollection.Filter)

                If ds Is Nothing Then
                    ds = m_DataObject.GetCollection_FBSamlConfigurationCollection(tmpCollection)
                    CacheTable_Set(tmpCollection.Filter, ds, FBEnumerations.ObjectType.FBSamlConfigurationCollection)
                End If
                tmpFilter = tmpCollection.Filter
                ocol = tmpCollection


            Else
                ' close connection if opened on this operation and exit function
                If NewConn Then m_DataObject.CloseConnection()
                ' An unsupported collection type returns Nothing. Code after the Try is skipped,
                ' so no Report_FilterSearch and no after-event happen, but the Finally still runs.
                Return Nothing

            End If

            ' perform business level access by object type
            If m_DataObject.Local Then
                If _
                    (Collection.Filter.Tag Is Nothing) _
                    Or (Collection.Filter.Tag <> "NoSecurityCheck") _
                Then
                    ' m_ChildObjectType tells BusinessLevel which object type the rows describe.
                    ' It runs on the data set whether it came from the cache or a fresh fetch.
                    BusinessLevel(Collection, ds, CType(ocol.m_ChildObjectType, FBEnumerations.ObjectType))
                End If
                ' set total row count and sort datatable results
                If _
                    ((Not TypeOf Collection Is FileCollection) AndAlso
                    (Not TypeOf Collection Is SubDividerCollection) AndAlso
                    (Not TypeOf Collection Is RoutedItemCollection)) Then
                    ' The type test guards the late-bound filter.sort access below, since
                    ' Collection is typed Object.
                    If TypeOf Collection Is BaseCollection Then
                        ' tCollection is inferred as Object, so filter.sort below is bound late.
                        ' VB late binding matches member names without regard to case, so "filter"
                        ' and "sort" resolve to Filter and Sort.
                        Dim tCollection = Collection
                        ' A sort that is Nothing compares equal to String.Empty under VB rules, so
                        ' both an empty and an unset sort leave the row order unchanged.
                        If tCollection.filter.sort <> String.Empty Then
                            ' ds is replaced by whatever SortDataSet returns. The TotalCount
                            ' naming, the trimming, the report, the after-event and the return all
                            ' use that result.
                            ds = SortDataSet(ds, tCollection.filter.sort)
                        End If
                    End If
                End If
                ' set total count
                Dim bIsSet As Boolean = False
                ' Callers find the count table by the name "TotalCount". If a table already has
                ' that name, no renaming happens.
                If ds.Tables.Contains("TotalCount") Then
                    ' Contains looks the name up at the DataSet level. The loop below compares
                    ' each table's name directly, and either check is enough to mark the name as
                    ' taken.
                    bIsSet = True
                End If
                For Each dt As DataTable In ds.Tables
                    If dt.TableName = "TotalCount" Then
                        bIsSet = True
                    End If
                Next
                ' If no table has that name, the first table whose first column is named
                ' TotalCount is renamed. Only that one table is renamed, and tables with no
                ' columns are skipped.
                If bIsSet = False Then
                    ' For example, with a table "Table" whose first column is FileID and a table
                    ' "Table1" whose first column is TotalCount, only "Table1" is renamed.
                    For Each dt As DataTable In ds.Tables
                        If dt.Columns.Count > 0 Then
                            If dt.Columns(0).ColumnName = "TotalCount" Then
                                ' A table that is already named TotalCount stops this loop from
                                ' running at all, so at most one table carries the name
                                ' afterwards.
                                dt.TableName = "TotalCount"
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' BEGIN The following will set results to ONLY the filter properties requested
                If Not tmpFilter Is Nothing Then
                    ' An empty PropertyList keeps every column. Trimming applies only to
                    ' Tables(0); other tables, including a separate TotalCount table, are
                    ' untouched.
                    If tmpFilter.PropertyList.Count > 0 Then
                        ' A data set with no tables is left as it is. The PropertyList is then
                        ' ignored without error.
                        If ds.Tables.Count > 0 Then
                            ' Columns are collected first and removed in a second loop, because
                            ' removing from Columns while enumerating it throws
                            ' InvalidOperationException.
                            Dim lsRemove As New List(Of DataColumn)
                            ' Only the first table is trimmed. Rows and columns in the other
                            ' tables are not examined.
                            Dim oDT As DataTable = ds.Tables(0)
                            For Each oColumn As DataColumn In oDT.Columns
                                ' A column is kept only if its name is an entry in PropertyList.
                                ' For example, the list {"FileID","Field1"} on columns FileID,
                                ' Field1, Field2 and CreatedDate leaves FileID and Field1.
                                If tmpFilter.PropertyList.IndexOf(oColumn.ColumnName) < 0 Then
                                    lsRemove.Add(oColumn)
                                End If
                            Next
                            For Each oColumn As DataColumn In lsRemove
                                ' Removing a column discards its values in every row of this
                                ' table, and callers cannot recover them from the returned set.
                                oDT.Columns.Remove(oColumn)
                            Next
                            ' This commits the rows of the trimmed table, so every row reports
                            ' Unchanged afterwards.
                            oDT.AcceptChanges()
                            ' The list is emptied after use, but it is local to this block and is
                            ' not reused.
                            lsRemove.Clear()
                        End If
                    End If
                End If
                ' Without the e-forms licence, every table is emptied of rows. The schema and
                ' table names remain, so callers get empty tables rather than Nothing. This runs
                ' after the TotalCount naming, so the count table is emptied too.
                If TypeOf Collection Is EformCollection Then
                    ' LicenseEForms is read only at this point, after trimming, so its value when
                    ' the request finishes is what decides the result.
                    If LicenseEForms = False Then
                        For Each dt As DataTable In ds.Tables
                            ' Clear removes rows only. Columns, table names and the TotalCount
                            ' name set above stay in place.
                            dt.Clear()
                        Next
                    End If
                End If
                ' END The following will set results to ONLY the filter properties requested

            End If

        Catch ex As Exception
            ' Every failure in the fetch reaches the caller as an FBException with Error_None, and
            ' the original exception is passed along as ex. This includes the empty-search and
            ' ExtendedProperty exceptions thrown above.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
        Finally
            ' close connection if opened on this operation
            If NewConn Then m_DataObject.CloseConnection()
        End Try

        ' The after-event carries tmpFilter as it stands after all changes. For files this
        ' includes the stamped identity and the narrowed field values.
        Dim oea As New OpEventArgs
        ' These arguments are built after the Finally, so a connection opened by this call is
        ' already closed when the report and the after-event run.
        With oea
            .IsLocal = m_DataObject.Local
            .Message = String.Empty
            ' tmpFilter is never Nothing here, because the only path that leaves it unset returned
            ' earlier. Only the after-event carries a Filter, and the before-event's arguments
            ' never had one.
            .Filter = tmpFilter
        End With

        ' The report gets the fully processed data set, after security, sorting, trimming and the
        ' licence check.
        Report_FilterSearch(ds, tmpFilter)

        ' Handlers receive the same DataSet instance that is returned, so changes they make are
        ' what the caller gets.
        RaiseEvent FBEvent_After_GetDataSet_Object(Me, ds, oea)
        ' The returned DataSet is the same instance given to Report_FilterSearch and to the
        ' after-event handlers.
        Return ds
    End Function
#End Region

End Class
End Namespace
