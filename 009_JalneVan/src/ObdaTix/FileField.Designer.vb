Option Strict On
Option Explicit On

Imports JalneVan
Imports System.Data.Objects.DataClasses

Namespace Global.ObdaTix
'''<summary>
''' No Metadata Documentation available.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="FileField"),  _
 Global.System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
Public Class FileField
    Inherits Global.System.Data.Objects.DataClasses.EntityObject

#Region "基元ファクトリ メソッド"
    '''<summary>
    '''EntitySet プロパティを設定すると同時に、メソッドの必須プロパティを初期化して "FileField" エンティティを作成します。
    '''</summary>
    Public Shared Function CreateFileField(fieldID As Integer, fieldType As Short, keyField As Integer, display As Integer) As FileField
        Dim fileField As New FileField()
        fileField.FieldID = fieldID
        fileField.FieldType = fieldType
        fileField.KeyField = keyField
        fileField.Display = display
        Return fileField
    End Function
#End Region

#Region "スカラー プロパティ"
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FieldID() As Integer
        Get
            Return Me._FieldID
        End Get
        Set(value As Integer)
            If (Me._FieldID <> value) Then
                Me.ReportPropertyChanging("FieldID")
                Me._FieldID = StructuralObject.SetValidValue(value, "FieldID")
                Me.ReportPropertyChanged("FieldID")
            End If
        End Set
    End Property
    Private _FieldID As Integer
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FieldNumber() As Global.System.Nullable(Of Integer)
        Get
            Return Me._FieldNumber
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("FieldNumber")
            Me._FieldNumber = StructuralObject.SetValidValue(value, "FieldNumber")
            Me.ReportPropertyChanged("FieldNumber")
        End Set
    End Property
    Private _FieldNumber As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FieldName() As String
        Get
            Return Me._FieldName
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("FieldName")
            Me._FieldName = StructuralObject.SetValidValue(value, true, "FieldName")
            Me.ReportPropertyChanged("FieldName")
        End Set
    End Property
    Private _FieldName As String
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FieldType() As Short
        Get
            Return Me._FieldType
        End Get
        Set(value As Short)
            If (Me._FieldType <> value) Then
                Me.ReportPropertyChanging("FieldType")
                Me._FieldType = StructuralObject.SetValidValue(value, "FieldType")
                Me.ReportPropertyChanged("FieldType")
            End If
        End Set
    End Property
    Private _FieldType As Short
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Order() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Order
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("Order")
            Me._Order = StructuralObject.SetValidValue(value, "Order")
            Me.ReportPropertyChanged("Order")
        End Set
    End Property
    Private _Order As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property KeyField() As Integer
        Get
            Return Me._KeyField
        End Get
        Set(value As Integer)
            If (Me._KeyField <> value) Then
                Me.ReportPropertyChanging("KeyField")
                Me._KeyField = StructuralObject.SetValidValue(value, "KeyField")
                Me.ReportPropertyChanged("KeyField")
            End If
        End Set
    End Property
    Private _KeyField As Integer
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Display() As Integer
        Get
            Return Me._Display
        End Get
        Set(value As Integer)
            If (Me._Display <> value) Then
                Me.ReportPropertyChanging("Display")
                Me._Display = StructuralObject.SetValidValue(value, "Display")
                Me.ReportPropertyChanged("Display")
            End If
        End Set
    End Property
    Private _Display As Integer
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Required() As Global.System.Nullable(Of Short)
        Get
            Return Me._Required
        End Get
        Set(value As Global.System.Nullable(Of Short))
            Me.ReportPropertyChanging("Required")
            Me._Required = StructuralObject.SetValidValue(value, "Required")
            Me.ReportPropertyChanged("Required")
        End Set
    End Property
    Private _Required As Global.System.Nullable(Of Short)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property KeyVisualField() As Global.System.Nullable(Of Integer)
        Get
            Return Me._KeyVisualField
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("KeyVisualField")
            Me._KeyVisualField = StructuralObject.SetValidValue(value, "KeyVisualField")
            Me.ReportPropertyChanged("KeyVisualField")
        End Set
    End Property
    Private _KeyVisualField As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ProjectID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._ProjectID
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("ProjectID")
            Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            Me.ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property MinLen() As Global.System.Nullable(Of Integer)
        Get
            Return Me._MinLen
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("MinLen")
            Me._MinLen = StructuralObject.SetValidValue(value, "MinLen")
            Me.ReportPropertyChanged("MinLen")
        End Set
    End Property
    Private _MinLen As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property MaxLen() As Global.System.Nullable(Of Integer)
        Get
            Return Me._MaxLen
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("MaxLen")
            Me._MaxLen = StructuralObject.SetValidValue(value, "MaxLen")
            Me.ReportPropertyChanged("MaxLen")
        End Set
    End Property
    Private _MaxLen As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FieldMask() As String
        Get
            Return Me._FieldMask
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("FieldMask")
            Me._FieldMask = StructuralObject.SetValidValue(value, true, "FieldMask")
            Me.ReportPropertyChanged("FieldMask")
        End Set
    End Property
    Private _FieldMask As String
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property GlobalField() As Global.System.Nullable(Of Boolean)
        Get
            Return Me._GlobalField
        End Get
        Set(value As Global.System.Nullable(Of Boolean))
            Me.ReportPropertyChanging("GlobalField")
            Me._GlobalField = StructuralObject.SetValidValue(value, "GlobalField")
            Me.ReportPropertyChanged("GlobalField")
        End Set
    End Property
    Private _GlobalField As Global.System.Nullable(Of Boolean)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property SortField() As Global.System.Nullable(Of Integer)
        Get
            Return Me._SortField
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("SortField")
            Me._SortField = StructuralObject.SetValidValue(value, "SortField")
            Me.ReportPropertyChanged("SortField")
        End Set
    End Property
    Private _SortField As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FieldUnique() As Global.System.Nullable(Of Integer)
        Get
            Return Me._FieldUnique
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("FieldUnique")
            Me._FieldUnique = StructuralObject.SetValidValue(value, "FieldUnique")
            Me.ReportPropertyChanged("FieldUnique")
        End Set
    End Property
    Private _FieldUnique As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FieldOptions() As String
        Get
            Return Me._FieldOptions
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("FieldOptions")
            Me._FieldOptions = StructuralObject.SetValidValue(value, true, "FieldOptions")
            Me.ReportPropertyChanged("FieldOptions")
        End Set
    End Property
    Private _FieldOptions As String
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property DoubleEnter() As Global.System.Nullable(Of Integer)
        Get
            Return Me._DoubleEnter
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("DoubleEnter")
            Me._DoubleEnter = StructuralObject.SetValidValue(value, "DoubleEnter")
            Me.ReportPropertyChanged("DoubleEnter")
        End Set
    End Property
    Private _DoubleEnter As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property HomePage() As Global.System.Nullable(Of Integer)
        Get
            Return Me._HomePage
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("HomePage")
            Me._HomePage = StructuralObject.SetValidValue(value, "HomePage")
            Me.ReportPropertyChanged("HomePage")
        End Set
    End Property
    Private _HomePage As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property DefaultValue() As String
        Get
            Return Me._DefaultValue
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("DefaultValue")
            Me._DefaultValue = StructuralObject.SetValidValue(value, true, "DefaultValue")
            Me.ReportPropertyChanged("DefaultValue")
        End Set
    End Property
    Private _DefaultValue As String
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property KeyVisualMask() As String
        Get
            Return Me._KeyVisualMask
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("KeyVisualMask")
            Me._KeyVisualMask = StructuralObject.SetValidValue(value, true, "KeyVisualMask")
            Me.ReportPropertyChanged("KeyVisualMask")
        End Set
    End Property
    Private _KeyVisualMask As String
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property SepRelation() As Global.System.Nullable(Of Integer)
        Get
            Return Me._SepRelation
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("SepRelation")
            Me._SepRelation = StructuralObject.SetValidValue(value, "SepRelation")
            Me.ReportPropertyChanged("SepRelation")
        End Set
    End Property
    Private _SepRelation As Global.System.Nullable(Of Integer)
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property RemoteID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._RemoteID
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("RemoteID")
            Me._RemoteID = StructuralObject.SetValidValue(value, "RemoteID")
            Me.ReportPropertyChanged("RemoteID")
        End Set
    End Property
    Private _RemoteID As Global.System.Nullable(Of Integer)
#End Region

#Region "Navigation Properties"
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Xml.Serialization.XmlIgnoreAttribute(),
     Global.System.Xml.Serialization.SoapIgnoreAttribute(),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_FileFields_Projects", "Project")>
    Public Property Project() As Project
        Get
            Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("ObdaTix.FK_FileFields_Projects", "Project").Value
        End Get
        Set(value As Project)
            CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("ObdaTix.FK_FileFields_Projects", "Project").Value = value
        End Set
    End Property
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.ComponentModel.BrowsableAttribute(False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProjectReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of Project)
        Get
            Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("ObdaTix.FK_FileFields_Projects", "Project")
        End Get
        Set(value As Global.System.Data.Objects.DataClasses.EntityReference(Of Project))
            If (Not value Is Nothing) Then
                CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project)("ObdaTix.FK_FileFields_Projects", "Project", value)
            End If
        End Set
    End Property
#End Region

End Class

End Namespace
