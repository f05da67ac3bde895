Imports JalneVan
Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
'''<summary>
'''There are no comments for Group in the schema.
'''</summary>
<EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="Group"),
 Serializable(),
 DataContractAttribute(IsReference:=True)>
Public Class Group
    Inherits EntityObject

    #Region "Factory Method"

    '''<summary>
    '''Create a new Group object.
    '''</summary>
    '''<param name="groupID">Initial value of the GroupID property.</param>
    '''<param name="groupName">Initial value of the GroupName property.</param>
    '''<param name="entryRights">Initial value of the EntryRights property.</param>
    '''<param name="viewRights">Initial value of the ViewRights property.</param>
    '''<param name="massRights">Initial value of the MassRights property.</param>
    '''<param name="docRights">Initial value of the DocRights property.</param>
    '''<param name="docManageUnindexed">Initial value of the DocManageUnindexed property.</param>
    '''<param name="status">Initial value of the Status property.</param>
    '''<param name="docRecycle">Initial value of the DocRecycle property.</param>
    '''<param name="fileRecycle">Initial value of the FileRecycle property.</param>
    '''<param name="lastUpdated">Initial value of the LastUpdated property.</param>
    Public Shared Function CreateGroup(ByVal groupID As Integer, ByVal groupName As String, ByVal entryRights As Boolean, ByVal viewRights As Boolean, ByVal massRights As Boolean, ByVal docRights As Boolean, ByVal docManageUnindexed As Integer, ByVal status As Integer, ByVal docRecycle As Integer, ByVal fileRecycle As Integer, ByVal lastUpdated As Date) As Group
        Dim newGroup As New Group()
        newGroup.GroupID = groupID
        newGroup.GroupName = groupName
        newGroup.EntryRights = entryRights
        newGroup.ViewRights = viewRights
        newGroup.MassRights = massRights
        newGroup.DocRights = docRights
        newGroup.DocManageUnindexed = docManageUnindexed
        newGroup.Status = status
        newGroup.DocRecycle = docRecycle
        newGroup.FileRecycle = fileRecycle
        newGroup.LastUpdated = lastUpdated
        Return newGroup
    End Function

    #End Region

    #Region "Primitive Properties"

    '''<summary>
    '''There are no comments for GroupID in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property GroupID() As Integer
        Get
            Return _GroupID
        End Get
        Set(ByVal value As Integer)
            If _GroupID <> value Then
                ReportPropertyChanging("GroupID")
                _GroupID = StructuralObject.SetValidValue(value, "GroupID")
                ReportPropertyChanged("GroupID")
            End If
        End Set
    End Property
    Private _GroupID As Integer

    '''<summary>
    '''There are no comments for GroupName in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property GroupName() As String
        Get
            Return _GroupName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("GroupName")
            _GroupName = StructuralObject.SetValidValue(value, False, "GroupName")
            ReportPropertyChanged("GroupName")
        End Set
    End Property
    Private _GroupName As String

    '''<summary>
    '''There are no comments for EntryRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property EntryRights() As Boolean
        Get
            Return _EntryRights
        End Get
        Set(ByVal value As Boolean)
            ReportPropertyChanging("EntryRights")
            _EntryRights = StructuralObject.SetValidValue(value, "EntryRights")
            ReportPropertyChanged("EntryRights")
        End Set
    End Property
    Private _EntryRights As Boolean

    '''<summary>
    '''There are no comments for ViewRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property ViewRights() As Boolean
        Get
            Return _ViewRights
        End Get
        Set(ByVal value As Boolean)
            ReportPropertyChanging("ViewRights")
            _ViewRights = StructuralObject.SetValidValue(value, "ViewRights")
            ReportPropertyChanged("ViewRights")
        End Set
    End Property
    Private _ViewRights As Boolean

    '''<summary>
    '''There are no comments for MassRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property MassRights() As Boolean
        Get
            Return _MassRights
        End Get
        Set(ByVal value As Boolean)
            ReportPropertyChanging("MassRights")
            _MassRights = StructuralObject.SetValidValue(value, "MassRights")
            ReportPropertyChanged("MassRights")
        End Set
    End Property
    Private _MassRights As Boolean

    '''<summary>
    '''There are no comments for DocRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property DocRights() As Boolean
        Get
            Return _DocRights
        End Get
        Set(ByVal value As Boolean)
            ReportPropertyChanging("DocRights")
            _DocRights = StructuralObject.SetValidValue(value, "DocRights")
            ReportPropertyChanged("DocRights")
        End Set
    End Property
    Private _DocRights As Boolean

    '''<summary>
    '''There are no comments for NewToClip in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property NewToClip() As Nullable(Of Boolean)
        Get
            Return _NewToClip
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("NewToClip")
            _NewToClip = StructuralObject.SetValidValue(value, "NewToClip")
            ReportPropertyChanged("NewToClip")
        End Set
    End Property
    Private _NewToClip As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for NewToLabelManager in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property NewToLabelManager() As Nullable(Of Boolean)
        Get
            Return _NewToLabelManager
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("NewToLabelManager")
            _NewToLabelManager = StructuralObject.SetValidValue(value, "NewToLabelManager")
            ReportPropertyChanged("NewToLabelManager")
        End Set
    End Property
    Private _NewToLabelManager As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for DocSendRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocSendRights() As Nullable(Of Boolean)
        Get
            Return _DocSendRights
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("DocSendRights")
            _DocSendRights = StructuralObject.SetValidValue(value, "DocSendRights")
            ReportPropertyChanged("DocSendRights")
        End Set
    End Property
    Private _DocSendRights As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for Reporting in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Reporting() As Nullable(Of Boolean)
        Get
            Return _Reporting
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("Reporting")
            _Reporting = StructuralObject.SetValidValue(value, "Reporting")
            ReportPropertyChanged("Reporting")
        End Set
    End Property
    Private _Reporting As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for DocEdit in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocEdit() As Nullable(Of Boolean)
        Get
            Return _DocEdit
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("DocEdit")
            _DocEdit = StructuralObject.SetValidValue(value, "DocEdit")
            ReportPropertyChanged("DocEdit")
        End Set
    End Property
    Private _DocEdit As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for AllowTemporaryAnnotations in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property AllowTemporaryAnnotations() As Nullable(Of Boolean)
        Get
            Return _AllowTemporaryAnnotations
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("AllowTemporaryAnnotations")
            _AllowTemporaryAnnotations = StructuralObject.SetValidValue(value, "AllowTemporaryAnnotations")
            ReportPropertyChanged("AllowTemporaryAnnotations")
        End Set
    End Property
    Private _AllowTemporaryAnnotations As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for DMRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DMRights() As Nullable(Of Boolean)
        Get
            Return _DMRights
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("DMRights")
            _DMRights = StructuralObject.SetValidValue(value, "DMRights")
            ReportPropertyChanged("DMRights")
        End Set
    End Property
    Private _DMRights As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for EditRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property EditRights() As Nullable(Of Boolean)
        Get
            Return _EditRights
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("EditRights")
            _EditRights = StructuralObject.SetValidValue(value, "EditRights")
            ReportPropertyChanged("EditRights")
        End Set
    End Property
    Private _EditRights As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for DeleteRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DeleteRights() As Nullable(Of Boolean)
        Get
            Return _DeleteRights
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("DeleteRights")
            _DeleteRights = StructuralObject.SetValidValue(value, "DeleteRights")
            ReportPropertyChanged("DeleteRights")
        End Set
    End Property
    Private _DeleteRights As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for AddAndSaveAnnotations in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property AddAndSaveAnnotations() As Nullable(Of Boolean)
        Get
            Return _AddAndSaveAnnotations
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("AddAndSaveAnnotations")
            _AddAndSaveAnnotations = StructuralObject.SetValidValue(value, "AddAndSaveAnnotations")
            ReportPropertyChanged("AddAndSaveAnnotations")
        End Set
    End Property
    Private _AddAndSaveAnnotations As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for DocPrintRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocPrintRights() As Nullable(Of Boolean)
        Get
            Return _DocPrintRights
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("DocPrintRights")
            _DocPrintRights = StructuralObject.SetValidValue(value, "DocPrintRights")
            ReportPropertyChanged("DocPrintRights")
        End Set
    End Property
    Private _DocPrintRights As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for DocExportRights in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocExportRights() As Nullable(Of Boolean)
        Get
            Return _DocExportRights
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("DocExportRights")
            _DocExportRights = StructuralObject.SetValidValue(value, "DocExportRights")
            ReportPropertyChanged("DocExportRights")
        End Set
    End Property
    Private _DocExportRights As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for WorkFlowMgr in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property WorkFlowMgr() As Nullable(Of Boolean)
        Get
            Return _WorkFlowMgr
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("WorkFlowMgr")
            _WorkFlowMgr = StructuralObject.SetValidValue(value, "WorkFlowMgr")
            ReportPropertyChanged("WorkFlowMgr")
        End Set
    End Property
    Private _WorkFlowMgr As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for ProjectAdmin in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property ProjectAdmin() As Nullable(Of Integer)
        Get
            Return _ProjectAdmin
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("ProjectAdmin")
            _ProjectAdmin = StructuralObject.SetValidValue(value, "ProjectAdmin")
            ReportPropertyChanged("ProjectAdmin")
        End Set
    End Property
    Private _ProjectAdmin As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for Tracking in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Tracking() As Nullable(Of Boolean)
        Get
            Return _Tracking
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("Tracking")
            _Tracking = StructuralObject.SetValidValue(value, "Tracking")
            ReportPropertyChanged("Tracking")
        End Set
    End Property
    Private _Tracking As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for DocDelete in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocDelete() As Nullable(Of Boolean)
        Get
            Return _DocDelete
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("DocDelete")
            _DocDelete = StructuralObject.SetValidValue(value, "DocDelete")
            ReportPropertyChanged("DocDelete")
        End Set
    End Property
    Private _DocDelete As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for IntKit in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property IntKit() As Nullable(Of Integer)
        Get
            Return _IntKit
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("IntKit")
            _IntKit = StructuralObject.SetValidValue(value, "IntKit")
            ReportPropertyChanged("IntKit")
        End Set
    End Property
    Private _IntKit As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for ShowHideAnnotations in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property ShowHideAnnotations() As Nullable(Of Boolean)
        Get
            Return _ShowHideAnnotations
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("ShowHideAnnotations")
            _ShowHideAnnotations = StructuralObject.SetValidValue(value, "ShowHideAnnotations")
            ReportPropertyChanged("ShowHideAnnotations")
        End Set
    End Property
    Private _ShowHideAnnotations As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for ReportingWF in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property ReportingWF() As Nullable(Of Boolean)
        Get
            Return _ReportingWF
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("ReportingWF")
            _ReportingWF = StructuralObject.SetValidValue(value, "ReportingWF")
            ReportPropertyChanged("ReportingWF")
        End Set
    End Property
    Private _ReportingWF As Nullable(Of Boolean)

    '''<summary>
    '''There are no comments for WFInit in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property WFInit() As Nullable(Of Integer)
        Get
            Return _WFInit
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("WFInit")
            _WFInit = StructuralObject.SetValidValue(value, "WFInit")
            ReportPropertyChanged("WFInit")
        End Set
    End Property
    Private _WFInit As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for DocSign in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocSign() As Nullable(Of Integer)
        Get
            Return _DocSign
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("DocSign")
            _DocSign = StructuralObject.SetValidValue(value, "DocSign")
            ReportPropertyChanged("DocSign")
        End Set
    End Property
    Private _DocSign As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for ImageEdit in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property ImageEdit() As Nullable(Of Integer)
        Get
            Return _ImageEdit
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("ImageEdit")
            _ImageEdit = StructuralObject.SetValidValue(value, "ImageEdit")
            ReportPropertyChanged("ImageEdit")
        End Set
    End Property
    Private _ImageEdit As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for DocSecure in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocSecure() As Nullable(Of Integer)
        Get
            Return _DocSecure
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("DocSecure")
            _DocSecure = StructuralObject.SetValidValue(value, "DocSecure")
            ReportPropertyChanged("DocSecure")
        End Set
    End Property
    Private _DocSecure As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for Transfer in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Transfer() As Nullable(Of Integer)
        Get
            Return _Transfer
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("Transfer")
            _Transfer = StructuralObject.SetValidValue(value, "Transfer")
            ReportPropertyChanged("Transfer")
        End Set
    End Property
    Private _Transfer As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for DocUnSecure in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocUnSecure() As Nullable(Of Integer)
        Get
            Return _DocUnSecure
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("DocUnSecure")
            _DocUnSecure = StructuralObject.SetValidValue(value, "DocUnSecure")
            ReportPropertyChanged("DocUnSecure")
        End Set
    End Property
    Private _DocUnSecure As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for DocSecureView in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocSecureView() As Nullable(Of Integer)
        Get
            Return _DocSecureView
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("DocSecureView")
            _DocSecureView = StructuralObject.SetValidValue(value, "DocSecureView")
            ReportPropertyChanged("DocSecureView")
        End Set
    End Property
    Private _DocSecureView As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for DocEditOCR in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property DocEditOCR() As Nullable(Of Integer)
        Get
            Return _DocEditOCR
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("DocEditOCR")
            _DocEditOCR = StructuralObject.SetValidValue(value, "DocEditOCR")
            ReportPropertyChanged("DocEditOCR")
        End Set
    End Property
    Private _DocEditOCR As Nullable(Of Integer)

    '''<summary>
    '''There are no comments for DocManageUnindexed in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property DocManageUnindexed() As Integer
        Get
            Return _DocManageUnindexed
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("DocManageUnindexed")
            _DocManageUnindexed = StructuralObject.SetValidValue(value, "DocManageUnindexed")
            ReportPropertyChanged("DocManageUnindexed")
        End Set
    End Property
    Private _DocManageUnindexed As Integer

    '''<summary>
    '''There are no comments for Status in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property Status() As Integer
        Get
            Return _Status
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("Status")
            _Status = StructuralObject.SetValidValue(value, "Status")
            ReportPropertyChanged("Status")
        End Set
    End Property
    Private _Status As Integer

    '''<summary>
    '''There are no comments for DocRecycle in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property DocRecycle() As Integer
        Get
            Return _DocRecycle
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("DocRecycle")
            _DocRecycle = StructuralObject.SetValidValue(value, "DocRecycle")
            ReportPropertyChanged("DocRecycle")
        End Set
    End Property
    Private _DocRecycle As Integer

    '''<summary>
    '''There are no comments for FileRecycle in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property FileRecycle() As Integer
        Get
            Return _FileRecycle
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("FileRecycle")
            _FileRecycle = StructuralObject.SetValidValue(value, "FileRecycle")
            ReportPropertyChanged("FileRecycle")
        End Set
    End Property
    Private _FileRecycle As Integer

    '''<summary>
    '''There are no comments for LastUpdated in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal value As Date)
            ReportPropertyChanging("LastUpdated")
            _LastUpdated = StructuralObject.SetValidValue(value, "LastUpdated")
            ReportPropertyChanged("LastUpdated")
        End Set
    End Property
    Private _LastUpdated As Date

    '''<summary>
    '''There are no comments for LastUpdatedBy in the schema.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property LastUpdatedBy() As String
        Get
            Return _LastUpdatedBy
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("LastUpdatedBy")
            _LastUpdatedBy = StructuralObject.SetValidValue(value, True, "LastUpdatedBy")
            ReportPropertyChanged("LastUpdatedBy")
        End Set
    End Property
    Private _LastUpdatedBy As String

    #End Region

    #Region "Navigation Properties"

    '''<summary>
    '''There are no comments for FK_GroupUsers_Groups in the schema.
    '''</summary>
    <XmlIgnoreAttribute(),
     SoapIgnoreAttribute(),
     DataMemberAttribute(),
     EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_GroupUsers_Groups", "GroupUser")>
    Public Property GroupUsers() As EntityCollection(Of GroupUser)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of GroupUser)("ObdaTix.FK_GroupUsers_Groups", "GroupUser")
        End Get
        Set(ByVal value As EntityCollection(Of GroupUser))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of GroupUser)("ObdaTix.FK_GroupUsers_Groups", "GroupUser", value)
            End If
        End Set
    End Property

    '''<summary>
    '''There are no comments for FK_DividerGroups_Groups in the schema.
    '''</summary>
    <XmlIgnoreAttribute(),
     SoapIgnoreAttribute(),
     DataMemberAttribute(),
     EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_DividerGroups_Groups", "DividerGroup")>
    Public Property DividerGroups() As EntityCollection(Of DividerGroup)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of DividerGroup)("ObdaTix.FK_DividerGroups_Groups", "DividerGroup")
        End Get
        Set(ByVal value As EntityCollection(Of DividerGroup))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of DividerGroup)("ObdaTix.FK_DividerGroups_Groups", "DividerGroup", value)
            End If
        End Set
    End Property

    '''<summary>
    '''There are no comments for FK_FieldGroups_Groups in the schema.
    '''</summary>
    <XmlIgnoreAttribute(),
     SoapIgnoreAttribute(),
     DataMemberAttribute(),
     EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_FieldGroups_Groups", "FieldGroup")>
    Public Property FieldGroups() As EntityCollection(Of FieldGroup)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of FieldGroup)("ObdaTix.FK_FieldGroups_Groups", "FieldGroup")
        End Get
        Set(ByVal value As EntityCollection(Of FieldGroup))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of FieldGroup)("ObdaTix.FK_FieldGroups_Groups", "FieldGroup", value)
            End If
        End Set
    End Property

    '''<summary>
    '''There are no comments for FK_IndexGroups_Groups in the schema.
    '''</summary>
    <XmlIgnoreAttribute(),
     SoapIgnoreAttribute(),
     DataMemberAttribute(),
     EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_IndexGroups_Groups", "IndexGroup")>
    Public Property IndexGroups() As EntityCollection(Of IndexGroup)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of IndexGroup)("ObdaTix.FK_IndexGroups_Groups", "IndexGroup")
        End Get
        Set(ByVal value As EntityCollection(Of IndexGroup))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of IndexGroup)("ObdaTix.FK_IndexGroups_Groups", "IndexGroup", value)
            End If
        End Set
    End Property

    '''<summary>
    '''There are no comments for FK_SeparatorGroups_Groups in the schema.
    '''</summary>
    <XmlIgnoreAttribute(),
     SoapIgnoreAttribute(),
     DataMemberAttribute(),
     EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_SeparatorGroups_Groups", "SeparatorGroup")>
    Public Property SeparatorGroups() As EntityCollection(Of SeparatorGroup)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of SeparatorGroup)("ObdaTix.FK_SeparatorGroups_Groups", "SeparatorGroup")
        End Get
        Set(ByVal value As EntityCollection(Of SeparatorGroup))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of SeparatorGroup)("ObdaTix.FK_SeparatorGroups_Groups", "SeparatorGroup", value)
            End If
        End Set
    End Property

    '''<summary>
    '''There are no comments for ProjectGroups in the schema.
    '''</summary>
    <XmlIgnoreAttribute(),
     SoapIgnoreAttribute(),
     DataMemberAttribute(),
     EdmRelationshipNavigationPropertyAttribute("ObdaTix", "ProjectGroups", "Project")>
    Public Property Projects() As EntityCollection(Of Project)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Project)("ObdaTix.ProjectGroups", "Project")
        End Get
        Set(ByVal value As EntityCollection(Of Project))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Project)("ObdaTix.ProjectGroups", "Project", value)
            End If
        End Set
    End Property

    '''<summary>
    '''There are no comments for SearchableDataGroups in the schema.
    '''</summary>
    <XmlIgnoreAttribute(),
     SoapIgnoreAttribute(),
     DataMemberAttribute(),
     EdmRelationshipNavigationPropertyAttribute("ObdaTix", "SearchableDataGroups", "SearchableData")>
    Public Property SearchableDatas() As EntityCollection(Of SearchableData)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of SearchableData)("ObdaTix.SearchableDataGroups", "SearchableData")
        End Get
        Set(ByVal value As EntityCollection(Of SearchableData))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of SearchableData)("ObdaTix.SearchableDataGroups", "SearchableData", value)
            End If
        End Set
    End Property

    #End Region

End Class

End Namespace
