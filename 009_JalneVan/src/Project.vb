' Holds one project's settings and its child collections inside a business object tree, and
' records edits in the inherited m_SyncFlag so changes can be synchronised. Most scalar setters
' move the flag from NoChange to Edit, a few groups do so only when the value actually differs,
' and several groups leave the flag alone. The constructors call WireCollections, which hooks all
' 28 child collections to Items_ItemAdded so each newly added child of a recognised type is
' stamped with this project's ID; UpdateChildIDs later realigns children already held. Save,
' GetAppliedGroup, GetRelatedCascadeProject and the one-argument GetRelatedProject first climb to
' the parent Business object and throw an FBException when there is none.
Imports ProjectLink.Core.BLL
Imports ProjectLink.Core.DAL
Imports JalneVan.Integration
Imports JalneVan.Core.Models.Enums

''' <summary>
''' The class is marked serializable, but every child collection field below carries NonSerialized,
''' so binary serialization carries the scalar settings and inherited state but none of the child
''' collections.
''' </summary>
<Serializable()>
Public Class Project
    Inherits Base


#Region "Variables"
    ''' <summary>
    ''' Starts empty. The Name setter stores the result of CleanupString, but New(Name) writes this
    ''' field directly and skips that cleanup, so the two paths can store different text for the
    ''' same input.
    ''' </summary>
    Private m_Name As String = String.Empty
    Private _projectType As String = String.Empty
    ''' <summary>
    ''' Filled by FillTypes from both constructors with a fixed list. ProjectType is never checked
    ''' against it, so it only offers choices and constrains nothing.
    ''' </summary>
    Private m_Types As New List(Of String)
    Private m_Hidden As Boolean = False
    Private m_Imaging As Boolean = True
    Private m_ReportViewer As Boolean = False
    Private m_EnableBoxes As Boolean = False
    Private m_RequireBox As Boolean = False
    Private m_RememberBox As Boolean = False
    Private m_EnableFullText As Boolean = False
    Private m_EnableMultiKeySearch As Boolean = False
    Private m_EnableCAR As Boolean = False
    Private m_EnableTaskManager As Boolean = False
    Private m_EnableWFQueueSelection As Boolean = False
    Private m_AllowUnsign As Boolean = True
    Private m_EnableSeparators As Boolean = False
    Private m_ShowChangeDate As Boolean = False
    Private m_EnableRevisions As Boolean = False
    Private m_NumRevisions As Integer = 0
    Private m_NewDocRoute As Long = 0
    ''' <summary>
    ''' Defaults to Every_Document. It is paired with m_NewDocRoute, and both setters mark an edit.
    ''' </summary>
    Private m_NewDocRouteAction As FBEnumerations.DocumentRouteAction = FBEnumerations.DocumentRouteAction.Every_Document
    Private m_FileRoomEmails As String = String.Empty
    Private m_BatchEmails As String = String.Empty
    Private m_EnableSeparatorMemory As Boolean = False
    Private m_EnableDividerMemory As Boolean = False
    Private m_RememberSubDividers As Boolean = False
    Private m_EnableFieldSecurity As Boolean = False
    Private m_EnableFileTracking As Boolean = False
    Private m_EnableManualSeparatorEntry As Boolean = True
    Private m_EnableManualDividerEntry As Boolean = True
    Private m_EnableManualSubDividerEntry As Boolean = True
    Private m_EnableSeparatorSecurity As Boolean = False
    Private m_EnableDividerSecurity As Boolean = False

    Private m_SeparatorLabel As String = String.Empty
    Private m_DividerLabel As String = String.Empty
    Private m_SubDividerLabel As String = String.Empty
    Private m_SortSeparators As FBEnumerations.SortOrder = FBEnumerations.SortOrder.Ascending
    Private m_SortDividers As FBEnumerations.SortOrder = FBEnumerations.SortOrder.Ascending
    Private m_SortSubDividers As FBEnumerations.SortOrder = FBEnumerations.SortOrder.Ascending
    Private m_ServerID As Long
    ''' <summary>
    ''' Declared Friend, so other code in the assembly can assign it directly, which bypasses the
    ''' KeyField setter and leaves the sync flag untouched. It is stored as a Long while the
    ''' KeyField property exposes an Integer.
    ''' </summary>
    Friend m_KeyField As Long = 1
    ''' <summary>
    ''' Same arrangement as m_KeyField: a Friend Long field behind an Integer property, writable
    ''' from inside the assembly without marking an edit.
    ''' </summary>
    Friend m_KeyVisualField As Long = 1
    Private m_SaveStyle As FBEnumerations.FileSaveStyle = FBEnumerations.FileSaveStyle.MergeFirst
    Private m_RemoteID As Long = 0
    Private m_EnableInteractiveRevisions As Boolean = False
    ''' <summary>
    ''' Starts at 1, and both constructors set 1 again through Status. That setter leaves the sync
    ''' flag alone, so the value does not by itself count as an edit.
    ''' </summary>
    Private m_Status As Integer = 1
    ''' <summary>
    ''' The string literal is converted to a DateTime when the object is built. Save overwrites it
    ''' with Now before the duplicate-name check runs.
    ''' </summary>
    Private m_LastUpdated As DateTime = "1/1/1990"
    ''' <summary>
    ''' Zero until Save copies the UserID of the parent Business object's logged-in user into it.
    ''' </summary>
    Private m_LastUpdatedBy As Long = 0
    Private m_ShareDocumentsExternally As Boolean = False
    Private m_WFShowDivider As Boolean = True
    Private m_WFShowAssignedBy As Boolean = True
    Private m_WFShowStartDate As Boolean = False
    Private m_WFShowDueDate As Boolean = True
    Private m_WFShowBatchDate As Boolean = False
    Private m_DisableAdhocRouteEmail As Boolean = False
    Private m_EnableAdhocRouting As Boolean = True
    ''' <summary>
    ''' Cache read by AppliedGroup. It stays Nothing until GetAppliedGroup or SetAppliedGroup
    ''' assigns it, and GetAppliedGroup can also store Nothing if the business object finds no
    ''' group.
    ''' </summary>
    Private m_AppliedGroup As Group
    Private m_RenditionPerformed As FBEnumerations.RenditionPerformed = FBEnumerations.RenditionPerformed.MainSettings
    Private m_RenditionAction As FBEnumerations.RenditionAction = FBEnumerations.RenditionAction.AllPages
    Private m_RenditionMaximumDimension As Integer = 800

    Private m_ServerOCRType As FBEnumerations.ServerOCRType = FBEnumerations.ServerOCRType.MainSettings
    Private m_ServerOCRSkipExtensions As String = String.Empty
    Private m_EnableFBDrive As Boolean = False
    Private m_FBDriveShowAllSeparatorsAndDividers As Boolean = False
    Private m_SearchPortal As Boolean = False
    Private m_IncludeLineItemSearch As Boolean = False
    Private m_SearchPortalSecurityMode As FBEnumerations.PortalSecurityMode = FBEnumerations.PortalSecurityMode.NoSecurity
    Private m_DocuSignEnabled As Boolean = False

    Private m_HelloSignEnabled As Boolean = False
    Private m_HelloSignAPIKey As String = String.Empty
    Private m_HelloSignClientID As String = String.Empty
    Private m_HelloSignTestMode As Boolean = False
    ''' <summary>
    ''' Kept as an Integer rather than a Boolean, and its setter does not mark the sync flag.
    ''' </summary>
    Private m_AllowManualDeclaration As Integer = 1

    Private m_NativePDF As Boolean = False
    Private m_EnableAddContent As Boolean = True
    Private m_EnableSingleFileViewing As Boolean = False
    Private m_ProjectSearchFormat As FBEnumerations.ProjectSearchFormat = FBEnumerations.ProjectSearchFormat.DefaultSearch
    Private m_DocumentExportFormat As String = String.Empty
    Private m_DividerRequired As Boolean = True
    Private m_SeparatorRequired As Boolean = True


    Private m_LockingRights As FBEnumerations.LockingRights = FBEnumerations.LockingRights.NoLock

    ''' <summary>
    ''' These collection fields are excluded from both binary and XML serialization. Binary
    ''' deserialization runs neither constructors nor field initializers, so on an instance produced
    ''' that way these fields stay Nothing until they are assigned and WireCollections runs.
    ''' </summary>
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Archives As New ArchiveCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Audits As New AuditCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Batches As New BatchCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Boxes As New BoxCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Dividers As New DividerCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_DocLocations As New DocLocationCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Eforms As New EformCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_EformProcesses As New EformProcessCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Fields As New FieldCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Checklist As New ChecklistDefCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Files As New FileCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Integrations As New IntegrationCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Groups As New SyncProjectGroupCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Labels As New LabelCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Overlays As New OverlayCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Plugins As New PluginCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Reasons As New ReasonCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Routes As New RouteCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Separators As New SeparatorCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_RoutedItems As New RoutedItemCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Templates As New TemplateCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_SearchPortalFields As New SearchPortalFieldCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_SearchPortalAccessCodes As New SearchPortalAccessCodeCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_Policies As New PolicyCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_FileRelations As New FileRelationCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_FileCopyRelationships As New FileCopyRelationshipCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_VisualReports As New VisualReportCollection
    <System.NonSerialized()> <System.Xml.Serialization.XmlIgnore()> Private m_FormCategories As New FormCategoryCollection
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each collection property hands out the live instance. Handlers are attached to the instance
    ''' and not to the property, so a collection swapped in through a setter raises nothing into
    ''' Items_ItemAdded until WireCollections runs again.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> Public Property Archives As ArchiveCollection
        Get
            Return m_Archives
        End Get
        Set(value As ArchiveCollection)
            m_Archives = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Audits As AuditCollection
        Get
            Return m_Audits
        End Get
        Set(value As AuditCollection)
            m_Audits = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Batches As BatchCollection
        Get
            Return m_Batches
        End Get
        Set(value As BatchCollection)
            m_Batches = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Boxes As BoxCollection
        Get
            Return m_Boxes
        End Get
        Set(value As BoxCollection)
            m_Boxes = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Dividers As DividerCollection
        Get
            Return m_Dividers
        End Get
        Set(value As DividerCollection)
            m_Dividers = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property DocLocations As DocLocationCollection
        Get
            Return m_DocLocations
        End Get
        Set(value As DocLocationCollection)
            m_DocLocations = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Eforms As EformCollection
        Get
            Return m_Eforms
        End Get
        Set(value As EformCollection)
            m_Eforms = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property EformProcesses As EformProcessCollection
        Get
            Return m_EformProcesses
        End Get
        Set(value As EformProcessCollection)
            m_EformProcesses = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Fields As FieldCollection
        Get
            Return m_Fields
        End Get
        Set(value As FieldCollection)
            m_Fields = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Checklist As ChecklistDefCollection
        Get
            Return m_Checklist
        End Get
        Set(value As ChecklistDefCollection)
            m_Checklist = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Files As FileCollection
        Get
            Return m_Files
        End Get
        Set(value As FileCollection)
            m_Files = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Groups As SyncProjectGroupCollection
        Get
            Return m_Groups
        End Get
        Set(value As SyncProjectGroupCollection)
            m_Groups = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> Public Property Integrations As IntegrationCollection
        Get
            Return m_Integrations
        End Get
        Set(value As IntegrationCollection)
            m_Integrations = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> Public Property Labels As LabelCollection
        Get
            Return m_Labels
        End Get
        Set(value As LabelCollection)
            m_Labels = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Overlays As OverlayCollection
        Get
            Return m_Overlays
        End Get
        Set(value As OverlayCollection)
            m_Overlays = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Plugins As PluginCollection
        Get
            Return m_Plugins
        End Get
        Set(value As PluginCollection)
            m_Plugins = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Reasons As ReasonCollection
        Get
            Return m_Reasons
        End Get
        Set(value As ReasonCollection)
            m_Reasons = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property RoutedItems As RoutedItemCollection
        Get
            Return m_RoutedItems
        End Get
        Set(value As RoutedItemCollection)
            m_RoutedItems = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Routes As RouteCollection
        Get
            Return m_Routes
        End Get
        Set(value As RouteCollection)
            m_Routes = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Separators As SeparatorCollection
        Get
            Return m_Separators
        End Get
        Set(value As SeparatorCollection)
            m_Separators = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Templates As TemplateCollection
        Get
            Return m_Templates
        End Get
        Set(value As TemplateCollection)
            m_Templates = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property SearchPortalFields As SearchPortalFieldCollection
        Get
            Return m_SearchPortalFields
        End Get
        Set(value As SearchPortalFieldCollection)
            m_SearchPortalFields = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property SearchPortalAccessCodes As SearchPortalAccessCodeCollection
        Get
            Return m_SearchPortalAccessCodes
        End Get
        Set(value As SearchPortalAccessCodeCollection)
            m_SearchPortalAccessCodes = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property Policies As PolicyCollection
        Get
            Return m_Policies
        End Get
        Set(value As PolicyCollection)
            m_Policies = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property FileRelations As FileRelationCollection
        Get
            Return m_FileRelations
        End Get
        Set(value As FileRelationCollection)
            m_FileRelations = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property FileCopyRelationships As FileCopyRelationshipCollection
        Get
            Return m_FileCopyRelationships
        End Get
        Set(value As FileCopyRelationshipCollection)
            m_FileCopyRelationships = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property VisualReports As VisualReportCollection
        Get
            Return m_VisualReports
        End Get
        Set(value As VisualReportCollection)
            m_VisualReports = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> Public Property FormCategories As FormCategoryCollection
        Get
            Return m_FormCategories
        End Get
        Set(value As FormCategoryCollection)
            m_FormCategories = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the inherited m_ObjectID, which is the same value Items_ItemAdded stamps
    ''' onto new children and GetAppliedGroup passes to the business object.
    ''' </summary>
    Public Property ProjectID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(value As Long)
            ' This is the rule shared by most setters in this class: only NoChange is promoted to
            ' Edit, so an object already flagged Add or Delete keeps that flag after further
            ' edits.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ObjectID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            ' The stored name is whatever CleanupString returns, so reading Name back may not give
            ' exactly the assigned text. Save's duplicate check later searches by this stored
            ' value.
            m_Name = Me.CleanupString(value)
        End Set
    End Property

    ''' <summary>
    ''' Free text. Nothing here compares it with Types, so any string, including Nothing, is
    ''' accepted and marks an edit.
    ''' </summary>
    Public Property ProjectType() As String
        Get
            Return _projectType
        End Get
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            _projectType = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so a caller's Add or Remove changes what this
    ''' instance offers. Only the constructors call FillTypes, so those changes stay until a new
    ''' instance is made.
    ''' </summary>
    Public ReadOnly Property Types() As List(Of String)
        Get
            Return m_Types
        End Get
    End Property

    Public Property FileRoomEmails() As String
        Get
            Return m_FileRoomEmails
        End Get
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_FileRoomEmails = value
        End Set
    End Property
    Public Property BatchEmails() As String
        Get
            Return m_BatchEmails
        End Get
        Set(value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_BatchEmails = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the Long field to Integer. A value outside Integer range, which is only
    ''' reachable through the Friend field, raises an OverflowException when it is read.
    ''' </summary>
    Public Property KeyField() As Integer
        Get
            Return m_KeyField
        End Get
        Set(value As Integer)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_KeyField = value
        End Set
    End Property

    ''' <summary>
    ''' Same Long-to-Integer conversion as KeyField, with the same overflow case for values written
    ''' directly into m_KeyVisualField.
    ''' </summary>
    Public Property KeyVisualField() As Integer
        Get
            Return m_KeyVisualField
        End Get
        Set(value As Integer)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_KeyVisualField = value
        End Set
    End Property

    Public Property SaveStyle() As FBEnumerations.FileSaveStyle
        Get
            Return m_SaveStyle
        End Get
        Set(value As FBEnumerations.FileSaveStyle)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_SaveStyle = value
        End Set
    End Property

    ''' <summary>
    ''' The rendition and server OCR settings from here through RenditionMaximumDimension write
    ''' their fields without touching m_SyncFlag. Changing only these leaves an unchanged project at
    ''' NoChange.
    ''' </summary>
    Public Property RenditionPerformed As FBEnumerations.RenditionPerformed
        Get
            Return m_RenditionPerformed
        End Get
        Set(value As FBEnumerations.RenditionPerformed)
            m_RenditionPerformed = value
        End Set
    End Property

    Public Property RenditionAction As FBEnumerations.RenditionAction
        Get
            Return m_RenditionAction
        End Get
        Set(value As FBEnumerations.RenditionAction)
            m_RenditionAction = value
        End Set
    End Property

    Public Property ServerOCRType As FBEnumerations.ServerOCRType
        Get
            Return m_ServerOCRType
        End Get
        Set(value As FBEnumerations.ServerOCRType)
            m_ServerOCRType = value
        End Set
    End Property

    Public Property ServerOCRSkipExtensions As String
        Get
            Return m_ServerOCRSkipExtensions
        End Get
        Set(value As String)
            m_ServerOCRSkipExtensions = value
        End Set
    End Property

    ''' <summary>
    ''' No range check is made, so zero or negative values are stored as given over the default.
    ''' </summary>
    Public Property RenditionMaximumDimension() As Integer
        Get
            Return m_RenditionMaximumDimension
        End Get
        Set(value As Integer)
            m_RenditionMaximumDimension = value
        End Set
    End Property

    ''' <summary>
    ''' The workflow display flags and the ad hoc routing flags down to EnableAdhocRouting also skip
    ''' the sync flag, like the rendition settings above.
    ''' </summary>
    Public Property WFShowDivider() As Boolean
        Get
            Return m_WFShowDivider
        End Get
        Set(Value As Boolean)
            m_WFShowDivider = Value
        End Set
    End Property

    Public Property WFShowAssignedBy() As Boolean
        Get
            Return m_WFShowAssignedBy
        End Get
        Set(Value As Boolean)
            m_WFShowAssignedBy = Value
        End Set
    End Property

    Public Property WFShowStartDate() As Boolean
        Get
            Return m_WFShowStartDate
        End Get
        Set(Value As Boolean)
            m_WFShowStartDate = Value
        End Set
    End Property

    Public Property WFShowDueDate() As Boolean
        Get
            Return m_WFShowDueDate
        End Get
        Set(Value As Boolean)
            m_WFShowDueDate = Value
        End Set
    End Property

    Public Property WFShowBatchDate() As Boolean
        Get
            Return m_WFShowBatchDate
        End Get
        Set(Value As Boolean)
            m_WFShowBatchDate = Value
        End Set
    End Property

    Public Property DisableAdhocRouteEmail() As Boolean
        Get
            Return m_DisableAdhocRouteEmail
        End Get
        Set(Value As Boolean)
            m_DisableAdhocRouteEmail = Value
        End Set
    End Property

    Public Property EnableAdhocRouting() As Boolean
        Get
            Return m_EnableAdhocRouting
        End Get
        Set(Value As Boolean)
            m_EnableAdhocRouting = Value
        End Set
    End Property


    ''' <summary>
    ''' From here the feature toggles go back to marking an edit on every assignment, even when the
    ''' value is the same as before.
    ''' </summary>
    Public Property Hidden() As Boolean
        Get
            Return m_Hidden
        End Get
        Set(Value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Hidden = Value
        End Set
    End Property

    Public Property Imaging() As Boolean
        Get
            Return m_Imaging
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_Imaging = value
        End Set
    End Property
    Public Property ReportViewer() As Boolean
        Get
            Return m_ReportViewer
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ReportViewer = value
        End Set
    End Property
    Public Property EnableBoxes() As Boolean
        Get
            Return m_EnableBoxes
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableBoxes = value
        End Set
    End Property
    Public Property RequireBox() As Boolean
        Get
            Return m_RequireBox
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_RequireBox = value
        End Set
    End Property

    Public Property RememberBox() As Boolean
        Get
            Return m_RememberBox
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_RememberBox = value
        End Set
    End Property
    Public Property EnableFileTracking() As Boolean
        Get
            Return m_EnableFileTracking
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableFileTracking = value
        End Set
    End Property
    Public Property EnableCAR() As Boolean
        Get
            Return m_EnableCAR
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableCAR = value
        End Set
    End Property
    Public Property EnableFieldSecurity() As Boolean
        Get
            Return m_EnableFieldSecurity
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableFieldSecurity = value
        End Set
    End Property
    Public Property EnableFullText() As Boolean
        Get
            Return m_EnableFullText
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableFullText = value
        End Set
    End Property

    Public Property EnableMultiKeySearch() As Boolean
        Get
            Return m_EnableMultiKeySearch
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableMultiKeySearch = value
        End Set
    End Property

    Public Property EnableDividerSecurity() As Boolean
        Get
            Return m_EnableDividerSecurity
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableDividerSecurity = value
        End Set
    End Property

    Public Property EnableSeparatorSecurity() As Boolean
        Get
            Return m_EnableSeparatorSecurity
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableSeparatorSecurity = value
        End Set
    End Property

    Public Property EnableTaskManager() As Boolean
        Get
            Return m_EnableTaskManager
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableTaskManager = value
        End Set
    End Property

    Public Property EnableSeparators() As Boolean
        Get
            Return m_EnableSeparators
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableSeparators = value
        End Set
    End Property
    Public Property EnableWFQueueSelection() As Boolean
        Get
            Return m_EnableWFQueueSelection
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableWFQueueSelection = value
        End Set
    End Property
    Public Property AllowUnsign() As Boolean
        Get
            Return m_AllowUnsign
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_AllowUnsign = value
        End Set
    End Property

    Public Property ShowChangeDate() As Boolean
        Get
            Return m_ShowChangeDate
        End Get
        Set(Value As Boolean)
            ' The single-line If applies the same NoChange-to-Edit rule as the block form used
            ' elsewhere.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_ShowChangeDate = Value
        End Set
    End Property


    Public Property EnableRevisions() As Boolean
        Get
            Return Me.m_EnableRevisions
        End Get
        Set(value As Boolean)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = ObjectSyncFlag.Edit
            End If
            Me.m_EnableRevisions = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer, including zero and negatives. Nothing here ties it to EnableRevisions.
    ''' </summary>
    Public Property NumRevisions() As Integer
        Get
            Return Me.m_NumRevisions
        End Get
        Set(value As Integer)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = ObjectSyncFlag.Edit
            End If
            Me.m_NumRevisions = value
        End Set
    End Property

    Public Property EnableSeparatorMemory() As Boolean
        Get
            Return m_EnableSeparatorMemory
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableSeparatorMemory = value
        End Set
    End Property

    Public Property EnableDividerMemory() As Boolean
        Get
            Return m_EnableDividerMemory
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableDividerMemory = value
        End Set
    End Property

    Public Property EnableManualSeparatorEntry() As Boolean
        Get
            Return m_EnableManualSeparatorEntry
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableManualSeparatorEntry = value
        End Set
    End Property
    Public Property EnableManualDividerEntry() As Boolean
        Get
            Return m_EnableManualDividerEntry
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_EnableManualDividerEntry = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the separator and divider entry setters just above, this one does not mark the sync
    ''' flag.
    ''' </summary>
    Public Property EnableManualSubDividerEntry() As Boolean
        Get
            Return m_EnableManualSubDividerEntry
        End Get
        Set(value As Boolean)
            m_EnableManualSubDividerEntry = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_RememberSubDividers despite the different property name. It, SubDividerLabel and
    ''' SortSubDividers all skip the sync flag.
    ''' </summary>
    Public Property RememberSubDividersAdded As Boolean
        Get
            Return m_RememberSubDividers
        End Get

        Set(value As Boolean)
            m_RememberSubDividers = value
        End Set
    End Property

    Public Property SubDividerLabel() As String
        Get
            Return m_SubDividerLabel
        End Get
        Set(value As String)
            m_SubDividerLabel = value
        End Set
    End Property

    Public Property SortSubDividers() As FBEnumerations.SortOrder
        Get
            Return m_SortSubDividers
        End Get
        Set(value As FBEnumerations.SortOrder)
            m_SortSubDividers = value
        End Set
    End Property

    ''' <summary>
    ''' m_ServerID has no initializer, so it is 0 until it is assigned. The setter marks an edit.
    ''' </summary>
    Public Property ServerID() As Long
        Get
            Return m_ServerID
        End Get
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ServerID = value
        End Set
    End Property

    ''' <summary>
    ''' Both route settings mark an edit on every assignment. Neither value is checked against
    ''' Routes.
    ''' </summary>
    Public Property NewDocRoute() As Long
        Get
            Return m_NewDocRoute
        End Get
        Set(value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_NewDocRoute = value
        End Set
    End Property

    Public Property NewDocRouteAction() As FBEnumerations.DocumentRouteAction
        Get
            Return m_NewDocRouteAction
        End Get
        Set(value As FBEnumerations.DocumentRouteAction)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_NewDocRouteAction = value
        End Set
    End Property
    ''' <summary>
    ''' Only returns the cache and performs no lookup, so read it after GetAppliedGroup or
    ''' SetAppliedGroup has run for the user of interest.
    ''' </summary>
    Public ReadOnly Property AppliedGroup() As Group
        Get
            Return m_AppliedGroup
        End Get
    End Property
    ''' <summary>
    ''' The sort orders and the separator and divider labels skip the sync flag, like the
    ''' sub-divider ones.
    ''' </summary>
    Public Property SortSeparators() As FBEnumerations.SortOrder
        Get
            Return m_SortSeparators
        End Get
        Set(value As FBEnumerations.SortOrder)
            m_SortSeparators = value
        End Set
    End Property
    Public Property SortDividers() As FBEnumerations.SortOrder
        Get
            Return m_SortDividers
        End Get
        Set(value As FBEnumerations.SortOrder)
            m_SortDividers = value
        End Set
    End Property

    Public Property SeparatorLabel() As String
        Get
            Return m_SeparatorLabel
        End Get
        Set(value As String)
            m_SeparatorLabel = value
        End Set
    End Property
    Public Property DividerLabel() As String
        Get
            Return m_DividerLabel
        End Get
        Set(value As String)
            m_DividerLabel = value
        End Set
    End Property

    ''' <summary>
    ''' RemoteID, Status, LastUpdated and LastUpdatedBy are written without marking an edit. Save
    ''' also bypasses these setters and writes the LastUpdated fields directly.
    ''' </summary>
    Public Property RemoteID() As Long
        Get
            Return m_RemoteID
        End Get
        Set(value As Long)
            m_RemoteID = value
        End Set
    End Property

    Public Property EnableInteractiveRevisions() As Boolean
        Get
            Return Me.m_EnableInteractiveRevisions
        End Get
        Set(value As Boolean)
            If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = ObjectSyncFlag.Edit
            End If
            Me.m_EnableInteractiveRevisions = value
        End Set
    End Property

    Public Property Status() As Integer
        Get
            Return m_Status
        End Get
        Set(value As Integer)
            m_Status = value
        End Set
    End Property

    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(value As DateTime)
            m_LastUpdated = value
        End Set
    End Property
    Public Property LastUpdatedBy() As Long
        Get
            Return m_LastUpdatedBy
        End Get
        Set(value As Long)
            m_LastUpdatedBy = value
        End Set
    End Property

    ''' <summary>
    ''' This setter and the others built the same way below mark an edit only when the new value
    ''' differs from the stored one. For example, on a NoChange object with the value False,
    ''' assigning False keeps NoChange, while assigning True flags Edit. The value is stored either
    ''' way.
    ''' </summary>
    Public Property EnableFBDrive As Boolean
        Get
            Return m_EnableFBDrive
        End Get
        Set(value As Boolean)
            If value <> m_EnableFBDrive Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_EnableFBDrive = value

        End Set
    End Property

    Public Property FBDriveShowAllSeparatorsAndDividers As Boolean
        Get
            Return m_FBDriveShowAllSeparatorsAndDividers
        End Get
        Set(value As Boolean)
            If value <> m_FBDriveShowAllSeparatorsAndDividers Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_FBDriveShowAllSeparatorsAndDividers = value

        End Set
    End Property

    Public Property SearchPortal As Boolean
        Get
            Return m_SearchPortal
        End Get
        Set(value As Boolean)
            If value <> m_SearchPortal Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_SearchPortal = value

        End Set
    End Property
    ''' <summary>
    ''' Unlike SearchPortal just above, this setter marks an edit even when the same mode is
    ''' assigned again.
    ''' </summary>
    Public Property SearchPortalSecurityMode() As FBEnumerations.PortalSecurityMode
        Get
            Return m_SearchPortalSecurityMode
        End Get
        Set(value As FBEnumerations.PortalSecurityMode)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_SearchPortalSecurityMode = value
        End Set
    End Property
    Public Property IncludeLineItemSearch() As Boolean
        Get
            Return m_IncludeLineItemSearch
        End Get
        Set(value As Boolean)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_IncludeLineItemSearch = value
        End Set
    End Property
    Public Property DocuSignEnabled As Boolean
        Get
            Return m_DocuSignEnabled
        End Get
        Set(value As Boolean)
            If value <> m_DocuSignEnabled Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_DocuSignEnabled = value

        End Set
    End Property

    Public Property HelloSignEnabled As Boolean
        Get
            Return m_HelloSignEnabled
        End Get
        Set(value As Boolean)
            If value <> m_HelloSignEnabled Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_HelloSignEnabled = value

        End Set
    End Property

    ''' <summary>
    ''' Compared with VB string inequality, where Nothing equals an empty string. Replacing an empty
    ''' value with Nothing therefore stores Nothing without marking an edit.
    ''' </summary>
    Public Property HelloSignAPIKey As String
        Get
            Return m_HelloSignAPIKey
        End Get
        Set(value As String)
            If value <> m_HelloSignAPIKey Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_HelloSignAPIKey = value

        End Set
    End Property

    ''' <summary>
    ''' Same value-change rule and the same Nothing-versus-empty behaviour as HelloSignAPIKey.
    ''' </summary>
    Public Property HelloSignClientID As String
        Get
            Return m_HelloSignClientID
        End Get
        Set(value As String)
            If value <> m_HelloSignClientID Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_HelloSignClientID = value
        End Set
    End Property

    Public Property HelloSignTestMode As Boolean
        Get
            Return m_HelloSignTestMode
        End Get
        Set(value As Boolean)
            If value <> m_HelloSignTestMode Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If

            m_HelloSignTestMode = value

        End Set
    End Property

    ''' <summary>
    ''' The setter does no range check and does not mark the sync flag, so any Integer is stored.
    ''' </summary>
    Public Property AllowManualDeclaration As Integer
        Get
            Return m_AllowManualDeclaration
        End Get
        Set(value As Integer)
            m_AllowManualDeclaration = value
        End Set
    End Property

    ''' <summary>
    ''' NativePDF is stored without marking the sync flag.
    ''' </summary>
    Public Property NativePDF As Boolean
        Get
            Return m_NativePDF
        End Get
        Set(value As Boolean)
            m_NativePDF = value
        End Set
    End Property

    ''' <summary>
    ''' LockingRights marks an edit on every assignment, even when the value has not changed.
    ''' </summary>
    Public Property LockingRights() As FBEnumerations.LockingRights
        Get
            Return m_LockingRights
        End Get
        Set(value As FBEnumerations.LockingRights)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_LockingRights = value
        End Set
    End Property
    ''' <summary>
    ''' ShareDocumentsExternally through SeparatorRequired all write their fields without touching
    ''' m_SyncFlag.
    ''' </summary>
    Public Property ShareDocumentsExternally() As Boolean
        Get
            Return m_ShareDocumentsExternally
        End Get
        Set(Value As Boolean)
            m_ShareDocumentsExternally = Value
        End Set
    End Property

    Public Property EnableAddContent() As Boolean
        Get
            Return m_EnableAddContent
        End Get
        Set(Value As Boolean)
            m_EnableAddContent = Value
        End Set
    End Property

    Public Property EnableSingleFileViewing() As Boolean
        Get
            Return m_EnableSingleFileViewing
        End Get
        Set(Value As Boolean)
            m_EnableSingleFileViewing = Value
        End Set
    End Property

    Public Property DividerRequired() As Boolean
        Get
            Return m_DividerRequired
        End Get
        Set(Value As Boolean)
            m_DividerRequired = Value
        End Set
    End Property

    Public Property SeparatorRequired() As Boolean
        Get
            Return m_SeparatorRequired
        End Get
        Set(Value As Boolean)
            m_SeparatorRequired = Value
        End Set
    End Property

    ''' <summary>
    ''' The type is written fully qualified here, but it is the same enumeration family the other
    ''' FBEnumerations fields use. Every assignment marks an edit.
    ''' </summary>
    Public Property ProjectSearchFormat() As JalneVan.FBEnumerations.ProjectSearchFormat
        Get
            Return m_ProjectSearchFormat
        End Get
        Set(value As JalneVan.FBEnumerations.ProjectSearchFormat)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ProjectSearchFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Marks an edit only when the text changes. As with the other string comparisons, Nothing and
    ''' an empty string count as equal.
    ''' </summary>
    Public Property DocumentExportFormat() As String
        Get
            Return m_DocumentExportFormat
        End Get
        Set(Value As String)
            If Value <> m_DocumentExportFormat Then
                If m_SyncFlag = ObjectSyncFlag.NoChange Then
                    m_SyncFlag = ObjectSyncFlag.Edit
                End If
            End If
            m_DocumentExportFormat = Value
        End Set
    End Property

#End Region


#Region "Protected Functions"


    ''' <summary>
    ''' Called by both constructors after the field initializers have created the collections. It
    ''' hands each collection to the inherited WireCollection, then makes sure each one raises
    ''' ItemAdded into Items_ItemAdded exactly once, and finally runs the base wiring.
    ''' </summary>
    Friend Overrides Sub WireCollections()

        ' All 28 collection properties pass through WireCollection before any handler is attached,
        ' and the order matches neither the field order nor the handler order, which does not
        ' matter here.
        WireCollection(Archives)
        WireCollection(Audits)
        WireCollection(Batches)
        WireCollection(Boxes)
        WireCollection(Checklist)
        WireCollection(Dividers)
        WireCollection(DocLocations)
        WireCollection(Eforms)
        WireCollection(EformProcesses)
        WireCollection(Fields)
        WireCollection(Files)
        WireCollection(Groups)
        WireCollection(Integrations)
        WireCollection(Labels)
        WireCollection(Overlays)
        WireCollection(Plugins)
        WireCollection(Reasons)
        WireCollection(RoutedItems)
        WireCollection(Routes)
        WireCollection(Separators)
        WireCollection(Templates)
        WireCollection(SearchPortalFields)
        WireCollection(SearchPortalAccessCodes)
        WireCollection(Policies)
        WireCollection(FileRelations)
        WireCollection(FileCopyRelationships)
        WireCollection(VisualReports)
        WireCollection(FormCategories)

        'Create handlers so when PL creates instances of these objects we can set the parent ID to this object's ID 
        RemoveHandler Archives.ItemAdded, AddressOf Items_ItemAdded
        ' Removing before adding keeps each collection at a single subscription when
        ' WireCollections runs more than once on the same instances. Removing a handler that was
        ' never attached does nothing, so the first call is unaffected.
        RemoveHandler Audits.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Batches.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Boxes.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Checklist.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Dividers.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler DocLocations.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Eforms.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler EformProcesses.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Fields.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Files.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler FileRelations.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler FileCopyRelationships.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Groups.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Integrations.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Labels.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Overlays.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Plugins.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Reasons.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Routes.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Separators.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Templates.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler VisualReports.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler SearchPortalFields.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler SearchPortalAccessCodes.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Policies.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler FormCategories.ItemAdded, AddressOf Items_ItemAdded

        ' This adds the same 28 collections that were detached above, so every child collection
        ' feeds Items_ItemAdded.
        AddHandler Archives.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Audits.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Batches.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Boxes.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Checklist.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Dividers.ItemAdded, AddressOf Items_ItemAdded
        AddHandler DocLocations.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Eforms.ItemAdded, AddressOf Items_ItemAdded
        AddHandler EformProcesses.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Fields.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Files.ItemAdded, AddressOf Items_ItemAdded
        AddHandler FileRelations.ItemAdded, AddressOf Items_ItemAdded
        AddHandler FileCopyRelationships.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Groups.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Integrations.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Labels.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Overlays.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Plugins.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Reasons.ItemAdded, AddressOf Items_ItemAdded
        AddHandler RoutedItems.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Routes.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Separators.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Templates.ItemAdded, AddressOf Items_ItemAdded
        AddHandler VisualReports.ItemAdded, AddressOf Items_ItemAdded
        AddHandler SearchPortalFields.ItemAdded, AddressOf Items_ItemAdded
        AddHandler SearchPortalAccessCodes.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Policies.ItemAdded, AddressOf Items_ItemAdded
        AddHandler FormCategories.ItemAdded, AddressOf Items_ItemAdded

        ' The base wiring runs last, after this class has hooked its own collections.
        MyBase.WireCollections()
    End Sub

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' The fixed order is: set the object type, promote the sync flag, clear Fields, wire
    ''' collections, set Status and fill Types. Wiring must come after the field initializers and
    ''' before any child is added, or additions would go unstamped.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Project
        ' Promotes to Edit only when the state left by the base construction is NoChange, so a
        ' different starting flag is kept.
        If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then
            Me.m_SyncFlag = ObjectSyncFlag.Edit
        End If
        Me.Fields.Clear()
        ' Until this runs, no child collection raises into Items_ItemAdded.
        Me.WireCollections()
        ' Set through Status, which does not touch m_SyncFlag, so the flag decided above stays as
        ' it is.
        Me.Status = 1
        Me.FillTypes()

    End Sub

    ''' <summary>
    ''' Performs the same steps as the parameterless constructor, apart from assigning the name
    ''' before the collections are wired.
    ''' </summary>
    Public Sub New(Name As String)

        m_ObjectType = FBEnumerations.ObjectType.Project
        If Me.m_SyncFlag = ObjectSyncFlag.NoChange Then
            Me.m_SyncFlag = ObjectSyncFlag.Edit
        End If
        ' Assigned straight to the field, so CleanupString is skipped and the exact argument,
        ' Nothing included, is what Name and ToString return.
        m_Name = Name
        Me.Fields.Clear()
        Me.WireCollections()
        Me.Status = 1
        Me.FillTypes()

    End Sub


    ''' <summary>
    ''' Returns the raw stored name, which is Nothing if the object was built with New(Nothing).
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Name
    End Function

    ''' <summary>
    ''' Delegates by UserID. A Nothing user raises NullReferenceException before any lookup takes
    ''' place.
    ''' </summary>
    Public Function GetAppliedGroup(User As User) As Group
        Return Me.GetAppliedGroup(User.UserID)
    End Function

    ''' <summary>
    ''' Finds the parent Business object, lets it resolve the group for this user in this project,
    ''' caches the result for AppliedGroup and returns it. Without a Business parent it throws
    ''' Business_Object_Not_In_Parent_Tree and leaves the cache unchanged.
    ''' </summary>
    Public Function GetAppliedGroup(UserID As Long) As Group
        Dim bo As Business.BaseBusiness = Me.FindParent(FBEnumerations.ObjectType.Business)
        If bo Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Could not find Business Object"), bo)
        Else
            ' m_ObjectID identifies this project to the business object. Whatever comes back,
            ' including Nothing, replaces the cached group.
            Dim group As Group = bo.GetAppliedGroup(UserID, m_ObjectID)
            m_AppliedGroup = group
            Return group
        End If
    End Function

    ''' <summary>
    ''' Lets assembly code fill the AppliedGroup cache without a lookup, for example with a group
    ''' already resolved elsewhere.
    ''' </summary>
    Friend Sub SetAppliedGroup(groupToApply As Group)
        m_AppliedGroup = groupToApply
    End Sub

    ''' <summary>
    ''' Adding first lets Groups raise ItemAdded to Items_ItemAdded. Setting the flag afterwards
    ''' means the group ends up flagged Add whatever the Add call left on it.
    ''' </summary>
    Public Sub AddGroup(Group As Group)
        Me.Groups.Add(Group)
        Group.SyncFlag = ObjectSyncFlag.Add
    End Sub

    ''' <summary>
    ''' Only flags the group for deletion. It stays in Groups, and RemoveGroup does not check
    ''' whether it belongs to this project.
    ''' </summary>
    Public Sub RemoveGroup(Group As Group)
        Group.SyncFlag = ObjectSyncFlag.Delete
    End Sub

    ''' <summary>
    ''' Requires a Business parent, stamps the update time and user, reloads the project list and
    ''' rejects the save when another project already has this name. Only then does it run the base
    ''' save and return its Long result.
    ''' </summary>
    Public Overrides Function Save() As Long
        Dim bo As Business.BaseBusiness = Me.FindParent(FBEnumerations.ObjectType.Business)
        If bo Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Project is not associated with a Business object"), bo)
        Else
            ' These fields are stamped before the duplicate-name check, so a save that is rejected
            ' below still leaves LastUpdated and LastUpdatedBy changed on this instance.
            m_LastUpdated = Now
            m_LastUpdatedBy = bo.LoggedInUser.UserID
            ' Builds a project collection through the business object and fills it, so the name
            ' check runs against the projects that Fill loads and not against this instance alone.
            Dim pc As ProjectCollection = bo.MakeObjectItem("Projects", bo)
            pc.Fill()
            Dim p As Project = pc.FindProject(Me.Name)
            ' For example, if this project has ID 5 and is named Claims, and the lookup finds
            ' Claims with ID 5, the save proceeds. If it finds Claims with ID 9, the save throws
            ' Project_Name_Already_Exists. If no project has that name, the save proceeds.
            If p Is Nothing OrElse p.ProjectID = Me.ProjectID Then
                Return MyBase.Save
            Else
                Throw New FBException(FBEnumerations.ErrorCodes.Project_Name_Already_Exists, New Exception(Me.Name & " already exists."), bo)
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets ProjectID to ID on each child of twenty of the collections. Items_ItemAdded only stamps
    ''' the ID at the moment a child is added, so this call realigns children already held after the
    ''' ID changes. Children in collections not walked here keep the ID they were given when added.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
        For Each C As Batch In Me.Batches
            ' Assigning only on a mismatch avoids calling the child's ProjectID setter for
            ' children that already match.
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Box In Me.Boxes
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As ChecklistDef In Me.Checklist
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Divider In Me.Dividers
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Eform In Me.Eforms
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As EformProcess In Me.EformProcesses
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next

        For Each C As Field In Me.Fields
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        ' Each loop declares its element type, and For Each casts every item to it, so an item of
        ' any other type in one of these collections raises InvalidCastException.
        For Each C As Integration.Integration In Me.Integrations
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        ' Labels holds ProjectLabel items, the same type that Items_ItemAdded tests for.
        For Each C As ProjectLabel In Me.Labels
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Overlay In Me.Overlays
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Plugin In Me.Plugins
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Reason In Me.Reasons
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Route In Me.Routes
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Separator In Me.Separators
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Template In Me.Templates
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As Policy In Me.Policies
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As FileRelation In Me.FileRelations
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As FileCopyRelationship In Me.FileCopyRelationships
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As VisualReport In Me.VisualReports
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next
        For Each C As FormCategory In Me.FormCategories
            If Not C.ProjectID = ID Then C.ProjectID = ID
        Next

    End Sub


    ''' <summary>
    ''' Clearing first means a repeated call rebuilds the nine entries without duplicating them and
    ''' discards any changes callers made through Types. Other is added last.
    ''' </summary>
    Private Sub FillTypes()
        Me.m_Types.Clear()
        Me.m_Types.Add("Accounts Payable")
        Me.m_Types.Add("Accounts Receivable")
        Me.m_Types.Add("Collections")
        Me.m_Types.Add("Contracts Management")
        Me.m_Types.Add("HR")
        Me.m_Types.Add("Loan Processing")
        Me.m_Types.Add("Medical Records")
        Me.m_Types.Add("Student Records")
        Me.m_Types.Add("Other")
    End Sub

    ''' <summary>
    ''' Returns the project named by the first Cascade field whose related project can be found
    ''' among the logged-in user's projects. On a miss it reloads the list once and retries, and it
    ''' can also fill that project's fields. For example, with fields Text then Cascade, index 0 is
    ''' passed over and index 1 is looked up. If that project is still missing after the reload, the
    ''' method returns Nothing at once without checking later fields.
    ''' </summary>
    Public Function GetRelatedCascadeProject(populatefields As Boolean) As Project
        Dim Relatedproject As Project = Nothing
        Dim bo As Business.BaseBusiness = Me.FindParent(FBEnumerations.ObjectType.Business)
        If bo Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Could not find Business Object"), bo)
        Else
            If Not Me Is Nothing Then
                ' This project's fields are filled before the scan, so the search runs on the
                ' definitions Fill loads rather than on whatever the collection held before.
                Me.Fields.Fill()
                If Me.Fields.Count > 0 Then
                    ' The logged-in user's project list is wired to the business object before it
                    ' is searched or refilled.
                    bo.WireCollection(bo.LoggedInUser.Projects)
                    For i = 0 To Me.Fields.Count() - 1
                        ' Only Cascade fields are looked up. Other field types leave
                        ' Relatedproject unchanged and the loop moves on.
                        If Me.Fields(i).Type = FBEnumerations.FieldType.Cascade Then
                            Relatedproject = bo.LoggedInUser.Projects.FindProject(Me.Fields(i).RelatedProject)
                            If Relatedproject Is Nothing Then
                                ' On a miss it turns off the project filter's Cache, refills the
                                ' list and searches once more. Cache is not turned back on, so it
                                ' stays off for later users of that collection.
                                bo.LoggedInUser.Projects.Filter.Cache = False
                                bo.LoggedInUser.Projects.Fill()
                                Relatedproject = bo.LoggedInUser.Projects.FindProject(Me.Fields(i).RelatedProject)
                                If Relatedproject Is Nothing Then
                                    Return Nothing
                                End If
                            End If
                        End If

                        ' Stops at the first cascade field whose related project was found, so
                        ' later cascade fields are never consulted.
                        If Not Relatedproject Is Nothing Then Exit For

                    Next


                    bo.WireObject(Relatedproject)

                End If

                ' Fields of the related project are filled only on request, and only when one was
                ' found.
                If populatefields AndAlso Relatedproject IsNot Nothing Then
                    Relatedproject.Fields.Fill()
                End If

            End If

        End If


        ' Returns Nothing when this project has no fields or no Cascade field; otherwise it
        ' returns the project found.
        Return Relatedproject
    End Function

    ''' <summary>
    ''' Follows only the first entry of FileRelations. With relations A and B, only A's
    ''' RelatedProjectID is looked up. It uses the same miss, reload and retry steps as
    ''' GetRelatedCascadeProject and returns Nothing when there are no relations or the project is
    ''' still missing after the reload.
    ''' </summary>
    Public Function GetRelatedProject(populatefields As Boolean) As Project
        Dim Relatedproject As Project = Nothing
        Dim bo As Business.BaseBusiness = Me.FindParent(FBEnumerations.ObjectType.Business)
        If bo Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Could not find Business Object"), bo)
        Else
            If Not Me Is Nothing Then
                Me.FileRelations.Fill()
                If Me.FileRelations.Count > 0 Then
                    bo.WireCollection(bo.LoggedInUser.Projects)
                    ' The lookup goes by the relation's RelatedProjectID, whereas the cascade
                    ' variant passes the field's RelatedProject.
                    Relatedproject = bo.LoggedInUser.Projects.FindProject(Me.FileRelations(0).RelatedProjectID)
                    If Relatedproject Is Nothing Then
                        ' As in the cascade lookup, a miss switches Cache off on the user's
                        ' project filter and leaves it off after one refill.
                        bo.LoggedInUser.Projects.Filter.Cache = False
                        bo.LoggedInUser.Projects.Fill()
                        Relatedproject = bo.LoggedInUser.Projects.FindProject(Me.FileRelations(0).RelatedProjectID)
                        If Relatedproject Is Nothing Then
                            Return Nothing
                        End If
                    End If
                    ' The found project is wired to the business object before its fields are
                    ' optionally filled.
                    bo.WireObject(Relatedproject)

                    If populatefields Then
                        Relatedproject.Fields.Fill()
                    End If


                End If
            End If
        End If


        Return Relatedproject
    End Function
    ''' <summary>
    ''' Same first-relation lookup, but the caller supplies the business object. No parent search or
    ''' WireCollection of the user's projects takes place, so no Business-parent exception can
    ''' arise. A Nothing biz raises NullReferenceException once a relation exists.
    ''' </summary>
    Public Function GetRelatedProject(populateFields As Boolean, biz As Business.BaseBusiness) As Project
        Dim Relatedproject As Project = Nothing
        If Not Me Is Nothing Then
            Me.FileRelations.Fill()
            If Me.FileRelations.Count > 0 Then
                Relatedproject = biz.LoggedInUser.Projects.FindProject(Me.FileRelations(0).RelatedProjectID)
                If Relatedproject Is Nothing Then
                    biz.LoggedInUser.Projects.Filter.Cache = False
                    biz.LoggedInUser.Projects.Fill()
                    Relatedproject = biz.LoggedInUser.Projects.FindProject(Me.FileRelations(0).RelatedProjectID)
                    If Relatedproject Is Nothing Then
                        Return Nothing
                    End If
                End If
                biz.WireObject(Relatedproject)

                If populateFields Then
                    Relatedproject.Fields.Fill()
                End If
            End If
        End If


        Return Relatedproject
    End Function

    ''' <summary>
    ''' Returns 0 when there is no related project, otherwise that project's ProjectID. It goes
    ''' through the one-argument GetRelatedProject, so it fills FileRelations as a side effect and
    ''' throws when no Business parent exists.
    ''' </summary>
    Public Function GetRelatedProjectID() As Long
        Dim rp As Project = Me.GetRelatedProject(False)
        If rp Is Nothing Then
            Return 0
        Else
            Return rp.ProjectID
        End If
    End Function


    ''' <summary>
    ''' Handler for every wired collection's ItemAdded. It tests the new object against each type in
    ''' turn and sets ProjectID to m_ObjectID on the first match. An object matching none of the
    ''' listed types is left unchanged, and Cancel is never set, so this handler never blocks an
    ''' addition.
    ''' </summary>
    Private Sub Items_ItemAdded(NewObject As Base, ByRef Cancel As Boolean)
        If TypeOf NewObject Is Archive Then
            CType(NewObject, Archive).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Audit Then
            CType(NewObject, Audit).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Batch Then
            CType(NewObject, Batch).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Box Then
            CType(NewObject, Box).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Divider Then
            CType(NewObject, Divider).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is DocLocation Then
            CType(NewObject, DocLocation).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Eform Then
            CType(NewObject, Eform).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is EformProcess Then
            CType(NewObject, EformProcess).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Field Then
            CType(NewObject, Field).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is ChecklistDef Then
            CType(NewObject, ChecklistDef).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is File Then
            CType(NewObject, File).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Integration.Integration Then
            CType(NewObject, Integration.Integration).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is ProjectLabel Then
            CType(NewObject, ProjectLabel).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Plugin Then
            CType(NewObject, Plugin).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Overlay Then
            CType(NewObject, Overlay).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Reason Then
            CType(NewObject, Reason).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Route Then
            CType(NewObject, Route).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Separator Then
            CType(NewObject, Separator).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Template Then
            CType(NewObject, Template).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is Policy Then
            CType(NewObject, Policy).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is FileRelation Then
            CType(NewObject, FileRelation).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is VisualReport Then
            CType(NewObject, VisualReport).ProjectID = m_ObjectID
        ElseIf TypeOf NewObject Is FormCategory Then
            CType(NewObject, FormCategory).ProjectID = m_ObjectID
        End If
    End Sub
#End Region


End Class
