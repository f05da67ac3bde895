' Maps a SearchableData row of the ObdaTix model as an Entity Framework EntityObject. It holds a
' key, a required project id, and an optional server, database name, object id, scope type and
' search text. It sits on the many side of FK_SearchableData_Scopes, reached through Scope and
' ScopeReference, and on one side of SearchableDataGroups, reached through the Groups collection.
' Scalar writes go through ReportPropertyChanging, SetValidValue and ReportPropertyChanged in that
' order. The relationship members keep no fields and ask the RelationshipManager on each call.
Imports JalneVan
Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
    <Serializable()>
    <EdmEntityType(NamespaceName:="ObdaTix", Name:="SearchableData")>
    <DataContract(IsReference:=True)>
    Public Class SearchableData
        Inherits EntityObject

        Private _SearchableDataID As Integer
        Private _Server As String
        Private _DBName As String
        Private _FBObjectID As Nullable(Of Integer)
        Private _ScopeType As Nullable(Of Integer)
        Private _SearchText As String
        ''' <summary>
        ''' Non-nullable, so the factory takes it together with the key. A new object holds 0 here
        ''' until it is set.
        ''' </summary>
        Private _ProjectID As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' For example, CreateSearchableData(10, 2) yields key 10 and ProjectID 2. The five
        ''' nullable columns stay Nothing, and no Scope or Group is linked.
        ''' </summary>
        Public Shared Function CreateSearchableData(searchableDataID As Integer, projectID As Integer) As SearchableData
            Dim newSearchableData As SearchableData = New SearchableData()
            newSearchableData.SearchableDataID = searchableDataID
            newSearchableData.ProjectID = projectID
            Return newSearchableData
        End Function

        <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMember()>
        Public Property SearchableDataID() As Integer
            Get
                Return _SearchableDataID
            End Get
            Set(value As Integer)
                ' Only a different key raises change events. Assigning the current key, including
                ' 0 on a fresh object, does nothing.
                If _SearchableDataID <> value Then
                    ReportPropertyChanging("SearchableDataID")
                    _SearchableDataID = StructuralObject.SetValidValue(value, "SearchableDataID")
                    ReportPropertyChanged("SearchableDataID")
                End If
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property Server() As String
            Get
                Return _Server
            End Get
            Set(value As String)
                ReportPropertyChanging("Server")
                _Server = StructuralObject.SetValidValue(value, True, "Server")
                ReportPropertyChanged("Server")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property DBName() As String
            Get
                Return _DBName
            End Get
            Set(value As String)
                ReportPropertyChanging("DBName")
                _DBName = StructuralObject.SetValidValue(value, True, "DBName")
                ReportPropertyChanged("DBName")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property FBObjectID() As Nullable(Of Integer)
            Get
                Return _FBObjectID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("FBObjectID")
                _FBObjectID = StructuralObject.SetValidValue(value, "FBObjectID")
                ReportPropertyChanged("FBObjectID")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property ScopeType() As Nullable(Of Integer)
            Get
                Return _ScopeType
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("ScopeType")
                _ScopeType = StructuralObject.SetValidValue(value, "ScopeType")
                ReportPropertyChanged("ScopeType")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property SearchText() As String
            Get
                Return _SearchText
            End Get
            Set(value As String)
                ReportPropertyChanging("SearchText")
                ' True allows Nothing. SetValidValue here only checks for Nothing, so any string,
                ' empty or long, is kept as given.
                _SearchText = StructuralObject.SetValidValue(value, True, "SearchText")
                ReportPropertyChanged("SearchText")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMember()>
        Public Property ProjectID() As Integer
            Get
                Return _ProjectID
            End Get
            Set(value As Integer)
                ReportPropertyChanging("ProjectID")
                _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
                ReportPropertyChanged("ProjectID")
            End Set
        End Property

        <XmlIgnore()>
        <SoapIgnore()>
        <DataMember()>
        <EdmRelationshipNavigationProperty("ObdaTix", "FK_SearchableData_Scopes", "Scope")>
        Public Property Scope() As Scope
            Get
                ' Nothing while no scope is linked or loaded for this row.
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Scope)("ObdaTix.FK_SearchableData_Scopes", "Scope").Value
            End Get
            Set(value As Scope)
                ' Assigning Nothing removes the link to the scope. The ScopeReference setter, by
                ' contrast, ignores Nothing.
                DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Scope)("ObdaTix.FK_SearchableData_Scopes", "Scope").Value = value
            End Set
        End Property

        <Browsable(False)>
        <DataMember()>
        Public Property ScopeReference() As EntityReference(Of Scope)
            Get
                ' Returns the EntityReference itself, through which the scope can be loaded or its
                ' key read without touching Value.
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Scope)("ObdaTix.FK_SearchableData_Scopes", "Scope")
            End Get
            Set(value As EntityReference(Of Scope))
                If value IsNot Nothing Then
                    DirectCast(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Scope)("ObdaTix.FK_SearchableData_Scopes", "Scope", value)
                End If
            End Set
        End Property

        <XmlIgnore()>
        <SoapIgnore()>
        <DataMember()>
        <EdmRelationshipNavigationProperty("ObdaTix", "SearchableDataGroups", "Group")>
        Public Property Groups() As EntityCollection(Of Group)
            Get
                ' The relationship name SearchableDataGroups and the Group role must match the
                ' model's association, or the RelationshipManager cannot resolve the collection.
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Group)("ObdaTix.SearchableDataGroups", "Group")
            End Get
            Set(value As EntityCollection(Of Group))
                ' A Nothing value is ignored, so the groups cannot be detached through this
                ' setter.
                If value IsNot Nothing Then
                    DirectCast(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Group)("ObdaTix.SearchableDataGroups", "Group", value)
                End If
            End Set
        End Property
    End Class
End Namespace
