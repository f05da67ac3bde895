Imports JalneVan
Namespace Global.ObdaTix
    
    <Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="File")>  _
    <Global.System.Serializable(),  _
     Global.System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>  _
    Public Class File
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new File object.
        '''</summary>
        '''<param name="fileID">Initial value of the FileID property.</param>
        Public Shared Function CreateFile(ByVal fileID As Integer) As File
            Dim file As New File()
            file.FileID = fileID
            Return file
        End Function

        #End Region

        #Region "Primitive Properties"
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FileID() As Integer
            Get
                Return Me._FileID
            End Get
            Set(ByVal value As Integer)
                If (Me._FileID <> value) Then
                    Me.ReportPropertyChanging("FileID")
                    Me._FileID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "FileID")
                    Me.ReportPropertyChanged("FileID")
                End If
            End Set
        End Property
        Private _FileID As Integer
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjectID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._ProjectID
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("ProjectID")
                Me._ProjectID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        Private _ProjectID As Global.System.Nullable(Of Integer)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Status() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Status
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("Status")
                Me._Status = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Status")
                Me.ReportPropertyChanged("Status")
            End Set
        End Property
        Private _Status As Global.System.Nullable(Of Integer)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Notes() As String
            Get
                Return Me._Notes
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Notes")
                Me._Notes = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Notes")
                Me.ReportPropertyChanged("Notes")
            End Set
        End Property
        Private _Notes As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DateChanged() As Global.System.Nullable(Of Date)
            Get
                Return Me._DateChanged
            End Get
            Set(ByVal value As Global.System.Nullable(Of Date))
                Me.ReportPropertyChanging("DateChanged")
                Me._DateChanged = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DateChanged")
                Me.ReportPropertyChanged("DateChanged")
            End Set
        End Property
        Private _DateChanged As Global.System.Nullable(Of Date)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Destruction() As Global.System.Nullable(Of Date)
            Get
                Return Me._Destruction
            End Get
            Set(ByVal value As Global.System.Nullable(Of Date))
                Me.ReportPropertyChanging("Destruction")
                Me._Destruction = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Destruction")
                Me.ReportPropertyChanged("Destruction")
            End Set
        End Property
        Private _Destruction As Global.System.Nullable(Of Date)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field1() As String
            Get
                Return Me._Field1
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field1")
                Me._Field1 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field1")
                Me.ReportPropertyChanged("Field1")
            End Set
        End Property
        Private _Field1 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field2() As String
            Get
                Return Me._Field2
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field2")
                Me._Field2 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field2")
                Me.ReportPropertyChanged("Field2")
            End Set
        End Property
        Private _Field2 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field3() As String
            Get
                Return Me._Field3
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field3")
                Me._Field3 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field3")
                Me.ReportPropertyChanged("Field3")
            End Set
        End Property
        Private _Field3 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field4() As String
            Get
                Return Me._Field4
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field4")
                Me._Field4 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field4")
                Me.ReportPropertyChanged("Field4")
            End Set
        End Property
        Private _Field4 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field5() As String
            Get
                Return Me._Field5
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field5")
                Me._Field5 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field5")
                Me.ReportPropertyChanged("Field5")
            End Set
        End Property
        Private _Field5 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field6() As String
            Get
                Return Me._Field6
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field6")
                Me._Field6 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field6")
                Me.ReportPropertyChanged("Field6")
            End Set
        End Property
        Private _Field6 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field7() As String
            Get
                Return Me._Field7
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field7")
                Me._Field7 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field7")
                Me.ReportPropertyChanged("Field7")
            End Set
        End Property
        Private _Field7 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field8() As String
            Get
                Return Me._Field8
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field8")
                Me._Field8 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field8")
                Me.ReportPropertyChanged("Field8")
            End Set
        End Property
        Private _Field8 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field9() As String
            Get
                Return Me._Field9
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field9")
                Me._Field9 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field9")
                Me.ReportPropertyChanged("Field9")
            End Set
        End Property
        Private _Field9 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field10() As String
            Get
                Return Me._Field10
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field10")
                Me._Field10 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field10")
                Me.ReportPropertyChanged("Field10")
            End Set
        End Property
        Private _Field10 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DateCreated() As Global.System.Nullable(Of Date)
            Get
                Return Me._DateCreated
            End Get
            Set(ByVal value As Global.System.Nullable(Of Date))
                Me.ReportPropertyChanging("DateCreated")
                Me._DateCreated = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DateCreated")
                Me.ReportPropertyChanged("DateCreated")
            End Set
        End Property
        Private _DateCreated As Global.System.Nullable(Of Date)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DateStarted() As Global.System.Nullable(Of Date)
            Get
                Return Me._DateStarted
            End Get
            Set(ByVal value As Global.System.Nullable(Of Date))
                Me.ReportPropertyChanging("DateStarted")
                Me._DateStarted = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DateStarted")
                Me.ReportPropertyChanged("DateStarted")
            End Set
        End Property
        Private _DateStarted As Global.System.Nullable(Of Date)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ChangedBy() As Global.System.Nullable(Of Integer)
            Get
                Return Me._ChangedBy
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("ChangedBy")
                Me._ChangedBy = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ChangedBy")
                Me.ReportPropertyChanged("ChangedBy")
            End Set
        End Property
        Private _ChangedBy As Global.System.Nullable(Of Integer)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LabelPrinted() As Global.System.Nullable(Of Date)
            Get
                Return Me._LabelPrinted
            End Get
            Set(ByVal value As Global.System.Nullable(Of Date))
                Me.ReportPropertyChanging("LabelPrinted")
                Me._LabelPrinted = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "LabelPrinted")
                Me.ReportPropertyChanged("LabelPrinted")
            End Set
        End Property
        Private _LabelPrinted As Global.System.Nullable(Of Date)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdateFieldValueOld() As String
            Get
                Return Me._UpdateFieldValueOld
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("UpdateFieldValueOld")
                Me._UpdateFieldValueOld = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "UpdateFieldValueOld")
                Me.ReportPropertyChanged("UpdateFieldValueOld")
            End Set
        End Property
        Private _UpdateFieldValueOld As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CheckDone() As Global.System.Nullable(Of Integer)
            Get
                Return Me._CheckDone
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("CheckDone")
                Me._CheckDone = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "CheckDone")
                Me.ReportPropertyChanged("CheckDone")
            End Set
        End Property
        Private _CheckDone As Global.System.Nullable(Of Integer)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FilePtr() As Global.System.Nullable(Of Integer)
            Get
                Return Me._FilePtr
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("FilePtr")
                Me._FilePtr = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "FilePtr")
                Me.ReportPropertyChanged("FilePtr")
            End Set
        End Property
        Private _FilePtr As Global.System.Nullable(Of Integer)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BoxID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._BoxID
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("BoxID")
                Me._BoxID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "BoxID")
                Me.ReportPropertyChanged("BoxID")
            End Set
        End Property
        Private _BoxID As Global.System.Nullable(Of Integer)
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field11() As String
            Get
                Return Me._Field11
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field11")
                Me._Field11 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field11")
                Me.ReportPropertyChanged("Field11")
            End Set
        End Property
        Private _Field11 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field12() As String
            Get
                Return Me._Field12
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field12")
                Me._Field12 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field12")
                Me.ReportPropertyChanged("Field12")
            End Set
        End Property
        Private _Field12 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field13() As String
            Get
                Return Me._Field13
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field13")
                Me._Field13 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field13")
                Me.ReportPropertyChanged("Field13")
            End Set
        End Property
        Private _Field13 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field14() As String
            Get
                Return Me._Field14
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field14")
                Me._Field14 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field14")
                Me.ReportPropertyChanged("Field14")
            End Set
        End Property
        Private _Field14 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field15() As String
            Get
                Return Me._Field15
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field15")
                Me._Field15 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field15")
                Me.ReportPropertyChanged("Field15")
            End Set
        End Property
        Private _Field15 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field16() As String
            Get
                Return Me._Field16
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field16")
                Me._Field16 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field16")
                Me.ReportPropertyChanged("Field16")
            End Set
        End Property
        Private _Field16 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field17() As String
            Get
                Return Me._Field17
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field17")
                Me._Field17 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field17")
                Me.ReportPropertyChanged("Field17")
            End Set
        End Property
        Private _Field17 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field18() As String
            Get
                Return Me._Field18
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field18")
                Me._Field18 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field18")
                Me.ReportPropertyChanged("Field18")
            End Set
        End Property
        Private _Field18 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field19() As String
            Get
                Return Me._Field19
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field19")
                Me._Field19 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field19")
                Me.ReportPropertyChanged("Field19")
            End Set
        End Property
        Private _Field19 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Field20() As String
            Get
                Return Me._Field20
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Field20")
                Me._Field20 = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Field20")
                Me.ReportPropertyChanged("Field20")
            End Set
        End Property
        Private _Field20 As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RemoteID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._RemoteID
            End Get
            Set(ByVal value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("RemoteID")
                Me._RemoteID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "RemoteID")
                Me.ReportPropertyChanged("RemoteID")
            End Set
        End Property
        Private _RemoteID As Global.System.Nullable(Of Integer)

        #End Region

        #Region "Navigation Properties"
        
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_Documents_Files", "Document"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Documents() As Global.System.Data.Objects.DataClasses.EntityCollection(Of Document)
            Get
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Document)("ObdaTix.FK_Documents_Files", "Document")
            End Get
            Set
                If (value IsNot Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Document)("ObdaTix.FK_Documents_Files", "Document", value)
                End If
            End Set
        End Property
    
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_Files_Projects", "Project"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Project() As Project
            Get
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("ObdaTix.FK_Files_Projects", "Project").Value
            End Get
            Set
                CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("ObdaTix.FK_Files_Projects", "Project").Value = value
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public Property ProjectReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of Project)
            Get
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project)("ObdaTix.FK_Files_Projects", "Project")
            End Get
            Set
                If (value IsNot Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project)("ObdaTix.FK_Files_Projects", "Project", value)
                End If
            End Set
        End Property
    
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_ExtraData_Files", "ExtraData"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         Global.System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExtraDatas() As Global.System.Data.Objects.DataClasses.EntityCollection(Of ExtraData)
            Get
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ExtraData)("ObdaTix.FK_ExtraData_Files", "ExtraData")
            End Get
            Set
                If (value IsNot Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ExtraData)("ObdaTix.FK_ExtraData_Files", "ExtraData", value)
                End If
            End Set
        End Property

        #End Region

    End Class
    
End Namespace
