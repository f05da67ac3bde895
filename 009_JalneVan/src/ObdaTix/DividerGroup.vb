' Defines an Entity Framework entity that pairs a divider name with a group, keyed by the two
' together, with an optional divider ID and a many-to-one link to Group. The factory fills the
' three non-nullable scalars. The setters report each change to the object context around the
' write, and the Group navigation reads and writes through the RelationshipManager.
Imports JalneVan
Imports System.Data.Objects.DataClasses
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
<EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="DividerGroup")>
<Serializable()>
<DataContract(IsReference:=true)>
Public Class DividerGroup
    Inherits EntityObject

    #Region "Factory Method"

    '''<summary>
    ''' Create a new DividerGroup object.
    ''' </summary>
    ''' <param name="dividerGroupID">Initial value of the DividerGroupID property.</param>
    ''' <param name="dividerName">Initial value of the DividerName property.</param>
    ''' <param name="groupID">Initial value of the GroupID property.</param>
    Public Shared Function CreateDividerGroup(ByVal dividerGroupID As Integer, ByVal dividerName As String, ByVal groupID As Integer) As DividerGroup
        ' DividerID is not a parameter and starts as Nothing. DividerGroupID is set here but is
        ' not part of the key, so two objects with equal DividerName and GroupID share an identity
        ' whatever their DividerGroupID.
        Dim newDividerGroup As New DividerGroup
        newDividerGroup.DividerGroupID = dividerGroupID
        newDividerGroup.DividerName = dividerName
        newDividerGroup.GroupID = groupID
        Return newDividerGroup
    End Function

    #End Region

    #Region "Primitive Properties"

    ''' <summary>
    ''' Not a key member despite its name, so this setter has no equality guard and reports a change
    ''' on every assignment.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>
    <DataMember()>
    Public Property DividerGroupID() As Integer
        Get
            Return Me._DividerGroupID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DividerGroupID")
            Me._DividerGroupID = StructuralObject.SetValidValue(value, "DividerGroupID")
            Me.ReportPropertyChanged("DividerGroupID")
        End Set
    End Property
    Private _DividerGroupID As Integer

    ''' <summary>
    ''' DividerName and GroupID together form the composite key. Both setters skip the notifications
    ''' when the value is unchanged, so re-assigning the current key to a tracked entity raises no
    ''' change.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)>
    <DataMember()>
    Public Property DividerName() As String
        Get
            Return Me._DividerName
        End Get
        Set(ByVal value As String)
            If (Me._DividerName <> value) Then
                Me.ReportPropertyChanging("DividerName")
                ' False tells SetValidValue that Nothing is not allowed, matching
                ' IsNullable:=false on this key member.
                Me._DividerName = StructuralObject.SetValidValue(value, false, "DividerName")
                Me.ReportPropertyChanged("DividerName")
            End If
        End Set
    End Property
    Private _DividerName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)>
    <DataMember()>
    Public Property GroupID() As Integer
        Get
            Return Me._GroupID
        End Get
        Set(ByVal value As Integer)
            If Not (Me._GroupID = value) Then
                Me.ReportPropertyChanging("GroupID")
                Me._GroupID = StructuralObject.SetValidValue(value, "GroupID")
                Me.ReportPropertyChanged("GroupID")
            End If
        End Set
    End Property
    Private _GroupID As Integer

    ''' <summary>
    ''' Optional; Nothing is a valid value and is what the factory leaves in place.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>
    <DataMember()>
    Public Property DividerID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._DividerID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("DividerID")
            Me._DividerID = StructuralObject.SetValidValue(value, "DividerID")
            Me.ReportPropertyChanged("DividerID")
        End Set
    End Property
    Private _DividerID As Global.System.Nullable(Of Integer)

    #End Region

    #Region "Navigation Properties"

    <XmlIgnore()>
    <SoapIgnore()>
    <DataMember()>
    <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_DividerGroups_Groups", "Group")>
    Public Property Group() As Group
        Get
            ' The association and role strings must match the model. Value is Nothing when no
            ' Group is loaded or attached, and assigning Nothing removes the link.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_DividerGroups_Groups", "Group").Value
        End Get
        Set(ByVal value As Group)
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_DividerGroups_Groups", "Group").Value = value
        End Set
    End Property
    <BrowsableAttribute(false)>
    <DataMember()>
    Public Property GroupReference() As EntityReference(Of Group)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Group)("ObdaTix.FK_DividerGroups_Groups", "Group")
        End Get
        Set(ByVal value As EntityReference(Of Group))
            ' A Nothing reference is ignored. A non-Nothing one is installed as this entity's end
            ' of the association, as a deserializer does when restoring the object.
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Group)("ObdaTix.FK_DividerGroups_Groups", "Group", value)
            End If
        End Set
    End Property

    #End Region

End Class
End Namespace
