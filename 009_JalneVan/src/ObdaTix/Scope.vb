' Gives each Scope an integer key, an optional name, an optional object type number and an
' optional active flag, all held in fields and written through the change-reporting calls. Two
' relationships hang off it. ObjectType1 and ObjectType1Reference point to a single ObjectType
' over FK_Scopes_ObjectTypes. SearchableDatas holds the rows of FK_SearchableData_Scopes, whose
' other end is SearchableData.Scope. Neither relationship is stored in a field; both are fetched
' from the RelationshipManager on every access.
Imports JalneVan
Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
    ''' <summary>
    ''' Maps the Scope entity of the ObdaTix model. DataContract with IsReference keeps shared and
    ''' circular links as references when DataContractSerializer writes them.
    ''' </summary>
    <Serializable()>
    <EdmEntityType(NamespaceName:="ObdaTix", Name:="Scope")>
    <DataContract(IsReference:=True)>
    Public Class Scope
        Inherits EntityObject

        Private _ScopeID As Integer
        Private _ScopeName As String
        ''' <summary>
        ''' The scalar column takes the name ObjectType. A class cannot have two members with that
        ''' name, so the navigation to the ObjectType entity is called ObjectType1.
        ''' </summary>
        Private _ObjectType As Nullable(Of Integer)
        ''' <summary>
        ''' Three states are possible: True, False, or Nothing when the column holds no value.
        ''' </summary>
        Private _Active As Nullable(Of Boolean)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only the key is required. For example, CreateScope(4) returns a scope with key 4 and
        ''' with ScopeName, ObjectType and Active all Nothing.
        ''' </summary>
        Public Shared Function CreateScope(scopeID As Integer) As Scope
            Dim newScope As Scope = New Scope()
            newScope.ScopeID = scopeID
            Return newScope
        End Function

        <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMember()>
        Public Property ScopeID() As Integer
            Get
                Return _ScopeID
            End Get
            Set(value As Integer)
                ' Re-assigning the same key skips both notifications. Other setters here report
                ' every write.
                If _ScopeID <> value Then
                    ReportPropertyChanging("ScopeID")
                    _ScopeID = StructuralObject.SetValidValue(value, "ScopeID")
                    ReportPropertyChanged("ScopeID")
                End If
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property ScopeName() As String
            Get
                Return _ScopeName
            End Get
            Set(value As String)
                ReportPropertyChanging("ScopeName")
                _ScopeName = StructuralObject.SetValidValue(value, True, "ScopeName")
                ReportPropertyChanged("ScopeName")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property ObjectType() As Nullable(Of Integer)
            Get
                Return _ObjectType
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("ObjectType")
                _ObjectType = StructuralObject.SetValidValue(value, "ObjectType")
                ReportPropertyChanged("ObjectType")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property Active() As Nullable(Of Boolean)
            Get
                Return _Active
            End Get
            Set(value As Nullable(Of Boolean))
                ReportPropertyChanging("Active")
                _Active = StructuralObject.SetValidValue(value, "Active")
                ReportPropertyChanged("Active")
            End Set
        End Property

        <XmlIgnore()>
        <SoapIgnore()>
        <DataMember()>
        <EdmRelationshipNavigationProperty("ObdaTix", "FK_Scopes_ObjectTypes", "ObjectType")>
        Public Property ObjectType1() As ObjectType
            Get
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ObjectType)("ObdaTix.FK_Scopes_ObjectTypes", "ObjectType").Value
            End Get
            Set(value As ObjectType)
                ' Assigning Nothing through Value removes the link to the ObjectType entity.
                DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ObjectType)("ObdaTix.FK_Scopes_ObjectTypes", "ObjectType").Value = value
            End Set
        End Property

        <Browsable(False)>
        <DataMember()>
        Public Property ObjectType1Reference() As EntityReference(Of ObjectType)
            Get
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ObjectType)("ObdaTix.FK_Scopes_ObjectTypes", "ObjectType")
            End Get
            Set(value As EntityReference(Of ObjectType))
                ' Nothing is ignored, so this setter never clears the link. It only initializes
                ' the reference from a non-null value.
                If value IsNot Nothing Then
                    DirectCast(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ObjectType)("ObdaTix.FK_Scopes_ObjectTypes", "ObjectType", value)
                End If
            End Set
        End Property

        <XmlIgnore()>
        <SoapIgnore()>
        <DataMember()>
        <EdmRelationshipNavigationProperty("ObdaTix", "FK_SearchableData_Scopes", "SearchableData")>
        Public Property SearchableDatas() As EntityCollection(Of SearchableData)
            Get
                ' Uses the same relationship name that SearchableData.Scope uses, with the
                ' SearchableData role, so both ends describe one association.
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of SearchableData)("ObdaTix.FK_SearchableData_Scopes", "SearchableData")
            End Get
            Set(value As EntityCollection(Of SearchableData))
                ' Nothing is ignored here, as in the other navigation setters of this model.
                If value IsNot Nothing Then
                    DirectCast(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of SearchableData)("ObdaTix.FK_SearchableData_Scopes", "SearchableData", value)
                End If
            End Set
        End Property
    End Class
End Namespace
