''' <summary>
''' Holds one form category: its name, description, master flag, project link, dates, display order
''' and a child collection of eforms. Most property setters move the inherited sync flag from
''' NoChange to Edit, which marks the object as changed. Both constructors set the object type and
''' then wire the child collection, so the eforms collection is attached before anything uses it.
''' Save requires a Business object among the parents. When a project is set, Save reloads that
''' project's categories and rejects a name another category already uses before handing off to the
''' base save.
''' </summary>
<Serializable()> _
Public Class FormCategory
    Inherits Base

#Region "Member Variables"

    ''' <summary>
    ''' Every new category starts with the FormsCategory portal type unless a loaded row or caller
    ''' overrides it.
    ''' </summary>
    Dim m_PortalType As FBEnumerations.PortalType = FBEnumerations.PortalType.FormsCategory
    Dim m_Name As String = String.Empty
    Dim m_Description As String = String.Empty
    Dim m_InMaster As Boolean = False
    Dim m_ProjectID As Long = 0
    Dim m_ProjectName As String = String.Empty
    ''' <summary>
    ''' In Visual Basic, Nothing for a DateTime is DateTime.MinValue, so an unset date reads as that
    ''' value rather than null.
    ''' </summary>
    Dim m_CreatedDate As DateTime = Nothing
    Dim m_ModifiedDate As DateTime = Nothing
    Dim m_DisplayOrder As Integer = 0
    ''' <summary>
    ''' The eforms collection is excluded from both binary and XML serialization, so serialized
    ''' copies carry no eform children.
    ''' </summary>
    <NonSerialized()> _
    <Xml.Serialization.XmlIgnore()> _
    Dim m_Eforms As New SyncFormCategoryEformCollection

#End Region


#Region "Properties"

    Public Property FormCategoryID As Long
        Get
            Return m_ObjectID
        End Get
        Set(value As Long)
            ' Unlike the name and description setters, this one marks the object edited even when
            ' the new ID equals the current one.
            If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = value
        End Set
    End Property

    Public Property PortalType As FBEnumerations.PortalType
        Get
            Return m_PortalType
        End Get
        Set(value As FBEnumerations.PortalType)

            ' The flag only moves from NoChange to Edit; any other state, such as a new or deleted
            ' marker set elsewhere, is left alone.
            If m_PortalType <> value Then
                If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
            End If

            m_PortalType = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return m_Name
        End Get
        Set(value As String)

            If m_Name <> value Then
                If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
            End If

            m_Name = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return m_Description
        End Get
        Set(value As String)

            If m_Description <> value Then
                If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
            End If

            m_Description = value
        End Set
    End Property

    Public Property InMaster As Boolean
        Get
            Return m_InMaster
        End Get
        Set(value As Boolean)

            If m_InMaster <> value Then
                If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
            End If

            m_InMaster = value
        End Set
    End Property

    Public Property ProjectID As Long
        Get
            Return m_ProjectID
        End Get
        Set(value As Long)

            If m_ProjectID <> value Then
                If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
            End If

            m_ProjectID = value
        End Set
    End Property

    Public Property ProjectName As String
        Get
            Return m_ProjectName
        End Get
        Set(value As String)

            ' The project name can be assigned only while it is null or empty, as Populate does
            ' once per loaded row. Any later assignment throws, so the name is in effect set from
            ' data and not by callers.
            If String.IsNullOrEmpty(m_ProjectName) Then
                m_ProjectName = value
            Else
                Throw New NotImplementedException("ProjectName is readonly. Set ProjectID instead.")
            End If

        End Set
    End Property

    Public Property CreatedDate As DateTime
        Get
            Return m_CreatedDate
        End Get
        Set(value As DateTime)
            ' Any assignment marks the object edited, even with the same date.
            If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_CreatedDate = value
        End Set
    End Property


    ''' <summary>
    ''' Gets and sets the Modified Date property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ModifiedDate As DateTime
        Get
            Return m_ModifiedDate
        End Get
        Set(value As DateTime)
            If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ModifiedDate = value
        End Set
    End Property

    Public Property DisplayOrder As Integer
        Get
            Return m_DisplayOrder
        End Get
        Set(value As Integer)
            ' The value is stored only when it differs, so assigning the same order leaves both
            ' the field and the flag untouched.
            If m_DisplayOrder <> value Then
                If (m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange) Then
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                m_DisplayOrder = value
            End If
        End Set
    End Property

#End Region

#Region "Collections"

    ''' <summary>
    ''' Ignored by XML serialization like its backing field, so XML output contains no eforms.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Eforms As SyncFormCategoryEformCollection
        Get
            Return m_Eforms
        End Get
        Set(value As SyncFormCategoryEformCollection)
            m_Eforms = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Wires the child collections. Any new collections must be wired here.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub WireCollections()
        ' The eforms collection is wired to this object before the base class wires its own
        ' collections. Any new child collection has to be added here too, or it will not be
        ' attached to this parent.
        Me.WireCollection(m_Eforms)
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Creates a new instance of a FormCategory object and wires the child collections.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FormCategory
        ' WireCollections runs after the object type is set, so the type is already in place while
        ' children are being attached.
        WireCollections()
    End Sub

    ''' <summary>
    ''' Creates a new instance of a FormCategory object and sets the Name property.
    ''' </summary>
    ''' <param name="Name">The Name of the FormCategory.</param>
    ''' <remarks></remarks>
    Public Sub New(Name As String)
        m_ObjectType = FBEnumerations.ObjectType.FormCategory
        ' The name is written to the field directly, bypassing the setter, so the sync flag is not
        ' changed by construction.
        m_Name = Name
        WireCollections()
    End Sub

    ''' <summary>
    ''' Return the literal object value
    ''' </summary>
    ''' <returns>a string value</returns>
    ''' <remarks>Returns the Name of the object.</remarks>
    Public Overrides Function ToString() As String
        Return m_Name
    End Function



    ''' <summary>
    ''' Saves the FormCategory, Overridden to enforce business rules.
    ''' </summary>
    ''' <returns>ObjectID of the saved object.</returns>
    ''' <remarks></remarks>
    Public Overrides Function Save() As Long

        ' Save cannot run unless a Business object can be found by walking up the parent chain.
        ' Without one it throws before any check or base save.
        Dim bizBaseBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        If bizBaseBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), bizBaseBusiness)
        End If

        ' The duplicate-name check runs only for a positive ProjectID. A category with ProjectID 0
        ' skips it and goes straight to the base save.
        If (Me.ProjectID > 0) Then
            Dim prjProject As Project
            Try
                prjProject = DirectCast(Me.FindParent(FBEnumerations.ObjectType.Project), Project)
            Catch ex As Exception
                ' If looking up the Project parent throws, the Business object is asked to supply
                ' a parent Project for this category instead.
                prjProject = bizBaseBusiness.MakeBaseObjectParent(Me)
            End Try

            If prjProject Is Nothing Then
                Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("Form Category is not associated with a Project object"), bizBaseBusiness)
            Else
                ' A fresh FormCategories collection is built under the project and filled from
                ' storage. The check therefore compares against saved data rather than whatever
                ' the caller has loaded.
                Dim formCategories As FormCategoryCollection = CType(bizBaseBusiness.MakeObjectItem("FormCategories", prjProject), FormCategoryCollection)
                formCategories.Fill()
                Dim existingFormCategory As FormCategory = formCategories.FindFormCategory(Me.Name)
                ' A match on the category's own ID is allowed, so re-saving an existing category
                ' passes. For example, saving a new category named "Forms " with ID 0 while
                ' "FORMS" exists with ID 5 throws, because the trimmed, case-insensitive names
                ' match and the IDs differ.
                If Not existingFormCategory Is Nothing AndAlso Not existingFormCategory.FormCategoryID = Me.FormCategoryID Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Eform_Category_Already_Exists, New Exception(Me.Name & " already exists."), bizBaseBusiness)
                End If
            End If
        End If

        ' The base save returns the ObjectID of the saved object.
        Return MyBase.Save()

    End Function


    ''' <summary>
    ''' Empty Function
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChildIDs()

    End Sub


End Class
