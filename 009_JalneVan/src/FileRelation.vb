' Holds records that link a project to a related project, each with a set of numeric field
' settings and mapping strings, and a typed collection that loads and holds those records. The
' collection's Fill takes the project ID from its parent Project when there is one, and Populate
' turns the first table of a DataSet into FileRelation objects, then resets each one's sync flag.
' Most FileRelation setters move the object's SyncFlag from NoChange to Edit, so loaded records
' count as changed once a tracked value is assigned. Save needs a Business object and a Project in
' the parent chain, stamps the audit fields, reloads the same project's relations and then saves
' through the base class. The pipe-and-comma strings in LookupFields and UpdateFields are parsed
' on demand into lists of integer field pairs.
#Region " Imports "

Imports JalneVan.Business
Imports Core.Models.Enums


#End Region

#Region " FileRelationCollection Object "

''' <summary>
''' Typed collection of FileRelation objects; every insert path raises ItemAdded first, so a handler
''' can veto the item by setting Cancel to True.
''' </summary>
<Serializable()> _
Public Class FileRelationCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Cancel is passed ByRef so a handler can refuse the item; AddNew and both Add overloads check
    ''' it before wiring and storing.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Filter used by Fill; Fill may overwrite its ProjectID from the parent, and it replaces the
    ''' whole object after filling when ClearOnFill is set.
    ''' </summary>
    Private m_Filter As New Filter.FileRelationFilter
    ''' <summary>
    ''' Shadows the base Filter so callers get the FileRelation-specific filter type instead of the
    ''' base one.
    ''' </summary>
    Public Shadows Property Filter() As Filter.FileRelationFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.FileRelationFilter)
            m_Filter = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing rather than throwing when the index is past the last item, so callers
    ''' reading by position must check for Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As FileRelation
        Get
            If index > List.Count - 1 Then
                Return Nothing
            End If
            Return CType(List.Item(index), FileRelation)
        End Get
    End Property

    ''' <summary>
    ''' Creates, offers and stores a fresh FileRelation, returning Nothing when an ItemAdded handler
    ''' cancels it, in which case nothing is wired or added.
    ''' </summary>
    Public Function AddNew() As FileRelation
        Dim Cancel As Boolean = False

        Dim NewObject As New FileRelation
        RaiseEvent ItemAdded(NewObject, Cancel)

        If Cancel = False Then
            ' Wiring happens before List.Add, so the new object is linked to this collection's
            ' parent tree by the time it becomes visible in the list.
            Me.WireChild(NewObject)  'check and set parent/child objects
            List.Add(NewObject)
            Return NewObject
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Scopes the load to the owning project, then defers to the base Fill, and resets the filter
    ''' afterwards if ClearOnFill asks for it.
    ''' </summary>
    Public Overrides Function Fill() As Long
        ' Looks for the nearest parent of any base or business type; only a Project result changes
        ' the filter, so with any other parent the ProjectID already set on the filter is used as
        ' it is.
        Dim ParentObject = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf ParentObject Is Project Then
            Dim po As Project = ParentObject
            ' Uses the project's object ID, e.g. a parent Project with ID 42 makes the filter ask
            ' for relations of project 42.
            m_Filter.ProjectID = po.m_ObjectID
        End If
        Dim Result = MyBase.Fill()
        ' Resetting after the base Fill means the current filter applies to this load only, and
        ' the next Fill starts from a default FileRelationFilter.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New Filter.FileRelationFilter
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Builds one FileRelation per row of the first table and returns the number of rows read, or
    ''' -1 when no DataSet is given.
    ''' </summary>
    Public Overrides Function Populate(ds As System.Data.DataSet) As Long
        If ds Is Nothing Then
            Return -1
        End If

        Dim cnt As Long = 0

        ' Only ds.Tables(0) is read; any further tables in the DataSet are ignored here.
        For Each dr As DataRow In ds.Tables(0).Rows
            cnt += 1
            ' Goes through the overridden Add, so ItemAdded is raised and the new object is
            ' rewired for every row.
            Add(New FileRelation)

            ' The row's values are written to the last item in the list, which is taken to be the
            ' object appended just above.
            With Me.Item(Me.Count - 1)
                ' Each column is copied only if IsValidColumn accepts it, so a row missing a
                ' column leaves that property at its constructor default.
                If FBFunctions.IsValidColumn(dr, "FileRelationID") Then
                    .FileRelationID = dr("FileRelationID")
                End If

                If FBFunctions.IsValidColumn(dr, "ProjectID") Then
                    .ProjectID = dr("ProjectID")
                End If

                If FBFunctions.IsValidColumn(dr, "RelatedProjectID") Then
                    .RelatedProjectID = dr("RelatedProjectID")
                End If

                If FBFunctions.IsValidColumn(dr, "ProjectName") Then
                    .ProjectName = dr("ProjectName")
                End If

                If FBFunctions.IsValidColumn(dr, "RelatedProjectName") Then
                    .RelatedProjectName = dr("RelatedProjectName")
                End If

                ' Database column names don't always match property names: DeleteRelatedFiles
                ' feeds IsDeleteRelatedFiles, and later AdvanceMode, UserModified and DateModified
                ' feed IsAdvanceMode, LastModifiedUser and LastModifiedDate.
                If FBFunctions.IsValidColumn(dr, "DeleteRelatedFiles") Then
                    .IsDeleteRelatedFiles = dr("DeleteRelatedFiles")
                End If

                If FBFunctions.IsValidColumn(dr, "ImportMode") Then
                    .ImportMode = dr("ImportMode")
                End If

                If FBFunctions.IsValidColumn(dr, "MainProjectField") Then
                    .MainProjectField = dr("MainProjectField")
                End If

                If FBFunctions.IsValidColumn(dr, "RelatedProjectField") Then
                    .RelatedProjectField = dr("RelatedProjectField")
                End If

                If FBFunctions.IsValidColumn(dr, "MainTotalField") Then
                    .MainTotalField = dr("MainTotalField")
                End If

                If FBFunctions.IsValidColumn(dr, "RelatedTotalField") Then
                    .RelatedTotalField = dr("RelatedTotalField")
                End If

                If FBFunctions.IsValidColumn(dr, "MainRelatedTotalField") Then
                    .MainRelatedTotalField = dr("MainRelatedTotalField")
                End If

                If FBFunctions.IsValidColumn(dr, "AdvanceMode") Then
                    .IsAdvanceMode = dr("AdvanceMode")
                End If

                If FBFunctions.IsValidColumn(dr, "OpenFileViewer") Then
                    .OpenFileViewer = dr("OpenFileViewer")
                End If

                If FBFunctions.IsValidColumn(dr, "LineQuantityField") Then
                    .LineQuantityField = dr("LineQuantityField")
                End If

                If FBFunctions.IsValidColumn(dr, "LineAmountField") Then
                    .LineAmountField = dr("LineAmountField")
                End If

                If FBFunctions.IsValidColumn(dr, "LineTotalField") Then
                    .LineTotalField = dr("LineTotalField")
                End If

                If FBFunctions.IsValidColumn(dr, "GLProjectID") Then
                    .GLProjectID = dr("GLProjectID")
                End If

                If FBFunctions.IsValidColumn(dr, "GLKeyField") Then
                    .GLKeyField = dr("GLKeyField")
                End If

                If FBFunctions.IsValidColumn(dr, "GLKeyVisualField") Then
                    .GLKeyVisualField = dr("GLKeyVisualField")
                End If

                If FBFunctions.IsValidColumn(dr, "LookupProjectID") Then
                    .LookupProjectID = dr("LookupProjectID")
                End If

                If FBFunctions.IsValidColumn(dr, "LookupFields") Then
                    .LookupFields = dr("LookupFields")
                End If

                If FBFunctions.IsValidColumn(dr, "UpdateProjectID") Then
                    .UpdateProjectID = dr("UpdateProjectID")
                End If

                If FBFunctions.IsValidColumn(dr, "UpdateFields") Then
                    .UpdateFields = dr("UpdateFields")
                End If

                If FBFunctions.IsValidColumn(dr, "Rights") Then
                    .Rights = dr("Rights")
                End If

                If FBFunctions.IsValidColumn(dr, "ExtraData") Then
                    .ExtraData = dr("ExtraData")
                End If

                If FBFunctions.IsValidColumn(dr, "Status") Then
                    .Status = dr("Status")
                End If

                If FBFunctions.IsValidColumn(dr, "UserCreated") Then
                    .UserCreated = dr("UserCreated")
                End If

                If FBFunctions.IsValidColumn(dr, "UserModified") Then
                    .LastModifiedUser = dr("UserModified")
                End If

                If FBFunctions.IsValidColumn(dr, "DateCreated") Then
                    .DateCreated = dr("DateCreated")
                End If

                If FBFunctions.IsValidColumn(dr, "DateModified") Then
                    .LastModifiedDate = dr("DateModified")
                End If

                If FBFunctions.IsValidColumn(dr, "FileRelationshipName") Then
                    .FileRelationshipName = dr("FileRelationshipName")
                End If

                ' The setters above switch NoChange to Edit, so the flag is put back to NoChange
                ' last, making a freshly loaded record look unchanged.
                .SyncFlag = ObjectSyncFlag.NoChange
            End With
        Next
        ' The base Populate runs only after all rows are mapped, and its return value is discarded
        ' in favour of the local row count.
        MyBase.Populate(ds)
        Return cnt
    End Function


    ''' <summary>
    ''' Linear search that returns the first item whose ID matches, or Nothing when no item matches.
    ''' </summary>
    Public Function FindFileRelation(FileRelationID As Long) As FileRelation
        For Each FileRelation As FileRelation In Me
            If FileRelation.FileRelationID = FileRelationID Then
                Return FileRelation
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns only the first relation found for the project; further relations with the same
    ''' ProjectID are not reachable through this method.
    ''' </summary>
    Public Function FindFileRelationByProject(ProjectID As Long) As FileRelation
        For Each FileRelation As FileRelation In Me
            If FileRelation.ProjectID = ProjectID Then
                Return FileRelation
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the object type codes this collection and its children report to the base classes.
    ''' </summary>
    Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FileRelationCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FileRelation
        m_IsData = False
        m_IsTransactional = False
    End Sub
    ''' <summary>
    ''' The single-argument Add always rewires the item to this collection.
    ''' </summary>
    Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Accepts only FileRelation objects and throws for any other type; Rewire set to False stores
    ''' the item without calling WireChild.
    ''' </summary>
    Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is FileRelation Then
            RaiseEvent ItemAdded(NewItem, Cancel)  'raise event

            If Not Cancel Then
                If Rewire Then Me.WireChild(NewItem) 'check and set parent/child objects
                List.Add(NewItem)
            End If
        Else
            ' The type check comes before the event, so ItemAdded never sees an unsupported
            ' object.
            Throw New Exception("Collection does not support this object type")
        End If
    End Sub
End Class

#End Region

#Region " FileRelation Object "

''' <summary>
''' One project-to-project relation record; its ID lives in the base m_ObjectID, and most settings
''' are tracked for change through SyncFlag.
''' </summary>
<Serializable()> _
Public Class FileRelation
    Inherits Base


    Private m_ProjectID As Long = 0
    Private m_RelatedProjectID As Long = 0
    Private m_ProjectName As String = ""
    Private m_RelatedProjectName As String = ""

    Private m_IsDeleteRelatedFiles As Boolean = False
    ''' <summary>
    ''' Starts as Unknown; Populate replaces it only when the row carries an ImportMode column.
    ''' </summary>
    Private m_ImportMode As FBEnumerations.FileRelation.ImportMode = FBEnumerations.FileRelation.ImportMode.Unknown

    ''' <summary>
    ''' These field settings are plain Long values that default to 0 and are stored exactly as
    ''' loaded or assigned; nothing in this class checks them.
    ''' </summary>
    Private m_MainProjectField As Long = 0
    Private m_RelatedProjectField As Long = 0
    Private m_MainTotalField As Long = 0
    Private m_RelatedTotalField As Long = 0
    Private m_MainRelatedTotalField As Long = 0
    Private m_LineQuantityField As Long = 0
    Private m_LineAmountField As Long = 0
    Private m_LineTotalField As Long = 0

    Private m_IsAdvanceMode As Boolean = False
    Private m_OpenFileViewer As Boolean = False

    Private m_GLProjectID As Long = 0
    Private m_GLKeyField As Long = 0
    Private m_GLKeyVisualField As Long = 0

    ''' <summary>
    ''' LookupFields and UpdateFields hold pipe-separated "a,b" pairs that RelatedLookupFields and
    ''' UpdateMappingFields parse.
    ''' </summary>
    Private m_LookupProjectID As Long = 0
    Private m_LookupFields As String = ""

    Private m_UpdateProjectID As Long = 0
    Private m_UpdateFields As String = ""

    Private m_ExtraData As String = ""

    Private m_Status As FBEnumerations.FileRelation.Status = FBEnumerations.FileRelation.Status.Unknown
    Private m_Rights As FBEnumerations.FileRelation.Rights = FBEnumerations.FileRelation.Rights.Unknown

    ''' <summary>
    ''' The string literal is converted to a DateTime at construction, so unsaved objects carry this
    ''' fixed placeholder date until Save stamps the current time.
    ''' </summary>
    Private m_DateCreated As DateTime = "1990/01/01"
    ''' <summary>
    ''' Assigning Nothing to a Long yields 0, so the user IDs start at 0.
    ''' </summary>
    Private m_UserCreated As Long = Nothing
    Private m_LastModified As DateTime = "1990/01/01"
    Private m_UserLastModified As Long = Nothing

    Private m_FileRelationshipName As String = ""

    ''' <summary>
    ''' Excluded from both binary and XML serialization, so a serialized copy doesn't carry the
    ''' group collection.
    ''' </summary>
    <NonSerialized()> <Xml.Serialization.XmlIgnore()>
    Private m_Groups As New SyncFileRelationGroupCollection


    ''' <summary>
    ''' Exposes the base m_ObjectID under a relation-specific name; Save and the collection's
    ''' FindFileRelation both match on it.
    ''' </summary>
    Public Property FileRelationID() As Long
        Get
            Return Me.m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange becomes Edit; any other SyncFlag value already set on the object is
            ' kept. The same rule is repeated in each tracked setter below.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_ObjectID = Value
        End Set
    End Property

    Public Property Status() As FBEnumerations.FileRelation.Status
        Get
            Return m_Status
        End Get
        Set(ByVal value As FBEnumerations.FileRelation.Status)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = value
        End Set
    End Property

    Public Property ProjectID() As Long
        Get
            Return Me.m_ProjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_ProjectID = Value
        End Set
    End Property

    Public Property RelatedProjectID() As Long
        Get
            Return Me.m_RelatedProjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_RelatedProjectID = Value
        End Set
    End Property

    Public Property IsDeleteRelatedFiles() As Boolean
        Get
            Return Me.m_IsDeleteRelatedFiles
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_IsDeleteRelatedFiles = Value
        End Set
    End Property

    Public Property ImportMode() As FBEnumerations.FileRelation.ImportMode
        Get
            Return Me.m_ImportMode
        End Get
        Set(ByVal Value As FBEnumerations.FileRelation.ImportMode)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_ImportMode = Value
        End Set
    End Property

    Public Property MainProjectField() As Long
        Get
            Return Me.m_MainProjectField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_MainProjectField = Value
        End Set
    End Property

    Public Property RelatedProjectField() As Long
        Get
            Return Me.m_RelatedProjectField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_RelatedProjectField = Value
        End Set
    End Property

    Public Property MainTotalField() As Long
        Get
            Return Me.m_MainTotalField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_MainTotalField = Value
        End Set
    End Property

    Public Property RelatedTotalField() As Long
        Get
            Return Me.m_RelatedTotalField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_RelatedTotalField = Value
        End Set
    End Property

    Public Property MainRelatedTotalField() As Long
        Get
            Return Me.m_MainRelatedTotalField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_MainRelatedTotalField = Value
        End Set
    End Property

    Public Property LineQuantityField() As Long
        Get
            Return Me.m_LineQuantityField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_LineQuantityField = Value
        End Set
    End Property

    Public Property LineAmountField() As Long
        Get
            Return Me.m_LineAmountField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_LineAmountField = Value
        End Set
    End Property

    Public Property LineTotalField() As Long
        Get
            Return Me.m_LineTotalField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_LineTotalField = Value
        End Set
    End Property

    Public Property IsAdvanceMode() As Boolean
        Get
            Return Me.m_IsAdvanceMode
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_IsAdvanceMode = Value
        End Set
    End Property

    Public Property OpenFileViewer() As Boolean
        Get
            Return Me.m_OpenFileViewer
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_OpenFileViewer = Value
        End Set
    End Property

    Public Property GLProjectID() As Long
        Get
            Return Me.m_GLProjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_GLProjectID = Value
        End Set
    End Property

    Public Property GLKeyField() As Long
        Get
            Return Me.m_GLKeyField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_GLKeyField = Value
        End Set
    End Property

    Public Property GLKeyVisualField() As Long
        Get
            Return Me.m_GLKeyVisualField
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_GLKeyVisualField = Value
        End Set
    End Property

    Public Property LookupProjectID() As Long
        Get
            Return Me.m_LookupProjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_LookupProjectID = Value
        End Set
    End Property

    Public Property LookupFields() As String
        Get
            Return Me.m_LookupFields
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_LookupFields = Value
        End Set
    End Property

    Public Property UpdateProjectID() As Long
        Get
            Return Me.m_UpdateProjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_UpdateProjectID = Value
        End Set
    End Property

    Public Property UpdateFields() As String
        Get
            Return Me.m_UpdateFields
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_UpdateFields = Value
        End Set
    End Property

    Public Property Rights() As FBEnumerations.FileRelation.Rights
        Get
            Return Me.m_Rights
        End Get
        Set(ByVal Value As FBEnumerations.FileRelation.Rights)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_Rights = Value
        End Set
    End Property

    ''' <summary>
    ''' ExtraData, ProjectName, RelatedProjectName and FileRelationshipName are assigned without
    ''' touching SyncFlag, so changing only these leaves the flag as it was.
    ''' </summary>
    Public Property ExtraData() As String
        Get
            Return Me.m_ExtraData
        End Get
        Set(ByVal Value As String)
            Me.m_ExtraData = Value
        End Set
    End Property

    Public Property ProjectName() As String
        Get
            Return Me.m_ProjectName
        End Get
        Set(ByVal Value As String)
            Me.m_ProjectName = Value
        End Set
    End Property

    Public Property RelatedProjectName() As String
        Get
            Return Me.m_RelatedProjectName
        End Get
        Set(ByVal Value As String)
            Me.m_RelatedProjectName = Value
        End Set
    End Property

    Public Property FileRelationshipName() As String
        Get
            Return Me.m_FileRelationshipName
        End Get
        Set(ByVal Value As String)
            Me.m_FileRelationshipName = Value
        End Set
    End Property

    ''' <summary>
    ''' DateCreated and the other audit setters mark the object edited, but Save overwrites all four
    ''' audit fields anyway.
    ''' </summary>
    Public Property DateCreated() As Date
        Get
            Return Me.m_DateCreated
        End Get
        Set(ByVal Value As Date)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_DateCreated = Value
        End Set
    End Property

    Public Property UserCreated() As Long
        Get
            Return Me.m_UserCreated
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_UserCreated = Value
        End Set
    End Property

    Public Property LastModifiedDate() As Date
        Get
            Return Me.m_LastModified
        End Get
        Set(ByVal Value As Date)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_LastModified = Value
        End Set
    End Property

    Public Property LastModifiedUser() As Long
        Get
            Return Me.m_UserLastModified
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            Me.m_UserLastModified = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from XML serialization, matching the NonSerialized backing field.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public Property Groups() As SyncFileRelationGroupCollection
        Get
            Return m_Groups
        End Get
        Set(ByVal value As SyncFileRelationGroupCollection)
            m_Groups = value
        End Set
    End Property

    ''' <summary>
    ''' Parses LookupFields on each read into pairs of related-project field and lookup-project
    ''' field; bad entries are skipped instead of failing.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property RelatedLookupFields As List(Of RelatedLookupFieldMap)
        Get
            Dim results As List(Of RelatedLookupFieldMap) = Nothing

            Try
                results = New List(Of RelatedLookupFieldMap)
                ' Example: "12,34|x,5|7" splits into three entries; only "12,34" gives a map (12
                ' to 34), since "x" fails to parse and "7" has no comma.
                Dim fields = Me.LookupFields.Split("|")
                For Each field In fields
                    If field.Contains(",") Then
                        Dim mapping = field.Split(",")
                        Dim r As New RelatedLookupFieldMap
                        ' Both halves must parse as Integer, so a value outside the Int32 range is
                        ' dropped even though the other field settings are Long; parts after the
                        ' second comma are ignored.
                        If Integer.TryParse(mapping(0), r.RelatedProjectField) Then
                            If Integer.TryParse(mapping(1), r.LookupProjectField) Then
                                results.Add(r)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                results = New List(Of RelatedLookupFieldMap)
            End Try

            Return results
        End Get
    End Property

    ''' <summary>
    ''' Same parsing as RelatedLookupFields, applied to UpdateFields: the first integer is the main
    ''' project field, the second the update project field.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property UpdateMappingFields As List(Of UpdateFieldMap)
        Get
            Dim results As List(Of UpdateFieldMap)

            Try
                results = New List(Of UpdateFieldMap)
                ' Example: "3,9|4,10" gives two maps, 3 to 9 and 4 to 10; an empty string produces
                ' one empty entry with no comma and so an empty list.
                Dim fields = Me.UpdateFields.Split("|")
                For Each field In fields
                    If field.Contains(",") Then
                        Dim mapping = field.Split(",")
                        Dim r As New UpdateFieldMap
                        If Integer.TryParse(mapping(0), r.MainProjectField) Then
                            If Integer.TryParse(mapping(1), r.UpdateProjectField) Then
                                results.Add(r)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                results = New List(Of UpdateFieldMap)
            End Try

            Return results
        End Get
    End Property

    ''' <summary>
    ''' Links the Groups collection to this object before the base class wires its own collections.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(Groups)

        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' The Status setter runs while the object is being built, and WireCollections comes last so
    ''' Groups is linked once the type code is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FileRelation
        Me.Status = FBEnumerations.FileRelation.Status.Active
        WireCollections()
    End Sub

    ''' <summary>
    ''' Builds the same defaults as the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FileRelation
        Me.Status = FBEnumerations.FileRelation.Status.Active
        WireCollections()
    End Sub

    ''' <summary>
    ''' Needs a Business parent and a Project parent; stamps the audit fields, then reloads the
    ''' project's relations from storage before calling the base Save.
    ''' </summary>
    Public Overrides Function Save() As Long
        ' The Business object provides the logged-in user and the wiring for the check list, so
        ' without it the save stops with Business_Object_Not_In_Parent_Tree.
        Dim bp As Business.BaseBusiness = Me.FindParent(FBEnumerations.ObjectType.Business)
        If bp Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), bp)
        End If

        Dim p As Project
        Try
            ' If the parent lookup throws, the business object is asked to supply a Project parent
            ' for this relation; a Nothing result still ends in the error below.
            p = Me.FindParent(FBEnumerations.ObjectType.Project)
        Catch ex As Exception
            p = bp.MakeBaseObjectParent(Me)
        End Try
        If p Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("FileRelation is not associated with a Project object"), bp)
        End If


        ' set required fields

        m_LastModified = Now
        ' Both dates are set to the current time on each save, so DateCreated is overwritten as
        ' well as the modified date, and both user fields get the logged-in user's ID.
        m_DateCreated = Now
        m_UserCreated = bp.LoggedInUser.UserID
        m_UserLastModified = bp.LoggedInUser.UserID

        ' A separate collection, wired under the business object and filtered to this relation's
        ' ProjectID, is filled to compare with what is already stored.
        Dim FileRelationlist As New FileRelationCollection
        bp.WireCollection(FileRelationlist)

        FileRelationlist.Filter.ProjectID = Me.ProjectID
        FileRelationlist.Fill()

        Dim FileRelation As FileRelation
        FileRelation = FileRelationlist.FindFileRelation(Me.FileRelationID)

        ' The base Save runs when no stored relation has this ID or when the one found carries
        ' this same ID; the other branch raises FileRelation_Number_Already_Exists.
        If FileRelation Is Nothing OrElse FileRelation.FileRelationID = Me.FileRelationID Then
            Return MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.FileRelation_Number_Already_Exists, New Exception("File Relation with ID " & Me.FileRelationID.ToString & " already exists."), bp)
        End If
    End Function

    ''' <summary>
    ''' Empty override: this class updates no child IDs.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub
End Class

''' <summary>
''' One parsed LookupFields pair; both fields default to 0 and are filled by Integer.TryParse in
''' RelatedLookupFields.
''' </summary>
Public Class RelatedLookupFieldMap
    Public Property RelatedProjectField As Integer = 0
    Public Property LookupProjectField As Integer = 0
End Class

#End Region
