Imports JalneVan
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Data.EntityClient
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Namespace Global.ObdaTix
    
    <Serializable(),  _
     EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="GroupUser"),  _
     DataContractAttribute(IsReference:=True)>  _
    Public Class GroupUser
        Inherits EntityObject
        
        Public Shared Function CreateGroupUser(ByVal groupID As Integer, ByVal userID As Integer) As GroupUser
            Dim newGroupUser As GroupUser = New GroupUser()
            newGroupUser.GroupID = groupID
            newGroupUser.UserID = userID
            Return newGroupUser
        End Function
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property GroupID() As Integer
            Get
                Return Me._GroupID
            End Get
            Set
                If (Me._GroupID <> value) Then
                    Me.ReportPropertyChanging("GroupID")
                    Me._GroupID = StructuralObject.SetValidValue(value, "GroupID")
                    Me.ReportPropertyChanged("GroupID")
                End If
            End Set
        End Property
        Private _GroupID As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property UserID() As Integer
            Get
                Return Me._UserID
            End Get
            Set
                If (Me._UserID <> value) Then
                    Me.ReportPropertyChanging("UserID")
                    Me._UserID = StructuralObject.SetValidValue(value, "UserID")
                    Me.ReportPropertyChanged("UserID")
                End If
            End Set
        End Property
        Private _UserID As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Admin() As Nullable(Of Integer)
            Get
                Return Me._Admin
            End Get
            Set
                Me.ReportPropertyChanging("Admin")
                Me._Admin = StructuralObject.SetValidValue(value, "Admin")
                Me.ReportPropertyChanged("Admin")
            End Set
        End Property
        Private _Admin As Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property UserRights() As Nullable(Of Integer)
            Get
                Return Me._UserRights
            End Get
            Set
                Me.ReportPropertyChanging("UserRights")
                Me._UserRights = StructuralObject.SetValidValue(value, "UserRights")
                Me.ReportPropertyChanged("UserRights")
            End Set
        End Property
        Private _UserRights As Nullable(Of Integer)
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_GroupUsers_Groups", "Group")>  _
        Public Property Group() As Group
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_GroupUsers_Groups", "Group").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_GroupUsers_Groups", "Group").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property GroupReference() As EntityReference(Of Group)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_GroupUsers_Groups", "Group")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Group)("ObdaTix.FK_GroupUsers_Groups", "Group", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_GroupUsers_Users", "User")>  _
        Public Property User() As User
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of User)("ObdaTix.FK_GroupUsers_Users", "User").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of User)("ObdaTix.FK_GroupUsers_Users", "User").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property UserReference() As EntityReference(Of User)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of User)("ObdaTix.FK_GroupUsers_Users", "User")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of User)("ObdaTix.FK_GroupUsers_Users", "User", value)
                End If
            End Set
        End Property
    End Class
    
    <Serializable(),  _
     EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="IndexGroup"),  _
     DataContractAttribute(IsReference:=True)>  _
    Public Class IndexGroup
        Inherits EntityObject
        
        Public Shared Function CreateIndexGroup(ByVal indexGroupID As Integer) As IndexGroup
            Dim newIndexGroup As IndexGroup = New IndexGroup()
            newIndexGroup.IndexGroupID = indexGroupID
            Return newIndexGroup
        End Function
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property IndexGroupID() As Integer
            Get
                Return Me._IndexGroupID
            End Get
            Set
                If (Me._IndexGroupID <> value) Then
                    Me.ReportPropertyChanging("IndexGroupID")
                    Me._IndexGroupID = StructuralObject.SetValidValue(value, "IndexGroupID")
                    Me.ReportPropertyChanged("IndexGroupID")
                End If
            End Set
        End Property
        Private _IndexGroupID As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property GroupID() As Nullable(Of Integer)
            Get
                Return Me._GroupID
            End Get
            Set
                Me.ReportPropertyChanging("GroupID")
                Me._GroupID = StructuralObject.SetValidValue(value, "GroupID")
                Me.ReportPropertyChanged("GroupID")
            End Set
        End Property
        Private _GroupID As Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ProjectID() As Nullable(Of Integer)
            Get
                Return Me._ProjectID
            End Get
            Set
                Me.ReportPropertyChanging("ProjectID")
                Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        Private _ProjectID As Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Indexes() As String
            Get
                Return Me._Indexes
            End Get
            Set
                Me.ReportPropertyChanging("Indexes")
                Me._Indexes = StructuralObject.SetValidValue(value, true, "Indexes")
                Me.ReportPropertyChanged("Indexes")
            End Set
        End Property
        Private _Indexes As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property FieldNumber() As Nullable(Of Integer)
            Get
                Return Me._FieldNumber
            End Get
            Set
                Me.ReportPropertyChanging("FieldNumber")
                Me._FieldNumber = StructuralObject.SetValidValue(value, "FieldNumber")
                Me.ReportPropertyChanged("FieldNumber")
            End Set
        End Property
        Private _FieldNumber As Nullable(Of Integer)
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_IndexGroups_Groups", "Group")>  _
        Public Property Group() As Group
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_IndexGroups_Groups", "Group").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_IndexGroups_Groups", "Group").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property GroupReference() As EntityReference(Of Group)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_IndexGroups_Groups", "Group")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Group)("ObdaTix.FK_IndexGroups_Groups", "Group", value)
                End If
            End Set
        End Property
    End Class
    
    <Serializable(),  _
     EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="ObjectType"),  _
     DataContractAttribute(IsReference:=True)>  _
    Public Class ObjectType
        Inherits EntityObject
        
        Public Shared Function CreateObjectType(ByVal objectTypeNumber As Integer) As ObjectType
            Dim newObjectType As ObjectType = New ObjectType()
            newObjectType.ObjectTypeNumber = objectTypeNumber
            Return newObjectType
        End Function
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ObjectTypeNumber() As Integer
            Get
                Return Me._ObjectTypeNumber
            End Get
            Set
                If (Me._ObjectTypeNumber <> value) Then
                    Me.ReportPropertyChanging("ObjectTypeNumber")
                    Me._ObjectTypeNumber = StructuralObject.SetValidValue(value, "ObjectTypeNumber")
                    Me.ReportPropertyChanged("ObjectTypeNumber")
                End If
            End Set
        End Property
        Private _ObjectTypeNumber As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ObjectDescription() As String
            Get
                Return Me._ObjectDescription
            End Get
            Set
                Me.ReportPropertyChanging("ObjectDescription")
                Me._ObjectDescription = StructuralObject.SetValidValue(value, true, "ObjectDescription")
                Me.ReportPropertyChanged("ObjectDescription")
            End Set
        End Property
        Private _ObjectDescription As String
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_Scopes_ObjectTypes", "Scope")>  _
        Public Property Scopes() As EntityCollection(Of Scope)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Scope)("ObdaTix.FK_Scopes_ObjectTypes", "Scope")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Scope)("ObdaTix.FK_Scopes_ObjectTypes", "Scope", value)
                End If
            End Set
        End Property
    End Class
    
End Namespace
