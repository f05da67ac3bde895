Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

Namespace Global.ObdaTix
    ''' <summary>
    ''' A routed document (the entity set DocumentRoutes): the document a route carries and the
    ''' automation events raised on it reach it through their relationships.
    ''' </summary>
    <Serializable()>
    <EdmEntityType(NamespaceName:="ObdaTix", Name:="DocumentRoute")>
    <DataContract(IsReference:=True)>
    Public Class DocumentRoute
        Inherits EntityObject

        Private _DocumentRouteID As Integer

        <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMember()>
        Public Property DocumentRouteID() As Integer
            Get
                Return _DocumentRouteID
            End Get
            Set(value As Integer)
                If _DocumentRouteID <> value Then
                    ReportPropertyChanging("DocumentRouteID")
                    _DocumentRouteID = StructuralObject.SetValidValue(value, "DocumentRouteID")
                    ReportPropertyChanged("DocumentRouteID")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Links a field to a user group (the entity set FieldGroups), as SeparatorGroup does for separators.
    ''' </summary>
    <Serializable()>
    <EdmEntityType(NamespaceName:="ObdaTix", Name:="FieldGroup")>
    <DataContract(IsReference:=True)>
    Public Class FieldGroup
        Inherits EntityObject

        Private _FieldGroupID As Integer

        <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMember()>
        Public Property FieldGroupID() As Integer
            Get
                Return _FieldGroupID
            End Get
            Set(value As Integer)
                If _FieldGroupID <> value Then
                    ReportPropertyChanging("FieldGroupID")
                    _FieldGroupID = StructuralObject.SetValidValue(value, "FieldGroupID")
                    ReportPropertyChanged("FieldGroupID")
                End If
            End Set
        End Property
    End Class
End Namespace
