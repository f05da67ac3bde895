' Wraps another BaseData connector so that reads still come from it, while every save, delete and
' sync that this class supports stays in in-memory caches, one collection per cached object type.
' A read for a cached type runs the inner connector's query, rebuilds the rows as objects, merges
' them with the cache by ID so that cached copies take the place of fresh ones, and returns the
' DataSet of the merged collection. Reads for types with no cache pass straight through to the
' inner connector. No save, delete or sync override ever calls m_InternalData: they only add,
' replace or remove cache entries, and new objects get cache-only IDs from 100000000 upward.
' Construct the class with the inner connector, then call SetBusiness before any cache-backed
' read, because that path creates and wires its collections through the business object.
#Region " Imports "

Imports System.Data.SqlClient
Imports JalneVan.Interfaces
Imports JalneVan.Business
Imports JalneVan.Filter
Imports System.Text

#End Region

Namespace Data

    ''' <summary>
    ''' Nearly every override takes one of three forms: it delegates to m_InternalData, it routes
    ''' through the private Get, Save, Delete or Update helpers against one of the cache fields, or
    ''' it throws NotImplementedException for a type this connector does not handle.
    ''' Get_AppliedGroupData and FillDataSet_Int are the only members that build their own queries.
    ''' </summary>
    Public Class ReadOnlyConnector
        Inherits BaseData
        Implements iGetAppliedGroup


        '
        ' Stores the Internal connector, ie. what connector will actually do the base work when we need it to.
        '

        Public Property m_InternalData As BaseData

        '
        ' Likewise, m_InternalBiz stores the internal business object... the one responsible for making
        ' sure the object is good to go before we actually do anything with it.
        '

        Public m_InternalBiz As JalneVan.Business.BaseBusiness

        '
        ' Caches
        '

        Public m_AnnotationsCache As AnnotationCollection
        ''' <summary>
        ''' Each cache identifies entries by their ID value alone. Every lookup is a LINQ scan over
        ''' the whole collection, so its cost grows with the cache size. Entries live as long as
        ''' this connector. They leave a cache only through Delete, and Update replaces them.
        ''' </summary>
        Public m_AutomationEventsCache As AutomationEventCollection
        Public m_DividersCache As DividerCollection
        ''' <summary>
        ''' Besides the ID-keyed merge in GetCollection_Documents, this cache is searched by
        ''' DocumentID when a Document is the owner named in an extended-property request.
        ''' </summary>
        Public m_DocumentsCache As DocumentCollection
        Public m_EformsCache As EformCollection
        ''' <summary>
        ''' Filled by reads, and by SyncCollection_EformData, which replaces entries by ID from a
        ''' document's EformData list.
        ''' </summary>
        Public m_EformDataCache As EformDataCollection
        ''' <summary>
        ''' Filled by reads, and by SyncCollection_EformDetail, which replaces entries by ID from a
        ''' document's EformDetails list.
        ''' </summary>
        Public m_EformDetailCache As EformDetailCollection
        ''' <summary>
        ''' Filled by reads, SaveObjectItem_ExtendedProperty and SyncCollection_ExtendedProperties.
        ''' When the owner object is cached, this cache is searched by OwnerID, OwnerType and,
        ''' optionally, PropertyKey.
        ''' </summary>
        Public m_ExtendedPropertiesCache As ExtendedPropertyCollection
        Public m_ExtraDataCache As ExtraDataCollection
        ''' <summary>
        ''' Only DeleteObjectItem_Field touches this cache. Field reads go straight to
        ''' m_InternalData, and Field saves throw.
        ''' </summary>
        Public m_FieldsCache As FieldCollection
        ''' <summary>
        ''' Besides the ID-keyed merge in GetCollection_Files, this cache is searched by FileID when
        ''' a File is the owner named in an extended-property request.
        ''' </summary>
        Public m_FilesCache As FileCollection
        ''' <summary>
        ''' Used by group saves, deletes and reads. Get_AppliedGroupData does not look at it.
        ''' </summary>
        Public m_GroupsCache As GroupCollection
        Public m_PagesCache As PageCollection
        ''' <summary>
        ''' Receives ProcessRouteRevision saves and deletes. GetCollection_ProcessRouteRevisions
        ''' reads straight from m_InternalData and does not consult it.
        ''' </summary>
        Public m_RevisionsCache As ProcessRouteRevisionCollection
        ''' <summary>
        ''' GetCollection_Projects reads only from m_InternalData. Projects saved here are still
        ''' found when GetCollection_ExtendedProperties checks whether a Project owner is cached.
        ''' </summary>
        Public m_ProjectsCache As ProjectCollection
        ''' <summary>
        ''' Once a route is in this cache, GetCollection_Routesteps answers for that RouteID from
        ''' m_RouteStepsCache alone. GetCollection_ExtendedProperties can then also answer for that
        ''' route from the cache.
        ''' </summary>
        Public m_RoutesCache As RouteCollection
        ''' <summary>
        ''' Besides the ID-keyed merge, this cache is scanned by RouteID in
        ''' GetCollection_Routesteps. Whether a step is present here decides the cache-only branch
        ''' of GetCollection_RoutestepTasks.
        ''' </summary>
        Public m_RouteStepsCache As RouteStepCollection
        ''' <summary>
        ''' SaveObjectItem_RoutedItem adds synthetic RoutePath records here directly, and those
        ''' records are not passed to m_InternalData. GetCollection_RoutePaths checks this cache
        ''' first when asked for a single RoutePathID.
        ''' </summary>
        Public m_RoutePathsCache As RoutePathCollection
        ''' <summary>
        ''' Scanned by RouteStepID in GetCollection_RoutestepTasks when the parent step is cached.
        ''' Otherwise it takes part only in the usual ID-keyed merge.
        ''' </summary>
        Public m_RouteStepTasksCache As RouteStepTaskCollection
        Public m_RouteStepChecklistCache As RouteStepChecklistCollection
        ''' <summary>
        ''' Scanned by RoutePathID in GetCollection_RoutedItems, and searched by RoutedItemID when a
        ''' RoutedItem is the owner in an extended-property request, besides the usual ID-keyed
        ''' merge.
        ''' </summary>
        Public m_RoutedItemsCache As RoutedItemCollection
        Public m_SeparatorsCache As SeparatorCollection
        Public m_UsersCache As UserCollection
        Public m_WordsCache As WordCollection

        '
        ' Stores the last id to be used for a route path record inserted into the cache.
        '
        Public m_LastRoutePathID As Int64 = 10000000

        ''' <summary>
        ''' Keeps the inner connector and creates one empty cache for each cached type.
        ''' m_InternalBiz stays Nothing here, so SetBusiness must run before any read that reaches
        ''' Get, CountDataSet or the business object's collection factory.
        ''' </summary>
        Public Sub New(ByVal IntData As BaseData)

            m_InternalData = IntData

            m_AnnotationsCache = New AnnotationCollection
            m_AutomationEventsCache = New AutomationEventCollection
            m_DividersCache = New DividerCollection
            m_DocumentsCache = New DocumentCollection
            m_EformsCache = New EformCollection
            m_EformDataCache = New EformDataCollection
            m_EformDetailCache = New EformDetailCollection
            m_FieldsCache = New FieldCollection
            m_GroupsCache = New GroupCollection
            m_ExtendedPropertiesCache = New ExtendedPropertyCollection
            m_ExtraDataCache = New ExtraDataCollection
            m_FilesCache = New FileCollection
            m_PagesCache = New PageCollection
            m_RevisionsCache = New ProcessRouteRevisionCollection
            m_ProjectsCache = New ProjectCollection
            m_RoutesCache = New RouteCollection
            m_RouteStepsCache = New RouteStepCollection
            m_RoutePathsCache = New RoutePathCollection
            m_RouteStepTasksCache = New RouteStepTaskCollection
            m_RouteStepChecklistCache = New RouteStepChecklistCollection
            m_RoutedItemsCache = New RoutedItemCollection
            m_SeparatorsCache = New SeparatorCollection
            m_UsersCache = New UserCollection
            m_WordsCache = New WordCollection

        End Sub

        ''' <summary>
        ''' Stores the business object and passes each cache to its WireCollection method. Get
        ''' applies the same step to every freshly built collection, so cached and fresh objects are
        ''' treated alike. Calling it a second time passes the existing cache instances, without
        ''' clearing them, to the new object's WireCollection.
        ''' </summary>
        Public Sub SetBusiness(ByVal Biz As JalneVan.Business.BaseBusiness)

            m_InternalBiz = Biz

            m_InternalBiz.WireCollection(m_AnnotationsCache)
            m_InternalBiz.WireCollection(m_AutomationEventsCache)
            m_InternalBiz.WireCollection(m_DividersCache)
            m_InternalBiz.WireCollection(m_DocumentsCache)
            m_InternalBiz.WireCollection(m_EformsCache)
            m_InternalBiz.WireCollection(m_EformDataCache)
            m_InternalBiz.WireCollection(m_EformDetailCache)
            m_InternalBiz.WireCollection(m_FieldsCache)
            m_InternalBiz.WireCollection(m_GroupsCache)
            m_InternalBiz.WireCollection(m_ExtendedPropertiesCache)
            m_InternalBiz.WireCollection(m_ExtraDataCache)
            m_InternalBiz.WireCollection(m_FilesCache)
            m_InternalBiz.WireCollection(m_PagesCache)
            m_InternalBiz.WireCollection(m_RevisionsCache)
            m_InternalBiz.WireCollection(m_ProjectsCache)
            m_InternalBiz.WireCollection(m_RoutesCache)
            m_InternalBiz.WireCollection(m_RouteStepsCache)
            m_InternalBiz.WireCollection(m_RoutePathsCache)
            m_InternalBiz.WireCollection(m_RouteStepTasksCache)
            m_InternalBiz.WireCollection(m_RouteStepChecklistCache)
            m_InternalBiz.WireCollection(m_RoutedItemsCache)
            m_InternalBiz.WireCollection(m_SeparatorsCache)
            m_InternalBiz.WireCollection(m_UsersCache)
            m_InternalBiz.WireCollection(m_WordsCache)

        End Sub

        ''' <summary>
        ''' Makes the cache the single source of object instances. Each object in BaseColl whose ID
        ''' is not yet cached is added to the cache, and then BaseColl is rebuilt from cache entries
        ''' in the original ID order. Example: the inner rows give IDs 5 and 7, and the cache
        ''' already holds an edited 7. Afterwards the cache has gained the fresh 5, and BaseColl
        ''' holds the fresh 5 followed by the cached, edited 7. Cached objects whose IDs the inner
        ''' query did not return, such as new ones from Save, are left out.
        ''' </summary>
        Private Sub Coalesce(ByVal BaseColl As BaseCollection, ByVal CacheCollection As BaseCollection)

            ' The IDs are captured before the clear because the second pass rebuilds BaseColl from
            ' this list. An ID the inner query returned twice therefore appears twice in the
            ' output, both times as the same cached instance.
            Dim lstIDList As New List(Of Int64)
            Dim CacheObject As Base
            For Each BaseObj As Base In BaseColl
                lstIDList.Add(BaseObj.ID)

                CacheObject = Nothing
                Try
                    ' Only the first cached object with a matching ID is used, so any later
                    ' duplicate in the cache is never returned by a read.
                    CacheObject = (From b2 In CacheCollection.OfType(Of Base)() Where b2.ID = BaseObj.ID).First
                Catch ex As Exception
                    ' Empty Try/Catch to ignore error when object not found in cache.
                End Try

                ' Existing cache entries win. A fresh object whose ID is already cached is
                ' discarded, so later changes in the inner store are not seen for that ID while it
                ' stays cached.
                If CacheObject Is Nothing Then     '  not in the cache; add it to the cache
                    CacheCollection.Add(BaseObj)
                End If

            Next
            ' The clear waits until the first pass has finished enumerating BaseColl, and it
            ' happens before the rebuild so that no fresh instance remains alongside its cached
            ' copy.
            BaseColl.Clear()

            For Each ID As Int64 In lstIDList

                CacheObject = Nothing
                Try
                    CacheObject = (From b2 In CacheCollection.OfType(Of Base) Where b2.ID = ID).First
                Catch ex As Exception
                    ' Empty Try/Catch to ignore error when object not found in cache.
                End Try

                ' Adding the cached instance rather than the fresh one is what lets edits stored
                ' through Save or Update override the values the inner connector currently holds.
                If CacheObject IsNot Nothing Then  ' find in the cache and add to the collection.
                    BaseColl.Add(CacheObject)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Upserts by ID. It removes the first cached object with the same ID, if any, and appends
        ''' BaseObj, so a replaced entry moves to the end of the cache. No ID is assigned here:
        ''' unlike Save, an object with ID 0 is stored as it is.
        ''' </summary>
        Private Sub Update(ByVal BaseObj As Base, ByVal CacheCollection As BaseCollection)

            Dim FromCache As Base = Nothing
            Try
                FromCache = (From b2 In CacheCollection.OfType(Of Base)() Where b2.ID = BaseObj.ID).First
            Catch ex As Exception
                ' Empty Try/Catch to ignore error when object not found in cache.
            End Try


            ' Removal targets the cached instance that was found. If BaseObj is that same
            ' instance, it is removed and appended again, which only changes its position.
            If FromCache IsNot Nothing Then
                CacheCollection.Remove(FromCache)
            End If

            CacheCollection.Add(BaseObj)

        End Sub

        ''' <summary>
        ''' Turns the inner connector's DataSet into objects of ObjType, merges them with
        ''' CacheCollection, and returns the DataSet of the merged collection. BaseID is the
        ''' caller's single-ID filter value. When it is positive and found in the cache, the result
        ''' is narrowed to that one cached object. Example: Save gives a new object the ID
        ''' 100000000. A later read filtered on that ID gets no inner rows, yet the cache lookup
        ''' supplies the object, and it is returned alone.
        ''' </summary>
        Private Function [Get](ByVal DS As DataSet, ByVal BaseID As Int64, ByVal ObjType As FBEnumerations.ObjectType, ByVal CacheCollection As BaseCollection) As DataSet

            ' Both variables start as plain Objects and are cast with DirectCast afterwards. That
            ' cast works only because WebService_GetCollection replaces them with a collection and
            ' a filter for ObjType; a bare Object would fail the cast.
            Dim BaseColl As New Object
            Dim SearchFilter As New Object

            ' ObjType decides which collection type is built. It must match the objects kept in
            ' CacheCollection, because Coalesce puts the fresh objects into that cache.
            m_InternalBiz.WebService_GetCollection(ObjType, BaseColl, SearchFilter)
            Dim Coll As BaseCollection = DirectCast(BaseColl, BaseCollection)
            Dim Filter As BaseFilter = DirectCast(SearchFilter, BaseFilter)

            m_InternalBiz.WireCollection(Coll)
            Coll.Populate(DS)

            ' After this call, Coll holds the cached instance for every ID the inner query
            ' returned, and the cache holds every fresh object it was missing.
            Coalesce(Coll, CacheCollection)

            ' A BaseID of zero or below means no single-ID filter, so the whole merged list from
            ' Coalesce is returned.
            If BaseID > 0 Then
                Dim CacheOBJ As Base = Nothing
                Try
                    CacheOBJ = (From b2 In CacheCollection.OfType(Of Base) Where b2.ID = BaseID).First
                Catch ex As Exception
                    ' Empty Try/Catch to ignore error when object not found in cache.
                End Try

                If CacheOBJ IsNot Nothing Then
                    ' The collection is replaced rather than filtered, so any other rows the inner
                    ' query returned are dropped. When the ID is not cached, the merged list is
                    ' returned unchanged.
                    Coll.Clear()
                    Coll.Add(CacheOBJ)
                End If

            End If

            Return Coll.Dataset

        End Function

        ''' <summary>
        ''' For ID 0, assigns a cache-only ID, tags the object NEW and appends it. The new ID is
        ''' 100000000 or one more than the largest ID in this cache, whichever is larger. Any other
        ''' ID replaces the cached copy through Update. Examples: an empty cache gives 100000000;
        ''' cached IDs 12 and 40 give 100000000; cached IDs 12 and 100000003 give 100000004; a
        ''' second new object after a first one at 100000000 gets 100000001.
        ''' </summary>
        Private Function Save(ByVal BaseObj As Base, ByVal CacheCollection As BaseCollection) As Int64

            ' Zero is the only value treated as new. Negative IDs take the update path below.
            If BaseObj.ID = 0 Then ' New Object.  Just add him to the cache
                ' Within this class, only this path sets Tag, so it marks entries created in the
                ' cache rather than loaded from the inner connector.
                BaseObj.Tag = "NEW"
                Dim iNewID As Int64 = 100000000
                If CacheCollection.Count > 0 Then
                    Dim iMaxID As Int64 = -1

                    ' Every cached ID counts, whatever its source. Only IDs at or above 100000000
                    ' push the new ID past the starting value.
                    For Each b2 As Base In CacheCollection

                        If b2.ID > iMaxID Then iMaxID = b2.ID
                    Next
                    If iMaxID >= iNewID Then iNewID = iMaxID + 1

                End If

                BaseObj.ID = iNewID
                CacheCollection.Add(BaseObj)

                Return iNewID

            Else    ' Update. Find old object, delete him, then add in the current object.

                ' A nonzero ID that is not cached yet is simply appended, so saving an object that
                ' was loaded elsewhere adds it to the cache without any check against the inner
                ' connector.
                Update(BaseObj, CacheCollection)

                Return BaseObj.ID
            End If

        End Function

        ''' <summary>
        ''' Removes the first cached object that has BaseObj's ID. An ID that is not in the cache is
        ''' silently ignored, and the inner connector is never told about the delete.
        ''' </summary>
        Private Sub Delete(ByVal BaseObj As Base, ByVal CacheCollection As BaseCollection)

            Dim FromCache As Base = Nothing

            Try
                FromCache = (From b2 In CacheCollection.OfType(Of Base)() Where b2.ID = BaseObj.ID).First
            Catch ex As Exception
                ' Empty Try/Catch to ignore error when object not found in cache.
            End Try

            If FromCache IsNot Nothing Then CacheCollection.Remove(FromCache)

        End Sub

#Region "Object CRUDS"

        ''' <summary>
        ''' Returns True even when no annotation with that ID was cached, because Delete does not
        ''' report whether it found one. The same holds for every cache-backed delete below.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Annotation(ByVal Annotation As Annotation) As Boolean
            Delete(Annotation, m_AnnotationsCache)
            Return True
        End Function
        ''' <summary>
        ''' Types without a cache field here cannot be deleted through this connector. The call
        ''' throws instead of reaching m_InternalData.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_AnonVisit(ByVal AnonVisit As AnonVisit) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_AnonFormHist(ByVal AnonFormHist As AnonFormHist) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_AnonFormHistStatus(ByVal AnonFormHistStatus As AnonFormHistStatus) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_AnonFormData(ByVal AnonFormData As AnonFormData) As Boolean
            Throw New NotImplementedException

        End Function

        Public Overrides Function DeleteObjectItem_AnonResetPasswordToken(ByVal AnonResetPasswordToken As AnonResetPasswordToken) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_AnonVisitStatus(ByVal AnonVisitStatus As AnonVisitStatus) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_Archive(ByVal Archive As Archive) As Boolean
            Throw New NotImplementedException

        End Function
        ''' <summary>
        ''' Removes only the cache entry. A later GetCollection_AutomationEvents call that gets the
        ''' same ID back from the inner query puts the fresh object into the cache again through
        ''' Coalesce.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_AutomationEvent(ByVal AutomationEvent As AutomationEvent) As Boolean
            Delete(AutomationEvent, m_AutomationEventsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_Batch(ByVal Batch As Batch) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_Box(ByVal Box As Box) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_CAR(ByVal CAR As CAR) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_ChecklistDef(ByVal ChecklistDef As ChecklistDef) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_ChecklistItem(ByVal ChecklistItem As ChecklistItem) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_Dashboard(ByVal Dashboard As Dashboard) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_DataType(ByVal DataType As DataType) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_DevKeyMonitoring(ByVal DevKeyMonitoring As DevKeyMonitoring) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_Divider(ByVal Divider As Divider) As Boolean
            Delete(Divider, m_DividersCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_DocLocation(ByVal DocLocation As DocLocation) As Boolean
            Throw New NotImplementedException

        End Function
        ''' <summary>
        ''' Only the document entry leaves the cache. Properties owned by the document stay in
        ''' m_ExtendedPropertiesCache, and its routed items stay in m_RoutedItemsCache.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Document(ByVal Document As Document) As Boolean
            Delete(Document, m_DocumentsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_DocumentComment(ByVal DocumentComment As DocumentComment) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_DocumentRel(ByVal DocumentRel As DocumentRel) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_DocumentSec(ByVal DocumentSec As DocumentSec) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_SubDivider(ByVal SubDivider As SubDivider) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_DocumentSig(ByVal DocumentSig As DocumentSig) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_Eform(ByVal Eform As Eform) As Boolean
            Delete(Eform, m_EformsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_EformData(ByVal EformData As EformData) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_EformProcess(ByVal EformProcess As EformProcess) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_EformProcessStep(ByVal EformProcessStep As EformProcessStep) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_FormCategory(ByVal FormCategory As FormCategory) As Boolean
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Once the property leaves the cache, the cache-only branch of
        ''' GetCollection_ExtendedProperties no longer lists it for its owner.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_ExtendedProperty(ByVal ExtendedProperty As ExtendedProperty) As Boolean
            Delete(ExtendedProperty, m_ExtendedPropertiesCache)
            Return True
        End Function
        ''' <summary>
        ''' Unlike the other unsupported deletes, this one returns False instead of throwing, so a
        ''' caller that checks the result keeps running.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_ExternalDocument(externalDocument As ExternalDocument) As Boolean
            Return False
        End Function
        Public Overrides Function DeleteObjectItem_ExtraData(ByVal ExtraData As ExtraData) As Boolean
            Delete(ExtraData, m_ExtraDataCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_FBSamlConfiguration(FBSamlConfig As FBSamlConfiguration) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Overrides Function DeleteObjectItem_Field(ByVal Field As Field) As Boolean
            Delete(Field, m_FieldsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_FieldSecurity(ByVal FieldSecurity As FieldSecurity) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_File(ByVal File As File) As Boolean
            Delete(File, m_FilesCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_FileComment(ByVal FileComment As FileComment) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_FileRelation(ByVal FileRelation As FileRelation) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_FileSecurity(ByVal FileSecurity As FileSecurity) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_FormToken(ByVal FormToken As FormToken) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_SecurityHeader(ByVal securityHeader As SecurityHeader) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_FormsReportStructure(ByVal FormsReportStructure As FormsReportStructure) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_FormsReportStructureItem(ByVal FormsReportStructureItem As FormsReportStructureItem) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_FormsReportStructureConfig(ByVal FormsReportStructureConfig As FormsReportStructureConfig) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Group(ByVal Group As Group) As Boolean
            Delete(Group, m_GroupsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_Integration(ByVal Integration As JalneVan.Integration.Integration) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_IntegrationParam(ByVal IntegrationParam As JalneVan.Integration.IntegrationParam) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_IntegrationResource(ByVal IntegrationResource As JalneVan.Integration.IntegrationResource) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Label(ByVal Label As ProjectLabel) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Monitor(ByVal Monitor As Monitor) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Overlay(ByVal Overlay As Overlay) As Boolean
            Throw New NotImplementedException

        End Function
        Public Overrides Function DeleteObjectItem_Page(ByVal Page As Page) As Boolean
            Delete(Page, m_PagesCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_Plugin(ByVal Plugin As Plugin) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_ProcessRouteRevision(ByVal ProcessRouteRevision As ProcessRouteRevision) As Boolean
            Delete(ProcessRouteRevision, m_RevisionsCache)
            Return True
        End Function
        ''' <summary>
        ''' Removing a project from the cache means a later extended-property request naming it as
        ''' owner goes back through Get and the inner connector.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Project(ByVal Project As Project) As Boolean
            Delete(Project, m_ProjectsCache)
            Return True

        End Function
        Public Overrides Function DeleteObjectItem_Policy(ByVal Policy As Policy) As Boolean
            Throw New NotImplementedException()
        End Function
        ''' <summary>
        ''' Policies are not cached, so the inner connector's DataSet is returned untouched.
        ''' </summary>
        Public Overrides Function GetCollection_Policy(ByVal Policies As PolicyCollection) As DataSet
            ' Do not throw exception for this routine since would break existing functionality.
            Return m_InternalData.GetCollection_Policy(Policies)
        End Function
        Public Overrides Function SaveObjectItem_Policy(ByVal Policy As Policy) As Long
            Throw New NotImplementedException()
        End Function
        Public Overrides Function DeleteObjectItem_PolicyRule(ByVal PolicyRule As PolicyRule) As Boolean
            Throw New NotImplementedException()
        End Function
        ''' <summary>
        ''' Policy rules are read directly from m_InternalData. Saving or deleting them throws here,
        ''' so there are no cached edits to merge.
        ''' </summary>
        Public Overrides Function GetCollection_PolicyRule(ByVal PolicyRules As PolicyRuleCollection) As DataSet
            Return m_InternalData.GetCollection_PolicyRule(PolicyRules)
        End Function
        Public Overrides Function SaveObjectItem_PolicyRule(ByVal PolicyRule As PolicyRule) As Long
            Throw New NotImplementedException()
        End Function
        Public Overrides Function DeleteObjectItem_Reason(ByVal Reason As Reason) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Report(ByVal Report As Report) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_ReportParm(ByVal ReportParm As ReportParm) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_ReportSort(ByVal ReportSort As ReportSort) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Request(ByVal Request As Request) As Boolean
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Removing a route from the cache ends the cache-only answer for its steps in
        ''' GetCollection_Routesteps, which then falls back to the inner query. The route's cached
        ''' steps stay in m_RouteStepsCache.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Route(ByVal Route As Route) As Boolean
            Delete(Route, m_RoutesCache)
            Return True
        End Function
        ''' <summary>
        ''' With the step gone from the cache, task reads filtered on it go back through Get instead
        ''' of being answered from m_RouteStepTasksCache.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_RouteStep(ByVal RouteStep As RouteStep) As Boolean
            Delete(RouteStep, m_RouteStepsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_RouteStepChecklist(ByVal RouteStepChecklist As RouteStepChecklist) As Boolean
            Delete(RouteStepChecklist, m_RouteStepChecklistCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_RouteStepFieldUpdate(ByVal RouteStepFieldUpdate As RouteStepFieldUpdate) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_RouteStepTask(ByVal RouteStepTask As RouteStepTask) As Boolean
            Delete(RouteStepTask, m_RouteStepTasksCache)
            Return True
        End Function
        ''' <summary>
        ''' Any synthetic RoutePath that SaveObjectItem_RoutedItem added for this item stays in
        ''' m_RoutePathsCache.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_RoutedItem(ByVal RoutedItem As RoutedItem) As Boolean
            Delete(RoutedItem, m_RoutedItemsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_ScheduledJob(ByVal ScheduledJob As ScheduledJob) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_ScheduledJobExec(ByVal ScheduledJobExec As ScheduledJobExec) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Scope(ByVal Scope As Scope) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_SearchPortalField(ByVal SearchPortalField As SearchPortalField) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_SearchPortalAccessCode(ByVal SearchPortalAccessCode As SearchPortalAccessCode) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Separator(ByVal Separator As Separator) As Boolean
            Delete(Separator, m_SeparatorsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_Server(ByVal Server As Server) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_ServerGroup(ByVal ServerGroup As ServerGroup) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Stamp(ByVal Stamp As Stamp) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_User(ByVal User As User) As Boolean
            Delete(User, m_UsersCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_Vendor(ByVal Vendor As Vendor) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_VisualReport(ByVal VisualReport As VisualReport) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Widget(ByVal Widget As Widget) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Word(ByVal Word As Word) As Boolean
            Delete(Word, m_WordsCache)
            Return True
        End Function
        Public Overrides Function DeleteObjectItem_Template(ByVal Template As Template) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_FBRegexPattern(ByVal RegexPattern As FBRegexPattern) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_UserGridSetting(ByVal oUserGridSetting As UserGridSetting) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_UserSetting(ByVal oUserSetting As UserSetting) As Boolean
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Records are read directly from the inner connector. Saving or deleting them throws, so
        ''' nothing cached can affect these rows.
        ''' </summary>
        Public Overrides Function GetCollection_Record(ByVal Records As RecordCollection) As DataSet
            Return m_InternalData.GetCollection_Record(Records)
        End Function
        Public Overrides Function SaveObjectItem_Record(ByVal Record As Record) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_Record(ByVal Record As Record) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function DeleteObjectItem_RecordNotification(ByVal RecordNotification As RecordNotification) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetCollection_RecordNotification(ByVal RecordNotifications As RecordNotificationCollection) As DataSet
            Return m_InternalData.GetCollection_RecordNotification(RecordNotifications)
        End Function
        Public Overrides Function SaveObjectItem_RecordNotification(ByVal RecordNotification As RecordNotification) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Filter.AnnotationID also serves as the BaseID for Get. A positive value returns that
        ''' single annotation from the cache when it is present, including one created by
        ''' SaveObjectItem_Annotation.
        ''' </summary>
        Public Overrides Function GetCollection_Annotations(ByVal Annotations As AnnotationCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Annotations(Annotations), Annotations.Filter.AnnotationID, FBEnumerations.ObjectType.Annotation, m_AnnotationsCache)
        End Function
        ''' <summary>
        ''' The anonymous-visit and anonymous-form types have no cache, so these reads return the
        ''' inner connector's DataSet unchanged.
        ''' </summary>
        Public Overrides Function GetCollection_AnonVisits(ByVal AnonVisits As AnonVisitCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_AnonVisits(AnonVisits)
        End Function
        Public Overrides Function GetCollection_AnonVisitStatus(ByVal AnonVisitStatus As AnonVisitStatusCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_AnonVisitStatus(AnonVisitStatus)
        End Function
        Public Overrides Function GetCollection_AnonFormHist(ByVal AnonFormHist As AnonFormHistCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_AnonFormHist(AnonFormHist)
        End Function
        Public Overrides Function GetCollection_AnonFormHistStatus(ByVal AnonFormHistStatus As AnonFormHistStatusCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_AnonFormHistStatus(AnonFormHistStatus)
        End Function
        Public Overrides Function GetCollection_AnonFormData(ByVal AnonFormData As AnonFormDataCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_AnonFormData(AnonFormData)
        End Function

        Public Overrides Function GetCollection_AnonResetPasswordToken(ByVal AnonResetPasswordToken As AnonResetPasswordTokenCollection) As DataSet
            Return m_InternalData.GetCollection_AnonResetPasswordToken(AnonResetPasswordToken)
        End Function

        Public Overrides Function GetCollection_Archives(ByVal Archives As ArchiveCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Archives(Archives)
        End Function
        ''' <summary>
        ''' Audit rows come straight from m_InternalData, and no audit object is held in any cache
        ''' here.
        ''' </summary>
        Public Overrides Function GetCollection_Audits(ByVal Audits As AuditCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Audits(Audits)
        End Function
        ''' <summary>
        ''' Merged with m_AutomationEventsCache. Filter.AutomationEventID is the single-ID selector
        ''' that Get checks against the cache.
        ''' </summary>
        Public Overrides Function GetCollection_AutomationEvents(ByVal AutomationEvents As AutomationEventCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_AutomationEvents(AutomationEvents), AutomationEvents.Filter.AutomationEventID, FBEnumerations.ObjectType.AutomationEvent, m_AutomationEventsCache)
        End Function
        Public Overrides Function GetCollection_Batches(ByVal Batches As BatchCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Batches(Batches)
        End Function
        Public Overrides Function GetCollection_Boxes(ByVal Boxes As BoxCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Boxes(Boxes)
        End Function
        Public Overrides Function GetCollection_CARs(ByVal cars As CARCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_CARs(cars)
        End Function
        Public Overrides Function GetCollection_ChecklistDefs(ByVal checklistDef As ChecklistDefCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ChecklistDefs(checklistDef)
        End Function
        Public Overrides Function GetCollection_ChecklistItems(ByVal Checklists As ChecklistItemCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ChecklistItems(Checklists)
        End Function
        Public Overrides Function GetCollection_Checkouts(ByVal Checkouts As CheckoutCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Checkouts(Checkouts)
        End Function
        Public Overrides Function GetCollection_Dashboards(ByVal Dashboards As DashboardCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Dashboards(Dashboards)
        End Function
        Public Overrides Function GetCollection_DataTypes(ByVal DataTypes As DataTypeCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DataTypes(DataTypes)
        End Function
        Public Overrides Function GetCollection_DevKeyMonitoring(ByVal DevKeyMonitoring As DevKeyMonitoringCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DevKeyMonitoring(DevKeyMonitoring)
        End Function
        Public Overrides Function GetCollection_DevKeys(ByVal DevKeys As DevKeyCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DevKeys(DevKeys)
        End Function
        ''' <summary>
        ''' Merged with m_DividersCache. A positive Filter.DividerID returns only the cached divider
        ''' when one with that ID exists.
        ''' </summary>
        Public Overrides Function GetCollection_Dividers(ByVal Dividers As DividerCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Dividers(Dividers), Dividers.Filter.DividerID, FBEnumerations.ObjectType.Divider, m_DividersCache)
        End Function
        Public Overrides Function GetCollection_DocLocations(ByVal DocLocations As DocLocationCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DocLocations(DocLocations)
        End Function
        Public Overrides Function GetCollection_DocumentComments(ByVal DocumentComments As DocumentCommentCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DocumentComments(DocumentComments)
        End Function
        Public Overrides Function GetCollection_DocumentRels(ByVal DocumentRels As DocumentRelCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DocumentRels(DocumentRels)
        End Function
        Public Overrides Function GetCollection_DocumentSecs(ByVal DocumentSecs As DocumentSecCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DocumentSecs(DocumentSecs)
        End Function
        Public Overrides Function GetCollection_SubDividers(ByVal SubDividers As SubDividerCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_SubDividers(SubDividers)
        End Function
        Public Overrides Function GetCollection_DocumentSigs(ByVal DocumentSigs As DocumentSigCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_DocumentSigs(DocumentSigs)
        End Function
        ''' <summary>
        ''' Documents go through the same cache merge. The merged DataSet is then passed to
        ''' m_InternalBiz.CountDataSet before the caller receives it, so that call sees the cached
        ''' versions of the rows rather than the inner connector's raw rows.
        ''' </summary>
        Public Overrides Function GetCollection_Documents(ByVal Documents As DocumentCollection) As System.Data.DataSet

            Dim DSReturn As DataSet = [Get](m_InternalData.GetCollection_Documents(Documents), Documents.Filter.DocumentID, FBEnumerations.ObjectType.Document, m_DocumentsCache)
            m_InternalBiz.CountDataSet(DSReturn)
            Return DSReturn

        End Function
        ''' <summary>
        ''' EformData entries replaced by SyncCollection_EformData show up here, because Get returns
        ''' the cached instance for every ID the inner query yields.
        ''' </summary>
        Public Overrides Function GetCollection_EformData(ByVal EformData As EformDataCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_EformData(EformData), EformData.Filter.EformDataID, FBEnumerations.ObjectType.EformData, m_EformDataCache)
        End Function
        ''' <summary>
        ''' As with EformData, details synced through SyncCollection_EformDetail replace the inner
        ''' rows with the same IDs in this result.
        ''' </summary>
        Public Overrides Function GetCollection_EformDetails(ByVal EFormDetails As EformDetailCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_EformDetails(EFormDetails), EFormDetails.Filter.EformDetailID, FBEnumerations.ObjectType.EformDetail, m_EformDetailCache)
        End Function
        Public Overrides Function GetCollection_EformGroups(ByVal EformGroups As EFormGroupCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_EformGroups(EformGroups)
        End Function

        Public Overrides Function GetCollection_FormCategories(ByVal FormCategories As FormCategoryCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_FormCategories(FormCategories)
        End Function

        Public Overrides Function GetCollection_EformProcessSteps(ByVal EformProcessSteps As EformProcessStepCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_EformProcessSteps(EformProcessSteps)
        End Function
        Public Overrides Function GetCollection_EformProcesses(ByVal EformProcesses As EformProcessCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_EformProcesses(EformProcesses)
        End Function
        ''' <summary>
        ''' Merged with m_EformsCache. Filter.EformID selects a single cached eform when it is
        ''' positive and cached.
        ''' </summary>
        Public Overrides Function GetCollection_Eforms(ByVal Eforms As EformCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Eforms(Eforms), Eforms.Filter.EformID, FBEnumerations.ObjectType.Eform, m_EformsCache)
        End Function
        ''' <summary>
        ''' There are two paths. The first applies when the filter names an owner by ObjectID and
        ''' ObjectType, asks for no single property, and the owner is one of seven supported types
        ''' and is found in its cache: the answer is then built entirely from
        ''' m_ExtendedPropertiesCache, without calling m_InternalData. Otherwise the usual Get merge
        ''' runs, keyed on ExtendedPropertyID.
        ''' </summary>
        Public Overrides Function GetCollection_ExtendedProperties(ByVal ExtendedProperties As ExtendedPropertyCollection) As System.Data.DataSet

            '
            ' In addition to filtering by ObjectID, PropertyKey if appropriate, 
            ' If a user filters us to only return a request extendedproperty object
            ' for a property of a specific object,  if that object is not in our
            ' cache, lets quickly get that object populated.
            '
            ' We will only do this when the Filter is set appropriatly though.
            ' We dont want to do this in cases where a filter is not set, for
            ' obvious reasons.
            '
            Dim RetDS As DataSet = Nothing

            ' Example: ObjectID 42, ObjectType Route and ExtendedPropertyID 0 enter this branch.
            ' Any ExtendedPropertyID above 0, or a zero ObjectID or ObjectType, skips it and goes
            ' to Get.
            If ExtendedProperties.Filter.ObjectID > 0 And ExtendedProperties.Filter.ObjectType > 0 And ExtendedProperties.Filter.ExtendedPropertyID = 0 Then


                Dim CachedObject As Base = Nothing

                ' Each case matches Filter.ObjectID against that type's own ID property rather
                ' than Base.ID. An ObjectType outside the seven listed leaves CachedObject as
                ' Nothing, so the request falls through to the inner connector.
                Select Case ExtendedProperties.Filter.ObjectType
                    Case FBEnumerations.ObjectType.Route
                        Try
                            CachedObject = (From b2 In m_RoutesCache.OfType(Of Route) Where b2.RouteID = ExtendedProperties.Filter.ObjectID).First
                        Catch ex As Exception
                        End Try

                    Case FBEnumerations.ObjectType.RouteStep
                        Try
                            CachedObject = (From b2 In m_RouteStepsCache.OfType(Of RouteStep) Where b2.RouteStepID = ExtendedProperties.Filter.ObjectID).First
                        Catch ex As Exception
                        End Try

                    Case FBEnumerations.ObjectType.RoutePath
                        Try
                            CachedObject = (From b2 In m_RoutePathsCache.OfType(Of RoutePath) Where b2.RoutePathID = ExtendedProperties.Filter.ObjectID).First
                        Catch ex As Exception
                        End Try
                    Case FBEnumerations.ObjectType.Project
                        Try
                            CachedObject = (From b2 In m_ProjectsCache.OfType(Of Project) Where b2.ProjectID = ExtendedProperties.Filter.ObjectID).First
                        Catch ex As Exception
                        End Try

                    Case FBEnumerations.ObjectType.File
                        Try
                            CachedObject = (From b2 In m_FilesCache.OfType(Of File) Where b2.FileID = ExtendedProperties.Filter.ObjectID).First
                        Catch ex As Exception
                        End Try

                    Case FBEnumerations.ObjectType.Document
                        Try
                            CachedObject = (From b2 In m_DocumentsCache.OfType(Of Document) Where b2.DocumentID = ExtendedProperties.Filter.ObjectID).First
                        Catch ex As Exception
                        End Try

                    Case FBEnumerations.ObjectType.RoutedItem
                        Try
                            CachedObject = (From b2 In m_RoutedItemsCache.OfType(Of RoutedItem) Where b2.RoutedItemID = ExtendedProperties.Filter.ObjectID).First
                        Catch ex As Exception
                        End Try

                End Select

                ' Once the owner is found in the cache, the cache is taken as the full answer for
                ' its properties. The result may be empty, and the inner connector is still not
                ' asked.
                If CachedObject IsNot Nothing Then

                    Dim lstExtProp As List(Of ExtendedProperty) = Nothing

                    If ExtendedProperties.Filter.PropertyKey <> "" Then ' Filter on a property key

                        Try

                            ' OwnerType is compared with the cached owner's own ObjectType rather
                            ' than with the filter's value. For the seven cases above, the two are
                            ' expected to describe the same kind of object.
                            lstExtProp = (From xp As ExtendedProperty In m_ExtendedPropertiesCache.OfType(Of ExtendedProperty)
                                          Where xp.OwnerID = ExtendedProperties.Filter.ObjectID _
                                        And xp.OwnerType = CachedObject.ObjectType _
                                        And xp.PropertyKey = ExtendedProperties.Filter.PropertyKey).ToList

                        Catch ex As Exception
                            ' Empty Try/Catch to ignore error when object not found in cache.
                        End Try
                    Else                                            ' No filter on a property key
                        Try
                            lstExtProp = (From xp As ExtendedProperty In m_ExtendedPropertiesCache.OfType(Of ExtendedProperty)
                                          Where xp.OwnerID = ExtendedProperties.Filter.ObjectID _
                                        And xp.OwnerType = CachedObject.ObjectType).ToList

                        Catch ex As Exception
                            ' Empty Try/Catch to ignore error when object not found in cache.
                        End Try
                    End If


                    ' ToList returns an empty list rather than Nothing when nothing matches, so
                    ' this test fails only when the query itself threw.
                    If lstExtProp IsNot Nothing Then

                        ' A fresh collection is built so that its Dataset holds only the matched
                        ' properties. It is not passed to WireCollection, unlike the collections
                        ' Get builds.
                        Dim ReturnedCollection As New ExtendedPropertyCollection
                        For Each exProp As ExtendedProperty In lstExtProp
                            ReturnedCollection.Add(exProp)
                        Next

                        RetDS = ReturnedCollection.Dataset
                        NameExtPropTable(RetDS)

                        Return RetDS

                    End If

                End If

            End If

            ' Reached when the filter names no owner, asks for one specific property, or names an
            ' owner that is not cached.
            RetDS = [Get](m_InternalData.GetCollection_ExtendedProperties(ExtendedProperties), ExtendedProperties.Filter.ExtendedPropertyID, FBEnumerations.ObjectType.ExtendedProperty, m_ExtendedPropertiesCache)
            NameExtPropTable(RetDS)
            Return RetDS

        End Function

        ''' <summary>
        ''' Names the first table EXTPROPS on both return paths, so callers see the same table name
        ''' whether the rows came from the cache or from the inner connector. A DataSet with no
        ''' tables is left as it is.
        ''' </summary>
        Private Sub NameExtPropTable(ByVal ds As DataSet)
            If ds.Tables.Count > 0 Then ds.Tables(0).TableName = "EXTPROPS"
        End Sub
        ''' <summary>
        ''' Merged with m_ExtraDataCache, using Filter.ExtraDataID as the single-ID selector.
        ''' </summary>
        Public Overrides Function GetCollection_ExtraDatas(ByVal ExtraDatas As ExtraDataCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_ExtraDatas(ExtraDatas), ExtraDatas.Filter.ExtraDataID, FBEnumerations.ObjectType.ExtraData, m_ExtraDataCache)
        End Function
        Public Overrides Function GetCollection_FBSamlConfigurationCollection(FBSamlConfig As FBSamlConfigurationCollection) As DataSet
            Return m_InternalData.GetCollection_FBSamlConfigurationCollection(FBSamlConfig)
        End Function
        Public Overrides Function GetCollection_FieldSecurities(ByVal FieldSecurities As FieldSecurityCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_FieldSecurities(FieldSecurities)
        End Function
        ''' <summary>
        ''' Field reads bypass m_FieldsCache, even though field deletes remove entries from it.
        ''' </summary>
        Public Overrides Function GetCollection_Fields(ByVal Fields As FieldCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Fields(Fields)
        End Function
        Public Overrides Function GetCollection_FileComments(ByVal FileComments As FileCommentCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_FileComments(FileComments)
        End Function
        Public Overrides Function GetCollection_FileLabels(ByVal FileLabels As FileLabelCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_FileLabels(FileLabels)
        End Function
        Public Overrides Function GetCollection_FileRelations(ByVal FileRelations As FileRelationCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_FileRelations(FileRelations)
        End Function
        Public Overrides Function GetCollection_FileSecurities(ByVal FileSecurities As FileSecurityCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_FileSecurities(FileSecurities)
        End Function
        ''' <summary>
        ''' Handled like documents: the cache merge runs first, and then CountDataSet receives the
        ''' merged DataSet before it is returned.
        ''' </summary>
        Public Overrides Function GetCollection_Files(ByVal Files As FileCollection) As System.Data.DataSet

            Dim DSReturn As DataSet = [Get](m_InternalData.GetCollection_Files(Files), Files.Filter.FileID, FBEnumerations.ObjectType.File, m_FilesCache)
            m_InternalBiz.CountDataSet(DSReturn)
            Return DSReturn

        End Function
        Public Overrides Function GetCollection_FormTokens(ByVal FormTokens As FormTokenCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_FormTokens(FormTokens)
        End Function
        Public Overrides Function GetCollection_SecurityHeaders(ByVal securityHeaders As SecurityHeaderCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_SecurityHeaders(securityHeaders)
        End Function
        Public Overrides Function GetCollection_FormsReportStructures(ByVal FormsReportStructures As FormsReportStructureCollection) As DataSet
            Return m_InternalData.GetCollection_FormsReportStructures(FormsReportStructures)
        End Function
        Public Overrides Function GetCollection_FormsReportStructureItems(ByVal FormsReportStructureItems As FormsReportStructureItemCollection) As DataSet
            Return m_InternalData.GetCollection_FormsReportStructureItems(FormsReportStructureItems)
        End Function
        Public Overrides Function GetCollection_FormsReportStructureConfigs(ByVal FormsReportStructureConfigs As FormsReportStructureConfigCollection) As DataSet
            Return m_InternalData.GetCollection_FormsReportStructureConfigs(FormsReportStructureConfigs)
        End Function
        ''' <summary>
        ''' Merged with m_GroupsCache, using Filter.GroupID as the single-ID selector.
        ''' </summary>
        Public Overrides Function GetCollection_Groups(ByVal Groups As GroupCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Groups(Groups), Groups.Filter.GroupID, FBEnumerations.ObjectType.Group, m_GroupsCache)
        End Function
        Public Overrides Function GetCollection_Integration(ByVal Integrations As JalneVan.Integration.IntegrationCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Integration(Integrations)
        End Function
        Public Overrides Function GetCollection_IntegrationParam(ByVal IntegrationParams As JalneVan.Integration.IntegrationParamCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_IntegrationParam(IntegrationParams)
        End Function
        Public Overrides Function GetCollection_IntegrationResource(ByVal IntegrationResources As JalneVan.Integration.IntegrationResourceCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_IntegrationResource(IntegrationResources)
        End Function
        Public Overrides Function GetCollection_Labels(ByVal Labels As LabelCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Labels(Labels)
        End Function
        Public Overrides Function GetCollection_Monitors(ByVal Monitors As MonitorCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Monitors(Monitors)
        End Function
        Public Overrides Function GetCollection_Overlays(ByVal Overlays As OverlayCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Overlays(Overlays)
        End Function
        ''' <summary>
        ''' Merged with m_PagesCache, using Filter.PageID as the single-ID selector.
        ''' </summary>
        Public Overrides Function GetCollection_Pages(ByVal Pages As PageCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Pages(Pages), Pages.Filter.PageID, FBEnumerations.ObjectType.Page, m_PagesCache)
        End Function
        Public Overrides Function GetCollection_Passwords(ByVal Passwords As PasswordCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Passwords(Passwords)
        End Function
        Public Overrides Function GetCollection_Plugins(ByVal Plugins As PluginCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Plugins(Plugins)
        End Function
        ''' <summary>
        ''' Reads bypass m_RevisionsCache, so a revision saved through
        ''' SaveObjectItem_ProcessRouteRevision is not returned by this call.
        ''' </summary>
        Public Overrides Function GetCollection_ProcessRouteRevisions(ByVal ProcessRouteRevisions As ProcessRouteRevisionCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ProcessRouteRevisions(ProcessRouteRevisions)
        End Function
        ''' <summary>
        ''' Reads only from the inner connector. Projects held in m_ProjectsCache matter here only
        ''' as extended-property owners.
        ''' </summary>
        Public Overrides Function GetCollection_Projects(ByVal Projects As ProjectCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Projects(Projects)
        End Function
        Public Overrides Function GetCollection_Reasons(ByVal Reasons As ReasonCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Reasons(Reasons)
        End Function
        Public Overrides Function GetCollection_RecycleBin(ByVal RecycleBin As RecycleBin) As System.Data.DataSet
            Return m_InternalData.GetCollection_RecycleBin(RecycleBin)
        End Function
        Public Overrides Function GetCollection_ReportParms(ByVal ReportParms As ReportParmCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ReportParms(ReportParms)
        End Function
        Public Overrides Function GetCollection_ReportSorts(ByVal ReportSorts As ReportSortCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ReportSorts(ReportSorts)
        End Function
        Public Overrides Function GetCollection_Reports(ByVal Reports As ReportCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Reports(Reports)
        End Function
        Public Overrides Function GetCollection_Requests(ByVal Requests As RequestCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Requests(Requests)
        End Function
        ''' <summary>
        ''' Merged with m_RouteStepChecklistCache, using Filter.RouteStepChecklistID as the
        ''' single-ID selector.
        ''' </summary>
        Public Overrides Function GetCollection_RouteStepChecklist(ByVal RouteStepChecklist As RouteStepChecklistCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_RouteStepChecklist(RouteStepChecklist), RouteStepChecklist.Filter.RouteStepChecklistID, FBEnumerations.ObjectType.RouteStepChecklist, m_RouteStepChecklistCache)
        End Function
        ''' <summary>
        ''' The path check first confirms that at least one cached routed item carries that
        ''' RoutePathID. If one does, every cached item on that path is returned and the inner
        ''' connector is skipped, so items on the path that exist only in the inner store are left
        ''' out.
        ''' </summary>
        Public Overrides Function GetCollection_RoutedItems(ByVal RoutedItems As RoutedItemCollection) As System.Data.DataSet
            '
            ' In addition to filtering by RoutedItemID, if necessary, add RoutePathID
            ' to the cache-aware check as well.
            '

            If RoutedItems.Filter.RoutePathID > 0 And RoutedItems.Filter.RoutedItemID = 0 Then

                Dim RoutedItem As RoutedItem = Nothing
                Try
                    RoutedItem = (From b2 In m_RoutedItemsCache.OfType(Of RoutedItem) Where b2.RoutePathID = RoutedItems.Filter.RoutePathID).First
                Catch ex As Exception
                    ' Empty Try/Catch to ignore error when object not found in cache.
                End Try

                If RoutedItem IsNot Nothing Then
                    Dim lstRoutedItem As List(Of RoutedItem) = Nothing
                    Try
                        ' Items are matched on RoutePathID alone and come back in cache order,
                        ' which is insertion order, with items replaced by Update moved to the
                        ' end.
                        lstRoutedItem = (From b2 In m_RoutedItemsCache.OfType(Of RoutedItem) Where b2.RoutePathID = RoutedItems.Filter.RoutePathID).ToList
                    Catch ex As Exception
                        ' Empty Try/Catch to ignore error when object not found in cache.
                    End Try

                    If lstRoutedItem IsNot Nothing Then

                        Dim ReturnedCollection As New RoutedItemCollection
                        For Each ri As RoutedItem In lstRoutedItem
                            ReturnedCollection.Add(ri)
                        Next

                        Return ReturnedCollection.Dataset

                    End If

                End If

            End If

            ' Example: a routed item saved with a synthetic RoutePathID such as 10000001 exists
            ' only in the cache, so a later read by that path is answered by the branch above.
            ' With no cached item on the path, Get runs with the given RoutedItemID as its
            ' selector.
            Return [Get](m_InternalData.GetCollection_RoutedItems(RoutedItems), RoutedItems.Filter.RoutedItemID, FBEnumerations.ObjectType.RoutedItem, m_RoutedItemsCache)

        End Function
        ''' <summary>
        ''' Merged with m_RoutesCache, using Filter.RouteID as the single-ID selector.
        ''' </summary>
        Public Overrides Function GetCollection_Routes(ByVal Routes As RouteCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Routes(Routes), Routes.Filter.RouteID, FBEnumerations.ObjectType.Route, m_RoutesCache)
        End Function
        Public Overrides Function GetCollection_RoutestepFieldUpdates(ByVal RouteStepFieldUpdates As RouteStepFieldUpdateCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_RoutestepFieldUpdates(RouteStepFieldUpdates)
        End Function
        ''' <summary>
        ''' Answers from the cache when the filter names a route step but no single task, and that
        ''' route step is itself cached. The tasks then come only from m_RouteStepTasksCache, and
        ''' the list may be empty. Whether the parent step is cached, not whether any task is,
        ''' decides which branch runs.
        ''' </summary>
        Public Overrides Function GetCollection_RoutestepTasks(ByVal RouteStepTasks As RouteStepTaskCollection) As System.Data.DataSet

            If RouteStepTasks.Filter.RouteStepID > 0 And RouteStepTasks.Filter.RouteStepTaskID = 0 Then

                Dim RouteStep As RouteStep = Nothing
                Try
                    RouteStep = (From b2 In m_RouteStepsCache.OfType(Of RouteStep) Where b2.RouteStepID = RouteStepTasks.Filter.RouteStepID).First
                Catch ex As Exception
                    ' Empty Try/Catch to ignore error when object not found in cache.
                End Try

                If RouteStep IsNot Nothing Then
                    Dim lstRouteStepTask As List(Of RouteStepTask) = Nothing
                    Try
                        ' Tasks are matched on RouteStepID alone and come back in cache order.
                        lstRouteStepTask = (From b2 In m_RouteStepTasksCache.OfType(Of RouteStepTask) Where b2.RouteStepID = RouteStepTasks.Filter.RouteStepID).ToList
                    Catch ex As Exception
                        ' Empty Try/Catch to ignore error when object not found in cache.
                    End Try

                    ' Only a thrown query leaves this as Nothing, so a cached step with no cached
                    ' tasks returns an empty DataSet instead of querying the inner connector.
                    If lstRouteStepTask IsNot Nothing Then

                        Dim ReturnedCollection As New RouteStepTaskCollection
                        For Each RouteStepTask As RouteStepTask In lstRouteStepTask
                            ReturnedCollection.Add(RouteStepTask)
                        Next

                        Return ReturnedCollection.Dataset

                    End If

                End If

            End If

            Return [Get](m_InternalData.GetCollection_RoutestepTasks(RouteStepTasks), RouteStepTasks.Filter.RouteStepTaskID, FBEnumerations.ObjectType.RouteStepTask, m_RouteStepTasksCache)


        End Function
        Public Overrides Function GetCollection_Routesteps(ByVal RouteSteps As RouteStepCollection) As System.Data.DataSet

            ' The branch depends on the route being cached, so the steps of an uncached route
            ' always come from the inner query through Get.
            If RouteSteps.Filter.RouteID > 0 And RouteSteps.Filter.RouteStepID = 0 Then

                '
                '   If they are caching on the Routes, then return the routestep objects associated to
                '   a specific cached route.  Otherwise pass to the SQL object
                '
                Dim CachedRoute As Route = Nothing
                Try
                    CachedRoute = (From r As Route In m_RoutesCache.OfType(Of Route) Where r.RouteID = RouteSteps.Filter.RouteID).First
                Catch ex As Exception
                    ' Empty Try/Catch to ignore error when object not found in cache.
                End Try

                If CachedRoute IsNot Nothing Then
                    Dim lstRouteSteps As List(Of RouteStep) = Nothing
                    Try

                        ' Steps are matched on RouteID only, so every cached step of the route
                        ' comes back in cache order: insertion order, with updated steps moved to
                        ' the end by Update.
                        lstRouteSteps = (From rs As RouteStep In m_RouteStepsCache.OfType(Of RouteStep) Where rs.RouteID = RouteSteps.Filter.RouteID).ToList
                    Catch ex As Exception
                        ' Empty Try/Catch to ignore error when object not found in cache.
                    End Try

                    ' ToList never yields Nothing for an empty match, so a cached route with no
                    ' cached steps returns an empty DataSet without asking m_InternalData.
                    If lstRouteSteps IsNot Nothing Then

                        '
                        '   Transform the list back into a collection and return the ds version of it to the caller.
                        '
                        Dim RSC As New RouteStepCollection
                        For Each RouteStep As RouteStep In lstRouteSteps
                            RSC.Add(RouteStep)
                        Next

                        Return RSC.Dataset

                    End If

                End If

            End If

            Return [Get](m_InternalData.GetCollection_Routesteps(RouteSteps), RouteSteps.Filter.RouteStepID, FBEnumerations.ObjectType.RouteStep, m_RouteStepsCache)

        End Function
        ''' <summary>
        ''' Only a single-ID lookup checks the cache first. This is how the RoutePath records
        ''' created by SaveObjectItem_RoutedItem, which exist only in m_RoutePathsCache, can be read
        ''' back.
        ''' </summary>
        Public Overrides Function GetCollection_RoutePaths(ByVal RoutePaths As RoutePathCollection) As System.Data.DataSet

            ' A RoutePathID of zero or below skips the cache check, and Get then treats it as
            ' meaning no single-ID filter.
            If RoutePaths.Filter.RoutePathID > 0 Then

                Dim CachedRoutePath As RoutePath = Nothing
                Try
                    CachedRoutePath = (From rp As RoutePath In m_RoutePathsCache.OfType(Of RoutePath) Where rp.RoutePathID = RoutePaths.Filter.RoutePathID).First
                Catch ex As Exception
                    ' Empty Try/Catch to ignore error when object not found in cache.
                End Try

                If CachedRoutePath IsNot Nothing Then
                    Dim RPC As RoutePathCollection = New RoutePathCollection
                    RPC.Add(CachedRoutePath)
                    Return RPC.Dataset
                End If

            End If

            Return [Get](m_InternalData.GetCollection_RoutePaths(RoutePaths), RoutePaths.Filter.RoutePathID, FBEnumerations.ObjectType.RoutePath, m_RoutePathsCache)

        End Function
        Public Overrides Function GetCollection_ScheduledJobExecs(ByVal ScheduledJobExecs As ScheduledJobExecCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ScheduledJobExecs(ScheduledJobExecs)
        End Function
        Public Overrides Function GetCollection_ScheduledJobs(ByVal ScheduledJobs As ScheduledJobCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ScheduledJobs(ScheduledJobs)
        End Function
        Public Overrides Function GetCollection_Scopes(ByVal Scopes As ScopeCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Scopes(Scopes)
        End Function
        Public Overrides Function GetCollection_SearchPortalFields(ByVal SearchPortalFields As SearchPortalFieldCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_SearchPortalFields(SearchPortalFields)
        End Function
        Public Overrides Function GetCollection_SearchPortalAccessCodes(ByVal SearchPortalAccessCodes As SearchPortalAccessCodeCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_SearchPortalAccessCodes(SearchPortalAccessCodes)
        End Function
        ''' <summary>
        ''' Merged with m_SeparatorsCache, using Filter.SeparatorID as the single-ID selector.
        ''' </summary>
        Public Overrides Function GetCollection_Separators(ByVal Separators As SeparatorCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Separators(Separators), Separators.Filter.SeparatorID, FBEnumerations.ObjectType.Separator, m_SeparatorsCache)
        End Function
        Public Overrides Function GetCollection_ServerGroups(ByVal ServerGroups As ServerGroupCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_ServerGroups(ServerGroups)
        End Function
        Public Overrides Function GetCollection_Servers(ByVal Servers As ServerCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Servers(Servers)
        End Function
        Public Overrides Function GetCollection_Settings(ByVal Settings As SettingCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Settings(Settings)
        End Function
        Public Overrides Function GetCollection_Stamps(ByVal Stamps As StampCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Stamps(Stamps)
        End Function
        ''' <summary>
        ''' Merged with m_UsersCache. A user saved here under a cache-only ID is returned when
        ''' Filter.UserID names that ID.
        ''' </summary>
        Public Overrides Function GetCollection_Users(ByVal Users As UserCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Users(Users), Users.Filter.UserID, FBEnumerations.ObjectType.User, m_UsersCache)
        End Function
        Public Overrides Function GetCollection_Vendors(ByVal Vendors As VendorCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Vendors(Vendors)
        End Function
        Public Overrides Function GetCollection_VisualReports(ByVal VisualReports As VisualReportCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_VisualReports(VisualReports)
        End Function
        Public Overrides Function GetCollection_Widgets(ByVal Widgets As WidgetCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Widgets(Widgets)
        End Function
        ''' <summary>
        ''' Merged with m_WordsCache, using Filter.WordID as the single-ID selector.
        ''' </summary>
        Public Overrides Function GetCollection_Words(ByVal Words As WordCollection) As System.Data.DataSet
            Return [Get](m_InternalData.GetCollection_Words(Words), Words.Filter.WordID, FBEnumerations.ObjectType.Word, m_WordsCache)
        End Function
        Public Overrides Function GetCollection_Templates(ByVal Templates As TemplateCollection) As System.Data.DataSet
            Return m_InternalData.GetCollection_Templates(Templates)
        End Function
        Public Overrides Function GetCollection_FBRegexPatterns(ByVal RegexPatterns As FBRegexPatternCollection) As System.Data.DataSet
            'Do not call the DAL unless we have caching in the Biz later

            Return RegexPatterns.Dataset
        End Function
        Public Overrides Function GetCollection_UserGridSettings(ByVal UserGridSettings As UserGridSettingsCollection) As System.Data.DataSet
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetCollection_UserSettings(ByVal UserSettings As UserSettingsCollection) As System.Data.DataSet
            Throw New NotImplementedException
        End Function
#End Region

#Region " Functional Requests "

        ''' <summary>
        ''' All the file-name lookups below throw, so this connector offers no way to resolve stored
        ''' file locations.
        ''' </summary>
        Public Overrides Function GetDocumentFileName(ByVal Document As Document, ByRef docLocAlt As String) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetDocumentSigFileName(ByVal DocumentSig As DocumentSig, ByRef AltLoc As String) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetEformFileName(ByVal Eform As Eform, ByRef AltLoc As String) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetOverlayFileName(ByVal Overlay As Overlay, ByRef AltLoc As String) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetPageFileName(ByVal Page As Page, ByRef AltLoc As String) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetStampFileName(ByVal Stamp As Stamp, ByRef AltLoc As String) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function GetTemplateFileName(ByVal Template As Template, ByRef AltLoc As String) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function LicenseSummary() As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function LicenseSummarySmall() As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function LogObjectActivity(ByVal ObjectID() As Int64, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Int64, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ObjectActivityType, ByVal Comments As String) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function LogObjectActivity(ByVal ObjectID() As Int64, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Int64, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ObjectActivityType) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function LogObjectChange(ByVal ObjectID As Int64, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Int64, ByVal ActivityType As FBEnumerations.ChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String) As Boolean
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Login, LoginError and Logout are handled entirely by the inner connector. This class
        ''' adds no caching or checks to them.
        ''' </summary>
        Public Overrides Function Login(ByVal loginGuid As String) As Long
            Return m_InternalData.Login(loginGuid)
        End Function
        Public Overrides Function Login(ByVal userName As String, ByVal Password As String, ByVal IPAddress As String) As Long
            Return m_InternalData.Login(userName, Password, IPAddress)
        End Function
        ''' <summary>
        ''' Activity is not forwarded: this overload calls the three-argument inner Login, so its
        ''' result matches Login(userName, Password, IPAddress).
        ''' </summary>
        Public Overrides Function Login(ByVal userName As String, ByVal Password As String, ByVal IPAddress As String, ByVal Activity As String) As Long
            Return m_InternalData.Login(userName, Password, IPAddress)
        End Function
        Public Overrides Function Login(ByVal userName As String, ByVal Password As String) As Long
            Return m_InternalData.Login(userName, Password)
        End Function
        Public Overrides Function LoginError(ByVal Username As String, ByVal IPAddress As String) As Boolean
            Return m_InternalData.LoginError(Username, IPAddress)
        End Function
        Public Overrides Function Logout(ByVal loginGuid As String) As Boolean
            Return m_InternalData.Logout(loginGuid)
        End Function
        Public Overrides Function RestoreObjectItem_Document(ByVal Document As Document) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function RestoreObjectItem_File(ByVal File As File) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function RunReport(ByVal Report As Report) As System.Data.DataSet
            Throw New NotImplementedException
        End Function
        Public Overrides Function SetPassword(ByVal UserID As Int64, ByVal Password As String) As Boolean
            Throw New NotImplementedException
        End Function

#End Region

#Region "Save Objects"

        ''' <summary>
        ''' Returns the ID the cache assigned or kept. A new annotation gets an ID of 100000000 or
        ''' higher that exists only in m_AnnotationsCache.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Annotation(ByVal Annotation As Annotation) As Long
            Return Save(Annotation, m_AnnotationsCache)
        End Function

        Public Overrides Function SaveObjectItem_AnonVisit(ByVal AnonVisit As AnonVisit) As String
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_AnonVisitStatus(ByVal AnonVisitStatus As AnonVisitStatus) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_AnonFormHist(ByVal AnonFormHist As AnonFormHist) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_AnonFormHistStatus(ByVal AnonFormHistStatus As AnonFormHistStatus) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_AnonFormData(ByVal AnonFormData As AnonFormData) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_AnonResetPasswordToken(ByVal AnonResetPasswordToken As AnonResetPasswordToken) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Archive(ByVal Archive As Archive) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Audit(ByVal Audit As Audit) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Like the other cache-backed saves, this stores the event only in m_AutomationEventsCache
        ''' and returns its cache ID.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AutomationEvent(ByVal AutomationEvent As AutomationEvent) As Long
            Return Save(AutomationEvent, m_AutomationEventsCache)
        End Function
        Public Overrides Function SaveObjectItem_Batch(ByVal Batch As Batch) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Box(ByVal Box As Box) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_CAR(ByVal CAR As CAR) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_ChecklistDef(ByVal ChecklistDef As ChecklistDef) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_ChecklistItem(ByVal ChecklistItem As ChecklistItem) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Checkout(ByVal Checkout As Checkout) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Dashboard(ByVal Dashboard As Dashboard) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_DataType(ByVal DataType As DataType) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_DevKeyMonitoring(ByVal DevKeyMonitoring As DevKeyMonitoring) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Divider(ByVal Divider As Divider) As Long
            Return Save(Divider, m_DividersCache)
        End Function
        Public Overrides Function SaveObjectItem_DocLocation(ByVal DocLocation As DocLocation) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' A saved document appears in later GetCollection_Documents results only when the inner
        ''' query also returns its ID, or when Filter.DocumentID asks for it, because Get builds its
        ''' list from the inner IDs.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Document(ByVal Document As Document) As Long
            Return Save(Document, m_DocumentsCache)
        End Function
        Public Overrides Function SaveObjectItem_DocumentComment(ByVal DocumentComment As DocumentComment) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_DocumentRel(ByVal DocumentRel As DocumentRel) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_DocumentSec(ByVal DocumentSec As DocumentSec) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_SubDivider(ByVal SubDivider As SubDivider) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_DocumentSig(ByVal DocumentSig As DocumentSig) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Eform(ByVal Eform As Eform) As Long
            Return Save(Eform, m_EformsCache)
        End Function
        Public Overrides Function SaveObjectItem_EformProcess(ByVal EformProcess As EformProcess) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_EformProcessStep(ByVal EformProcessStep As EformProcessStep) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FormCategory(ByVal FormCategory As FormCategory) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_ErrorLogEntry(ByVal entry As ErrorLogEntry) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Properties saved here feed the cache-only branch of GetCollection_ExtendedProperties
        ''' once their owner is cached.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ExtendedProperty(ByVal ExtendedProperty As ExtendedProperty) As Long
            Return Save(ExtendedProperty, m_ExtendedPropertiesCache)
        End Function
        Public Overrides Function SaveObjectItem_ExtraData(ByVal ExtraData As ExtraData) As Long
            Return Save(ExtraData, m_ExtraDataCache)
        End Function
        Public Overrides Function SaveObjectItem_FBSamlConfiguration(FBSamlConfig As FBSamlConfiguration) As Long
            Throw New NotImplementedException()
        End Function

        Public Overrides Function SaveObjectItem_Field(ByVal Field As Field) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FieldSecurity(ByVal FieldSecurity As FieldSecurity) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Stored only in m_FilesCache. A new file's cache ID is then found by GetCollection_Files
        ''' when Filter.FileID names it.
        ''' </summary>
        Public Overrides Function SaveObjectItem_File(ByVal File As File) As Long
            Return Save(File, m_FilesCache)
        End Function
        Public Overrides Function SaveObjectItem_FileComment(ByVal FileComment As FileComment) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FileLabel(ByVal FileLabel As FileLabel) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FileRelation(ByVal FileRelation As FileRelation) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FileSecurity(ByVal FileSecurity As FileSecurity) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FormToken(ByVal FormToken As FormToken) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_SecurityHeader(ByVal securityHeader As SecurityHeader) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FormsReportStructure(ByVal FormsReportStructure As FormsReportStructure) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FormsReportStructureItem(ByVal FormsReportStructureItem As FormsReportStructureItem) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FormsReportStructureConfig(ByVal FormsReportStructureConfig As FormsReportStructureConfig) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Stored only in m_GroupsCache, with the same ID rules as every other cache-backed save.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Group(ByVal Group As Group) As Long
            Return Save(Group, m_GroupsCache)
        End Function
        Public Overrides Function SaveObjectItem_Integration(ByVal Integration As JalneVan.Integration.Integration) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_IntegrationParam(ByVal IntegrationParam As JalneVan.Integration.IntegrationParam) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_IntegrationResource(ByVal IntegrationResource As JalneVan.Integration.IntegrationResource) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Label(ByVal Label As ProjectLabel) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Monitor(ByVal Monitor As Monitor) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Overlay(ByVal Overlay As Overlay) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Page(ByVal Page As Page) As Long
            Return Save(Page, m_PagesCache)
        End Function
        Public Overrides Function SaveObjectItem_Plugin(ByVal Plugin As Plugin) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Stored in m_RevisionsCache. The revision read method does not consult that cache, so the
        ''' saved copy is reachable only through this connector's fields.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ProcessRouteRevision(ByVal ProcessRouteRevision As ProcessRouteRevision) As Long
            Return Save(ProcessRouteRevision, m_RevisionsCache)
        End Function
        ''' <summary>
        ''' Saving a project makes it a cached owner, which switches extended-property requests for
        ''' it to the cache-only branch.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Project(ByVal Project As Project) As Long
            Return Save(Project, m_ProjectsCache)
        End Function
        Public Overrides Function SaveObjectItem_Reason(ByVal Reason As Reason) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Report(ByVal Report As Report) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_ReportParm(ByVal ReportParm As ReportParm) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_ReportSort(ByVal ReportSort As ReportSort) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Request(ByVal Request As Request) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Saving a route puts it in m_RoutesCache. From then on, GetCollection_Routesteps answers
        ''' for that RouteID from m_RouteStepsCache alone.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Route(ByVal Route As Route) As Long
            Return Save(Route, m_RoutesCache)
        End Function
        ''' <summary>
        ''' A cached route step likewise makes GetCollection_RoutestepTasks answer its tasks from
        ''' m_RouteStepTasksCache alone.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStep(ByVal RouteStep As RouteStep) As Long
            Return Save(RouteStep, m_RouteStepsCache)
        End Function
        ''' <summary>
        ''' Stored only in m_RouteStepChecklistCache, keyed by its ID.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStepChecklist(ByVal RouteStepChecklist As RouteStepChecklist) As Long
            Return Save(RouteStepChecklist, m_RouteStepChecklistCache)
        End Function
        Public Overrides Function SaveObjectItem_RouteStepFieldUpdate(ByVal RouteStepFieldUpdate As RouteStepFieldUpdate) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Tasks saved here are what GetCollection_RoutestepTasks lists once their parent step is
        ''' cached.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RouteStepTask(ByVal RouteStepTask As RouteStepTask) As Long
            Return Save(RouteStepTask, m_RouteStepTasksCache)
        End Function
        ''' <summary>
        ''' m_LastRoutePathID starts at 10000000, so the first routed item saved without a path gets
        ''' 10000001 and the next gets 10000002. The counter belongs to this connector instance and
        ''' is not checked against IDs already in m_RoutePathsCache.
        ''' </summary>
        Public Overrides Function SaveObjectItem_RoutedItem(ByVal RoutedItem As RoutedItem) As Long

            ' Writes the item's ID, Status and Comment to the debug output, which appears only in
            ' builds where DEBUG is defined.
            Debug.WriteLine("RIID:{0}  Status={1}  Comment={2}", RoutedItem.ID, RoutedItem.Status, RoutedItem.Comment)
            '
            '   Problem - RP.Rowversions are not calculated on the web connector, resulting in
            '   a new RoutePath object being created when a route document is added on the web next time.
            '   This is undesirable, resulting in unthreaded recorditems in the same router document.
            '
            '   To prevent this, we assign a routepath here if there is not one present, incrementing
            '   a counter each time a new routepath record is created.   After its created, we
            '   create a companion routepath cache record to ensure that subsequent attempts to re-add
            '   this routeitem do not create multiple routepath records.
            '

            If RoutedItem.RoutePathID = 0 Then
                m_LastRoutePathID += 1
                RoutedItem.RoutePathID = m_LastRoutePathID

                ' The path record goes straight into m_RoutePathsCache rather than through Save,
                ' so it keeps this RoutePathID and gets no NEW tag.
                Dim rp As New RoutePath
                rp.RoutePathID = RoutedItem.RoutePathID
                rp.DocumentID = RoutedItem.RoutedObjectID
                rp.CreatedDate = Date.Now

                m_RoutePathsCache.Add(rp)


            End If

            ' Save runs after the path is attached, so the cached routed item already carries the
            ' path ID that GetCollection_RoutedItems filters on.
            Return Save(RoutedItem, m_RoutedItemsCache)
        End Function
        Public Overrides Function SaveObjectItem_ScheduledJob(ByVal ScheduledJob As ScheduledJob) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_ScheduledJobExec(ByVal ScheduledJobExec As ScheduledJobExec) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Scope(ByVal Scope As Scope) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_SearchPortalField(ByVal SearchPortalField As SearchPortalField) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_SearchPortalAccessCode(ByVal SearchPortalAccessCode As SearchPortalAccessCode) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Stored only in m_SeparatorsCache, with the same ID rules as every other cache-backed
        ''' save.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Separator(ByVal Separator As Separator) As Long
            Return Save(Separator, m_SeparatorsCache)
        End Function
        Public Overrides Function SaveObjectItem_Server(ByVal Server As Server) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_ServerGroup(ByVal ServerGroup As ServerGroup) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Setting(ByVal Setting As Setting) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Stamp(ByVal Stamp As Stamp) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Stored only in m_UsersCache. Passwords are not involved, since SetPassword throws here.
        ''' </summary>
        Public Overrides Function SaveObjectItem_User(ByVal User As User) As Long
            Return Save(User, m_UsersCache)
        End Function
        Public Overrides Function SaveObjectItem_Vendor(ByVal Vendor As Vendor) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_VisualReport(ByVal VisualReport As VisualReport) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_Widget(ByVal Widget As Widget) As Long
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Stored only in m_WordsCache. SyncCollection_Words throws, so single saves like this are
        ''' the only way to write words.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Word(ByVal Word As Word) As Long
            Return Save(Word, m_WordsCache)
        End Function
        Public Overrides Function SaveObjectItem_Template(ByVal Template As Template) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_FBRegexPattern(ByVal RegexPattern As FBRegexPattern) As Long
            Throw New NotImplementedException
        End Function

        Public Overrides Function SaveObjectItem_UserGridSetting(ByVal oUserGridSetting As UserGridSetting) As Long
            Throw New NotImplementedException
        End Function
        Public Overrides Function SaveObjectItem_UserSetting(ByVal oUserSetting As UserSetting) As Long
            Throw New NotImplementedException
        End Function

#End Region

#Region "Sync Collections"

        ''' <summary>
        ''' Reports success without storing anything, since checklist completions have no cache
        ''' here.
        ''' </summary>
        Public Overrides Function SyncCollection_ChecklistCompletes(ByVal collection As RouteStepChecklistCompletes, ByVal RoutedItem As RoutedItem) As Boolean
            Return True
        End Function
        Public Overrides Function SyncCollection_Clipboard(ByVal collection As FileCollection, ByVal User As User) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_SubDividersClipboard(ByVal collection As SubDividerCollection, ByVal User As User) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Dividers(ByVal collection As SyncGroupDividerCollection, ByVal Group As Group) As Boolean
            Throw New NotImplementedException
        End Function
        ''' <summary>
        ''' Upserts each EformData item of the document into m_EformDataCache by ID through Update.
        ''' The items are taken from Document.EformData, and sync flags are not examined, so nothing
        ''' is ever removed from the cache by this call.
        ''' </summary>
        Public Overrides Function SyncCollection_EformData(ByVal collection As EformDataCollection, ByVal Document As Document) As Boolean

            For Each ed As EformData In Document.EformData
                Update(ed, m_EformDataCache)
            Next

            Return True

        End Function
        ''' <summary>
        ''' Works like SyncCollection_EformData but walks Document.EformDetails, upserting each item
        ''' by ID into m_EformDetailCache.
        ''' </summary>
        Public Overrides Function SyncCollection_EformDetail(ByVal collection As EformDetailCollection, ByVal Document As Document) As Boolean

            For Each efd As Base In Document.EformDetails
                Update(efd, m_EformDetailCache)
            Next

            Return True

        End Function
        ''' <summary>
        ''' Applies each property's SyncFlag to the cache. Added and UpdateNeeded go through Save,
        ''' which gives properties with ID 0 a new cache ID of 100000000 or higher, and DeleteNeeded
        ''' removes by ID. Any other flag leaves the property untouched. Returns True once the loop
        ''' finishes.
        ''' </summary>
        Public Overrides Function SyncCollection_ExtendedProperties(ByVal collection As ExtendedPropertyCollection) As Boolean

            For Each xp As ExtendedProperty In collection
                ' Save decides new versus update by ID, not by flag, so a property flagged Added
                ' that already carries a nonzero ID replaces its cached copy.
                If xp.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Added Or xp.SyncFlag = Core.Models.Enums.ObjectSyncFlag.UpdateNeeded Then
                    Save(xp, m_ExtendedPropertiesCache)
                ElseIf xp.SyncFlag = Core.Models.Enums.ObjectSyncFlag.DeleteNeeded Then
                    Delete(xp, m_ExtendedPropertiesCache)

                End If
            Next
            Return True
        End Function
        Public Overrides Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal Report As Report) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Groups(ByVal collection As EFormGroupCollection, ByVal eform As Eform) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Groups(ByVal collection As SyncPluginGroupCollection, ByVal Plugin As Plugin) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Groups(ByVal collection As SyncWidgetGroupCollection, ByVal Widget As Widget) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Groups(ByVal collection As SyncFileRelationGroupCollection, ByVal FileRelation As FileRelation) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal Project As Project) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal User As User) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_FormCategories(ByVal collection As FormCategoryCollection, ByVal Eform As Eform) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Eforms(ByVal collection As EformCollection, ByVal FormCategory As FormCategory) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Projects(ByVal collection As ProjectCollection, ByVal Group As Group) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Separators(ByVal collection As SyncGroupSeparatorCollection, ByVal Group As Group) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_ServerGroups(ByVal ServerGroups As ServerGroupCollection, ByVal Server As Server) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Servers(ByVal Servers As ServerCollection, ByVal ServerGroup As ServerGroup) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Users(ByVal collection As UserCollection, ByVal Group As Group) As Boolean
            Throw New NotImplementedException
        End Function
        Public Overrides Function SyncCollection_Words(ByVal collection As WordCollection, ByVal Document As Document) As Boolean
            Throw New NotImplementedException
        End Function

#End Region

#Region " Audit "

        Public Overrides Function LogActivityAudit(ByVal ObjectID As Int64, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Int64, ByVal ActivityDate As Date, ByVal ActionType As FBEnumerations.ChangeLogType, ByVal ActivitySource As String) As Boolean

        End Function
        Public Overrides Function LogActivityAudit(ByVal ObjectID As Int64(), ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Int64, ByVal ActivityDate As Date, ByVal ActionType As FBEnumerations.ChangeLogType, ByVal ActivitySource As String) As Boolean
        End Function
        Public Overrides Sub CallActivity(ByVal Code As Integer, ByVal Activity As String)

        End Sub

#End Region

#Region " Interface Required Functions "

        ''' <summary>
        ''' Chooses how to fetch applied-group data from the runtime type of m_InternalData. A SQL
        ''' inner connector gets a direct stored-procedure call for Filter.UserID; a Web one gets
        ''' the same request wrapped as an AppliedGroup command; any other type raises an Exception.
        ''' No cache is involved.
        ''' </summary>
        Public Function Get_AppliedGroupData(ByVal groups As GroupCollection) As DataSet Implements iGetAppliedGroup.Get_AppliedGroupData

            Dim myCmd As New SqlCommand

            ' TypeOf ... Is is also true for subclasses, so a class derived from SQL or Web takes
            ' the matching branch.
            If TypeOf m_InternalData Is SQL Then
                ' The connection is only constructed, not opened. SqlDataAdapter.Fill in
                ' FillDataSet_Int opens a closed connection and closes it again afterwards.
                myCmd.Connection = New SqlConnection(m_InternalData.Connection)
                myCmd.CommandTimeout = 60
                myCmd.CommandType = CommandType.StoredProcedure
                myCmd.CommandText = "FB_AppliedGroupData"

                ' UserID is declared as SqlDbType.Int, a 32-bit type, so Filter.UserID must fit
                ' that range when the command runs.
                myCmd.Parameters.Add("UserID", SqlDbType.Int)
                myCmd.Parameters("UserID").Direction = ParameterDirection.Input
                myCmd.Parameters("UserID").Value = groups.Filter.UserID

                ' The DataSet is named Groups, and failures are reported with code 7001 and the
                ' Populating_Groups message.
                Return FillDataSet_Int(myCmd, groups.Filter, "Groups", 7001, My.Resources.ErrorMsgs_SQL.Populating_Groups)

            ElseIf TypeOf m_InternalData Is Web Then
                '------------------------------------------------------------------
                'Since this is horrible, were just going grab the dataset from the sql via Get command
                '------------------------------------------------------------------
                Dim groupsNew As New GroupCollection
                ' The fresh collection carries only UserID, so no other filter settings on groups
                ' reach the Web request.
                groupsNew.Filter.UserID = groups.Filter.UserID

                Dim groupCommand As Commands.Command = New Commands.Command
                groupCommand.CommandType = Commands.CommandType.AppliedGroup
                groupCommand.Collection = groupsNew

                Dim groupCommands As Commands.CommandCollection = New Commands.CommandCollection
                groupCommands.Add(groupCommand)

                ' ExecuteCommands runs the batch on the inner Web connector and fills in the
                ' Results of each command.
                m_InternalData.ExecuteCommands(groupCommands)

                ' Only Item(0) is read, because the batch holds just the one command added above.
                Return groupCommands.Item(0).Results
            Else
                Throw New Exception("Error in AppliedGroupData.  Must be SQL or Web connection")
            End If
        End Function

        ''' <summary>
        ''' Runs DataCmmd through a SqlDataAdapter into a DataSet named DataSetName and wraps any
        ''' failure, whether in the assignment or in the fill, in FBException with ErrorCode. When a
        ''' MultiID parameter holds more than 4000 characters, the IDs are sent again in batches of
        ''' about 3900 characters, and the batch results are merged into the first batch's DataSet.
        ''' The function is Private yet still serves iGetAppliedGroup.FillDataSet_Int through its
        ''' Implements clause.
        ''' </summary>
        Private Function FillDataSet_Int(ByVal DataCmmd As SqlClient.SqlCommand, ByVal Filter As JalneVan.Filter.BaseFilter, ByVal DataSetName As String, ByVal ErrorCode As Integer, ByVal ErrorString As String) As DataSet Implements iGetAppliedGroup.FillDataSet_Int

            '
            '   This determines the total time to wait for the command to execute.  Making this bigger to allow longer waits.
            '    The previous value appears to be 30 seconds
            '
            DataCmmd.CommandTimeout = 60

            '
            '   If the collection in question has utilized the MultiID property of the filter object, then the sql in the 
            '   DataCmmd parameter object has utilized entity filters using "IN" syntax.  In some cases, a user can select
            '   a number of IDs of that could exceed 4000 characters in length.   In such cases, we need to break the query down
            '   into 4000 char chunks to avoid passing a long string to SQL which would not work.
            '
            '   The following segment of code detects if the IN indicator is present in the parameter object.   If it is, then 
            '   it determines whether the list of IDs exceeds 4000 characters.  If it does then it breaks the list of IDs into
            '   smaller lists of approximately 4000 characters and runs additional iterations of the query until all of the
            '   information has been returned.
            '
            Dim myAdapter As New SqlDataAdapter
            myAdapter.Dispose()
            Dim DS As New DataSet(DataSetName)

            '
            '   DSList holds the results of data returned by all iterations of the query had there needed to be more than one.
            '
            Dim DSList As New Collection

            ' A MultiID value of 4000 characters or fewer, or no MultiID parameter at all, skips
            ' straight to the single Fill at the end.
            If DataCmmd.Parameters.Contains("MultiID") Then
                Dim objIDList As SqlParameter = DataCmmd.Parameters("MultiID")
                ' The test uses the length of the parameter value's string form. Value must not be
                ' Nothing here, or ToString fails.
                If objIDList.Value.ToString.Length > 4000 Then      ' ID list must be more than 4000 characters long

                    Dim blnUseCollection As Boolean = True

                    '
                    '   Create a new string builder to hold filtered objects.  Once the stringbuilder grows to an 
                    '   average of 4000 characters, we'll assign this string builder object to be the content for the
                    '   command parameter associated with this command, then run another iteration of this query.
                    '   In the latter case, we repeat this until all lists have been processed.
                    '
                    Dim sb As New System.Text.StringBuilder()
                    Dim idCount As Integer = 0

                    '
                    '   Actual loop cycles through the Multi ID List that we have from the collection filter.
                    '
                    For mCount As Integer = 0 To Filter.MultiIDs.Count - 1

                        '
                        '   If the list of IDs in the stringbuilder exceeds the 4000 character point, assign it to
                        '   the DataCmmd object, run the query and then clear it out for a new pass.
                        '
                        If sb.ToString.Length > 3900 Then

                            ' Batches are rebuilt from Filter.MultiIDs rather than by splitting
                            ' the parameter string, so the filter's list must hold the same IDs
                            ' the MultiID value was built from. Example with 7-digit IDs: 487 IDs
                            ' make 3895 characters and the 488th raises that to 3903. When the
                            ' 489th arrives, the 488-ID batch is run and the 489th starts the next
                            ' batch.
                            DataCmmd.Parameters("MultiID").Value = sb.ToString

                            '
                            '   The line below assigns our LAST query to the adapter.
                            '
                            Try
                                ' The adapter points at the same command object for each batch.
                                ' Only that command's MultiID value changes between runs.
                                myAdapter.SelectCommand = DataCmmd
                            Catch ex As Exception
                                Throw New FBException(ErrorCode, ex, m_InternalBiz)
                            End Try

                            '
                            '   Instantiating a new DataSet called "DS" for you ensures that the results are populated
                            '   and do not append to our DS set above.
                            '
                            DS = New DataSet(DataSetName)

                            Try
                                myAdapter.Fill(DS)
                            Catch ex As Exception
                                Throw New FBException(ErrorCode, ex, m_InternalBiz)
                            End Try

                            ' Each batch's DataSet is kept separately. A VB Collection is 1-based,
                            ' so DSList(1) below is the first batch.
                            DSList.Add(DS)

                            '
                            '   Reinitialize the stringbuilder to hold the next range of values.
                            '
                            sb = New System.Text.StringBuilder()
                            ' The ID that triggered the flush starts the new batch, so no ID is
                            ' skipped at a boundary.
                            sb.Append(Filter.MultiIDs.Item(mCount).ToString)
                            idCount = 0

                        Else

                            '
                            '   Otherwise, add the ID to the List Builder and increment the count.
                            '   (Count is used to track where to place a line in the event that we run out of room in this iteration.)
                            '
                            If sb.ToString.Length <> 0 Then
                                ' Commas separate IDs within a batch. A batch seeded at a flush
                                ' starts without a trailing comma, so the next append adds one.
                                sb.Append(",")
                            End If
                            sb.Append(Filter.MultiIDs.Item(mCount).ToString)
                            idCount += 1
                        End If
                    Next

                    '
                    '   If there is anything still remaining in the list builder, assign it to the command object
                    '   and rerun the query one last time.
                    '
                    If sb.ToString.Length > 0 Then
                        ' The builder always holds at least one ID here when the list was
                        ' non-empty, because each flush reseeds it, so the last partial batch is
                        ' always run.
                        DataCmmd.Parameters("MultiID").Value = sb.ToString

                        '
                        '   The line below assigns our FINAL query to the adapter.
                        '
                        Try
                            myAdapter.SelectCommand = DataCmmd
                        Catch ex As Exception
                            Throw New FBException(ErrorCode, ex, m_InternalBiz)
                        End Try

                        DS = New DataSet(DataSetName)
                        Try
                            myAdapter.Fill(DS)
                        Catch ex As Exception
                            Throw New FBException(ErrorCode, ex, m_InternalBiz)
                        End Try

                        DSList.Add(DS)

                    End If

                    '
                    '   Note - Modified this code to handle variable schemas in the result sets depending
                    '   on the joins requested within the query.
                    '
                    '   We accomplish this by importing the rows from each result set into the combined result
                    '   based on the column names themselves, not a positional mapping of columns.  Also, if
                    '   there is no matching column name, then we simply ignore the data from that column.
                    '
                    Dim RecordCount As Integer = 0
                    Dim totalRecords As Integer = 0

                    ' Merging folds every later batch into the first. Table 1 is treated as a
                    ' single summary cell whose first value is added up; every other table's rows
                    ' are appended. Example: batches whose table 1 cells read 1200 and 350 leave
                    ' 1550 in the first DataSet.
                    totalRecords = CType(DSList(1), DataSet).Tables(0).Rows.Count
                    ' The loop starts at 2 because batch 1 is the merge target.
                    For dsIndex As Integer = 2 To DSList.Count
                        DS = CType(DSList(dsIndex), DataSet)
                        For cIndex As Integer = 0 To DS.Tables.Count - 1
                            ' Only row 0, column 0 of table index 1 is combined. Any other rows of
                            ' that table in later batches are not carried over.
                            If cIndex = 1 Then
                                DSList(1).Tables(cIndex).Rows(0)(0) += DS.Tables(cIndex).Rows(0)(0)
                            Else
                                For Each dr As DataRow In DS.Tables(cIndex).Rows
                                    ' Each later table is matched by index, so the first batch
                                    ' must have a table at every index the later batches have.
                                    DSList(1).Tables(cIndex).ImportRow(dr)
                                    totalRecords += 1
                                Next
                            End If
                        Next
                    Next
                    ' AcceptChanges commits the summed cell and any row state carried over by
                    ' ImportRow, leaving the merged DataSet with no pending changes.
                    CType(DSList(1), DataSet).AcceptChanges()

                    '
                    '   Return the remaining original dataset w/ changes to the caller.
                    '
                    Return DSList(1)

                End If

            End If

            Try
                ' Single-query path. DS is filled in place and returned as it is.
                myAdapter.SelectCommand = DataCmmd
            Catch ex As Exception
                Throw New FBException(ErrorCode, ex, m_InternalBiz)
            End Try

            Try
                myAdapter.Fill(DS)
            Catch ex As Exception
                Throw New FBException(ErrorCode, ex, m_InternalBiz)
            End Try

            Return DS

        End Function

#End Region

#Region " External Documents "

        Public Overrides Function GetCollection_ExternalDocuments(externalDocuments As ExternalDocumentsCollection) As DataSet
            Throw New NotImplementedException()
        End Function

        Public Overrides Function SaveObjectItem_ExternalDocument(externalDocument As ExternalDocument) As Long
            Throw New NotImplementedException()
        End Function

#End Region
#Region " IP Address "

        ''' <summary>
        ''' IP address ranges are read directly from m_InternalData and have no cache here.
        ''' </summary>
        Public Overrides Function GetCollection_IPAddressRange(ipaddressranges As IPAddressRangeCollection) As DataSet
            Return m_InternalData.GetCollection_IPAddressRange(ipaddressranges)
        End Function

        Public Overrides Function SaveObjectItem_IPAddressRange(oIPAddressRange As IPAddressRange) As Long
        End Function

        Public Overrides Function DeleteObjectItem_IPAddressRange(oIPAddressRange As IPAddressRange) As Boolean
        End Function

#End Region

#Region " FileCopyRelationships "

        Public Overrides Function DeleteObjectItem_FileCopyRelationship(FileCopyRelationship As FileCopyRelationship) As Boolean
            Throw New NotImplementedException()
        End Function
        ''' <summary>
        ''' File-copy relationship, match and mapping data are read straight from the inner
        ''' connector, while every save and delete of them throws, so this connector only reads
        ''' them.
        ''' </summary>
        Public Overrides Function GetCollection_FileCopyRelationship(fileCopyRelations As FileCopyRelationshipCollection) As DataSet
            Return m_InternalData.GetCollection_FileCopyRelationship(fileCopyRelations)
        End Function
        Public Overrides Function SaveObjectItem_FileCopyRelationship(fileCopyRelationship As FileCopyRelationship) As Long
            Throw New NotImplementedException()
        End Function
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMatch(FileCopyRelationshipMatch As FileCopyRelationshipMatch) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Overrides Function GetCollection_FileCopyRelationshipMatch(fileCopyRelationshipMatch As FileCopyRelationshipMatchCollection) As DataSet
            Return m_InternalData.GetCollection_FileCopyRelationshipMatch(fileCopyRelationshipMatch)
        End Function
        Public Overrides Function SaveObjectItem_FileCopyRelationshipMatch(fileCopyRelationshipMatch As FileCopyRelationshipMatch) As Long
            Throw New NotImplementedException()
        End Function
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMapping(FileCopyRelationshipMapping As FileCopyRelationshipMapping) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Overrides Function GetCollection_FileCopyRelationshipMapping(fileCopyRelationshipMapping As FileCopyRelationshipMappingCollection) As DataSet
            Return m_InternalData.GetCollection_FileCopyRelationshipMapping(fileCopyRelationshipMapping)
        End Function
        Public Overrides Function SaveObjectItem_FileCopyRelationshipMapping(fileCopyRelationshipMapping As FileCopyRelationshipMapping) As Long
            Throw New NotImplementedException()
        End Function
#End Region

    End Class

End Namespace
