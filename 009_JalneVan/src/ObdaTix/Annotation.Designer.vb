Imports JalneVan
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Data.EntityClient
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization

Namespace Global.ObdaTix
    
    <Serializable(),  _
     EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="Annotation"),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class Annotation
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new Annotation object.
        '''</summary>
        '''<param name="annotationID">Initial value of the AnnotationID property.</param>
        '''<param name="documentID">Initial value of the DocumentID property.</param>
        '''<param name="userID">Initial value of the UserID property.</param>
        '''<param name="type">Initial value of the Type property.</param>
        '''<param name="number">Initial value of the Number property.</param>
        '''<param name="x">Initial value of the X property.</param>
        '''<param name="y">Initial value of the Y property.</param>
        '''<param name="width">Initial value of the Width property.</param>
        '''<param name="height">Initial value of the Height property.</param>
        '''<param name="color">Initial value of the Color property.</param>
        '''<param name="fillColor">Initial value of the FillColor property.</param>
        '''<param name="lineWidth">Initial value of the LineWidth property.</param>
        '''<param name="opacity">Initial value of the Opacity property.</param>
        '''<param name="lastUpdated">Initial value of the LastUpdated property.</param>
        Public Shared Function CreateAnnotation(ByVal annotationID As Integer, ByVal documentID As Integer, ByVal userID As Integer, ByVal type As Integer, ByVal number As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal color As Integer, ByVal fillColor As Integer, ByVal lineWidth As Integer, ByVal opacity As Integer, ByVal lastUpdated As Date) As Annotation
            Dim newAnnotation As Annotation = New Annotation()
            newAnnotation.AnnotationID = annotationID
            newAnnotation.DocumentID = documentID
            newAnnotation.UserID = userID
            newAnnotation.Type = type
            newAnnotation.Number = number
            newAnnotation.X = x
            newAnnotation.Y = y
            newAnnotation.Width = width
            newAnnotation.Height = height
            newAnnotation.Color = color
            newAnnotation.FillColor = fillColor
            newAnnotation.LineWidth = lineWidth
            newAnnotation.Opacity = opacity
            newAnnotation.LastUpdated = lastUpdated
            Return newAnnotation
        End Function
        
        #End Region
        
        #Region "Primitive Properties"
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property AnnotationID() As Integer
            Get
                Return Me._AnnotationID
            End Get
            Set
                If (Me._AnnotationID <> value) Then
                    Me.ReportPropertyChanging("AnnotationID")
                    Me._AnnotationID = StructuralObject.SetValidValue(value, "AnnotationID")
                    Me.ReportPropertyChanged("AnnotationID")
                End If
            End Set
        End Property
        Private _AnnotationID As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property DocumentID() As Integer
            Get
                Return Me._DocumentID
            End Get
            Set
                If (Me._DocumentID <> value) Then
                    Me.ReportPropertyChanging("DocumentID")
                    Me._DocumentID = StructuralObject.SetValidValue(value, "DocumentID")
                    Me.ReportPropertyChanged("DocumentID")
                End If
            End Set
        End Property
        Private _DocumentID As Integer
        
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
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Type() As Integer
            Get
                Return Me._Type
            End Get
            Set
                If (Me._Type <> value) Then
                    Me.ReportPropertyChanging("Type")
                    Me._Type = StructuralObject.SetValidValue(value, "Type")
                    Me.ReportPropertyChanged("Type")
                End If
            End Set
        End Property
        Private _Type As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Number() As Integer
            Get
                Return Me._Number
            End Get
            Set
                If (Me._Number <> value) Then
                    Me.ReportPropertyChanging("Number")
                    Me._Number = StructuralObject.SetValidValue(value, "Number")
                    Me.ReportPropertyChanged("Number")
                End If
            End Set
        End Property
        Private _Number As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property X() As Integer
            Get
                Return Me._X
            End Get
            Set
                If (Me._X <> value) Then
                    Me.ReportPropertyChanging("X")
                    Me._X = StructuralObject.SetValidValue(value, "X")
                    Me.ReportPropertyChanged("X")
                End If
            End Set
        End Property
        Private _X As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Y() As Integer
            Get
                Return Me._Y
            End Get
            Set
                If (Me._Y <> value) Then
                    Me.ReportPropertyChanging("Y")
                    Me._Y = StructuralObject.SetValidValue(value, "Y")
                    Me.ReportPropertyChanged("Y")
                End If
            End Set
        End Property
        Private _Y As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Width() As Integer
            Get
                Return Me._Width
            End Get
            Set
                If (Me._Width <> value) Then
                    Me.ReportPropertyChanging("Width")
                    Me._Width = StructuralObject.SetValidValue(value, "Width")
                    Me.ReportPropertyChanged("Width")
                End If
            End Set
        End Property
        Private _Width As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Height() As Integer
            Get
                Return Me._Height
            End Get
            Set
                If (Me._Height <> value) Then
                    Me.ReportPropertyChanging("Height")
                    Me._Height = StructuralObject.SetValidValue(value, "Height")
                    Me.ReportPropertyChanged("Height")
                End If
            End Set
        End Property
        Private _Height As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Color() As Integer
            Get
                Return Me._Color
            End Get
            Set
                If (Me._Color <> value) Then
                    Me.ReportPropertyChanging("Color")
                    Me._Color = StructuralObject.SetValidValue(value, "Color")
                    Me.ReportPropertyChanged("Color")
                End If
            End Set
        End Property
        Private _Color As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property FillColor() As Integer
            Get
                Return Me._FillColor
            End Get
            Set
                If (Me._FillColor <> value) Then
                    Me.ReportPropertyChanging("FillColor")
                    Me._FillColor = StructuralObject.SetValidValue(value, "FillColor")
                    Me.ReportPropertyChanged("FillColor")
                End If
            End Set
        End Property
        Private _FillColor As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property LineWidth() As Integer
            Get
                Return Me._LineWidth
            End Get
            Set
                If (Me._LineWidth <> value) Then
                    Me.ReportPropertyChanging("LineWidth")
                    Me._LineWidth = StructuralObject.SetValidValue(value, "LineWidth")
                    Me.ReportPropertyChanged("LineWidth")
                End If
            End Set
        End Property
        Private _LineWidth As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Text() As String
            Get
                Return Me._Text
            End Get
            Set
                Me.ReportPropertyChanging("Text")
                Me._Text = StructuralObject.SetValidValue(value, true, "Text")
                Me.ReportPropertyChanged("Text")
            End Set
        End Property
        Private _Text As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property FontSize() As Global.System.Nullable(Of Double)
            Get
                Return Me._FontSize
            End Get
            Set
                Me.ReportPropertyChanging("FontSize")
                Me._FontSize = StructuralObject.SetValidValue(value, "FontSize")
                Me.ReportPropertyChanged("FontSize")
            End Set
        End Property
        Private _FontSize As Global.System.Nullable(Of Double)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property FontName() As String
            Get
                Return Me._FontName
            End Get
            Set
                Me.ReportPropertyChanging("FontName")
                Me._FontName = StructuralObject.SetValidValue(value, true, "FontName")
                Me.ReportPropertyChanged("FontName")
            End Set
        End Property
        Private _FontName As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property FontStyle() As Global.System.Nullable(Of Integer)
            Get
                Return Me._FontStyle
            End Get
            Set
                Me.ReportPropertyChanging("FontStyle")
                Me._FontStyle = StructuralObject.SetValidValue(value, "FontStyle")
                Me.ReportPropertyChanged("FontStyle")
            End Set
        End Property
        Private _FontStyle As Global.System.Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property BinaryData() As String
            Get
                Return Me._BinaryData
            End Get
            Set
                Me.ReportPropertyChanging("BinaryData")
                Me._BinaryData = StructuralObject.SetValidValue(value, true, "BinaryData")
                Me.ReportPropertyChanged("BinaryData")
            End Set
        End Property
        Private _BinaryData As String
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Page() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Page
            End Get
            Set
                Me.ReportPropertyChanging("Page")
                Me._Page = StructuralObject.SetValidValue(value, "Page")
                Me.ReportPropertyChanged("Page")
            End Set
        End Property
        Private _Page As Global.System.Nullable(Of Integer)
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Opacity() As Integer
            Get
                Return Me._Opacity
            End Get
            Set
                If (Me._Opacity <> value) Then
                    Me.ReportPropertyChanging("Opacity")
                    Me._Opacity = StructuralObject.SetValidValue(value, "Opacity")
                    Me.ReportPropertyChanged("Opacity")
                End If
            End Set
        End Property
        Private _Opacity As Integer
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property LastUpdated() As Date
            Get
                Return Me._LastUpdated
            End Get
            Set
                If (Me._LastUpdated <> value) Then
                    Me.ReportPropertyChanging("LastUpdated")
                    Me._LastUpdated = StructuralObject.SetValidValue(value, "LastUpdated")
                    Me.ReportPropertyChanged("LastUpdated")
                End If
            End Set
        End Property
        Private _LastUpdated As Date
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property LastUpdatedBy() As String
            Get
                Return Me._LastUpdatedBy
            End Get
            Set
                Me.ReportPropertyChanging("LastUpdatedBy")
                Me._LastUpdatedBy = StructuralObject.SetValidValue(value, true, "LastUpdatedBy")
                Me.ReportPropertyChanged("LastUpdatedBy")
            End Set
        End Property
        Private _LastUpdatedBy As String
        
        #End Region
        
        #Region "Navigation Properties"
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_Annotations_Documents", "Document")>  _
        Public Property Document() As Document
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Document)("ObdaTix.FK_Annotations_Documents", "Document").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Document)("ObdaTix.FK_Annotations_Documents", "Document").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property DocumentReference() As EntityReference(Of Document)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Document)("ObdaTix.FK_Annotations_Documents", "Document")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Document)("ObdaTix.FK_Annotations_Documents", "Document", value)
                End If
            End Set
        End Property
        
        #End Region
        
    End Class
    
End Namespace
