' Maps a SeparatorGroup row of the ObdaTix model as an Entity Framework EntityObject, with a
' required key and an optional separator name, group id and separator id. Group and GroupReference
' both read the single-group end of FK_SeparatorGroups_Groups from the RelationshipManager. One
' returns the Group itself and the other returns the EntityReference that holds it. Scalar setters
' report the change before and after writing the field, so the context tracks each assignment.
Imports JalneVan
Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
    <Serializable()>
    <EdmEntityType(NamespaceName:="ObdaTix", Name:="SeparatorGroup")>
    <DataContract(IsReference:=True)>
    Public Class SeparatorGroup
        Inherits EntityObject

        Private _SeparatorGroupID As Integer
        Private _SeparatorName As String
        Private _GroupID As Nullable(Of Integer)
        ''' <summary>
        ''' No navigation property in this class uses SeparatorID; it is kept only as a nullable
        ''' number.
        ''' </summary>
        Private _SeparatorID As Nullable(Of Integer)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' For example, CreateSeparatorGroup(3) returns key 3 and leaves SeparatorName, GroupID and
        ''' SeparatorID Nothing.
        ''' </summary>
        Public Shared Function CreateSeparatorGroup(separatorGroupID As Integer) As SeparatorGroup
            Dim newSeparatorGroup As SeparatorGroup = New SeparatorGroup()
            newSeparatorGroup.SeparatorGroupID = separatorGroupID
            Return newSeparatorGroup
        End Function

        <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMember()>
        Public Property SeparatorGroupID() As Integer
            Get
                Return _SeparatorGroupID
            End Get
            Set(value As Integer)
                ' The guard drops re-assignments of the current key, so they raise no change
                ' events.
                If _SeparatorGroupID <> value Then
                    ReportPropertyChanging("SeparatorGroupID")
                    _SeparatorGroupID = StructuralObject.SetValidValue(value, "SeparatorGroupID")
                    ReportPropertyChanged("SeparatorGroupID")
                End If
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property SeparatorName() As String
            Get
                Return _SeparatorName
            End Get
            Set(value As String)
                ReportPropertyChanging("SeparatorName")
                ' True lets the name be Nothing without SetValidValue rejecting it.
                _SeparatorName = StructuralObject.SetValidValue(value, True, "SeparatorName")
                ReportPropertyChanged("SeparatorName")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property GroupID() As Nullable(Of Integer)
            Get
                Return _GroupID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("GroupID")
                _GroupID = StructuralObject.SetValidValue(value, "GroupID")
                ReportPropertyChanged("GroupID")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property SeparatorID() As Nullable(Of Integer)
            Get
                Return _SeparatorID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("SeparatorID")
                _SeparatorID = StructuralObject.SetValidValue(value, "SeparatorID")
                ReportPropertyChanged("SeparatorID")
            End Set
        End Property

        <XmlIgnore()>
        <SoapIgnore()>
        <DataMember()>
        <EdmRelationshipNavigationProperty("ObdaTix", "FK_SeparatorGroups_Groups", "Group")>
        Public Property Group() As Group
            Get
                ' Returns Nothing while no group is linked or loaded.
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_SeparatorGroups_Groups", "Group").Value
            End Get
            Set(value As Group)
                ' Assigning Nothing through Value removes the link to the group.
                DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_SeparatorGroups_Groups", "Group").Value = value
            End Set
        End Property

        <Browsable(False)>
        <DataMember()>
        Public Property GroupReference() As EntityReference(Of Group)
            Get
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_SeparatorGroups_Groups", "Group")
            End Get
            Set(value As EntityReference(Of Group))
                ' Nothing is ignored. Only a non-null reference is passed to
                ' InitializeRelatedReference.
                If value IsNot Nothing Then
                    DirectCast(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Group)("ObdaTix.FK_SeparatorGroups_Groups", "Group", value)
                End If
            End Set
        End Property
    End Class
End Namespace
