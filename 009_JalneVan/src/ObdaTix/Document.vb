Imports JalneVan
Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix

    ''' <summary>
    ''' Represents one record of the ObdaTix model's Document entity as an Entity Framework
    ''' EntityObject, with each column as a scalar property and each association as a navigation
    ''' property. Every scalar setter wraps its field write in ReportPropertyChanging and
    ''' ReportPropertyChanged, so an ObjectContext tracking the object sees the old and new values.
    ''' The navigation properties keep no state of their own; they ask the inherited
    ''' RelationshipManager for the related ends by association and role name. CreateDocument fills
    ''' the six non-nullable members in one call. The class attributes also make it serializable,
    ''' and DataContract serialization keeps object references.
    ''' </summary>
    <EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="Document")>
    <Serializable()>
    <DataContractAttribute(IsReference:=True)>
    Public Class Document
        Inherits EntityObject

#Region "Factory Method"

        ''' <summary>
        ''' Create a new Document object.
        ''' </summary>
        ''' <param name="documentID">Initial value of the DocumentID property.</param>
        ''' <param name="status">Initial value of the Status property.</param>
        ''' <param name="fTTimestamp">Initial value of the FTTimestamp property.</param>
        ''' <param name="dateCreated">Initial value of the DateCreated property.</param>
        ''' <param name="userCreated">Initial value of the UserCreated property.</param>
        ''' <param name="relProjectID">Initial value of the RelProjectID property.</param>
        Public Shared Function CreateDocument(documentID As Integer, status As Short, fTTimestamp As Global.System.Byte(), dateCreated As Global.System.DateTime, userCreated As Integer, relProjectID As Integer) As Document
            ' The parameterless constructor leaves every field at its type default, and each
            ' assignment below goes through the public setter. Factory values therefore get the
            ' same validation and notifications as later edits. Only the six members declared
            ' non-nullable are set here; every nullable property stays Nothing until the caller
            ' assigns it. Nothing here adds the new object to a context.
            Dim newDocument As Document = New Document()
            ' A new object's key field is already 0, so passing 0 makes the DocumentID setter skip
            ' its body entirely. Any other value, for example 42, fires the changing/changed pair
            ' and stores 42.
            newDocument.DocumentID = documentID
            newDocument.Status = status
            ' Passing Nothing for fTTimestamp makes this line throw, because the FTTimestamp
            ' setter validates with nullability False. The object is then never returned.
            newDocument.FTTimestamp = fTTimestamp
            newDocument.DateCreated = dateCreated
            newDocument.UserCreated = userCreated
            newDocument.RelProjectID = relProjectID
            Return newDocument
        End Function

#End Region
#Region "Primitive Properties"

        ''' <summary>
        ''' EntityKeyProperty:=True makes DocumentID the key the state manager uses to identify this
        ''' object. No other scalar in the class is flagged that way, so this is a single-column
        ''' key.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMemberAttribute()>
        Public Property DocumentID() As Integer
            Get
                Return _DocumentID
            End Get
            Set(value As Integer)
                ' This is the only setter in the class with an equality guard. The Entity
                ' Framework refuses to let a tracked entity's key property change. Because of the
                ' guard, code can assign the key the object already holds, for example 7 over 7,
                ' without reaching that refusal and without raising a notification.
                If _DocumentID <> value Then
                    ' The changing report must come before the field write so the change tracker
                    ' can capture the original value. The changed report after the write lets it
                    ' record the new value and raise PropertyChanged. Swapping them would lose the
                    ' original value.
                    ReportPropertyChanging("DocumentID")
                    ' A plain Integer cannot be Nothing, so there is nothing for SetValidValue to
                    ' reject. It returns the value, and that value is what gets stored.
                    _DocumentID = StructuralObject.SetValidValue(value, "DocumentID")
                    ReportPropertyChanged("DocumentID")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Starts at 0, which is why a Document built with New reports key 0 until a key is
        ''' assigned.
        ''' </summary>
        Private _DocumentID As Integer

        ''' <summary>
        ''' IsNullable:=True matches the Nullable(Of Integer) property type, so Nothing is a legal
        ''' value that the model treats as a null column.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property CategoryID() As Nullable(Of Integer)
            Get
                Return _CategoryID
            End Get
            Set(value As Nullable(Of Integer))
                ' There is no equality guard here. Assigning the value already held still runs the
                ' notification pair, so a tracked entity can record CategoryID as modified even
                ' when the value is equal. Every non-key scalar setter below follows this same
                ' unguarded pattern.
                ReportPropertyChanging("CategoryID")
                _CategoryID = StructuralObject.SetValidValue(value, "CategoryID")
                ReportPropertyChanged("CategoryID")
            End Set
        End Property
        ''' <summary>
        ''' Nothing until assigned; neither the factory nor any other code in this class sets it.
        ''' </summary>
        Private _CategoryID As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property FileID() As Nullable(Of Integer)
            Get
                Return _FileID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("FileID")
                ' FileID is stored as a plain number. This setter does not touch the File
                ' navigation property, and the File setter does not touch this field.
                _FileID = StructuralObject.SetValidValue(value, "FileID")
                ReportPropertyChanged("FileID")
            End Set
        End Property
        Private _FileID As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property DividerName() As String
            Get
                Return _DividerName
            End Get
            Set(value As String)
                ReportPropertyChanging("DividerName")
                ' For strings, the middle argument True tells SetValidValue that Nothing is
                ' allowed, so assigning Nothing stores Nothing rather than failing. Description,
                ' Extension, Contents, Notes, Separator, DocText and Archive pass True the same
                ' way.
                _DividerName = StructuralObject.SetValidValue(value, True, "DividerName")
                ReportPropertyChanged("DividerName")
            End Set
        End Property
        Private _DividerName As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property DateFiled() As Nullable(Of System.DateTime)
            Get
                Return _DateFiled
            End Get
            Set(value As Nullable(Of System.DateTime))
                ReportPropertyChanging("DateFiled")
                ' A nullable DateTime accepts Nothing, meaning no date. No range or ordering rule
                ' is checked against DateCreated or the other dates.
                _DateFiled = StructuralObject.SetValidValue(value, "DateFiled")
                ReportPropertyChanged("DateFiled")
            End Set
        End Property
        Private _DateFiled As Nullable(Of System.DateTime)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property UserFiled() As Nullable(Of Integer)
            Get
                Return _UserFiled
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("UserFiled")
                ' Any Integer or Nothing is accepted. Nothing in this class checks the value
                ' against other records.
                _UserFiled = StructuralObject.SetValidValue(value, "UserFiled")
                ReportPropertyChanged("UserFiled")
            End Set
        End Property
        Private _UserFiled As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(value As String)
                ReportPropertyChanging("Description")
                _Description = StructuralObject.SetValidValue(value, True, "Description")
                ReportPropertyChanged("Description")
            End Set
        End Property
        Private _Description As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Extension() As String
            Get
                Return _Extension
            End Get
            Set(value As String)
                ReportPropertyChanging("Extension")
                _Extension = StructuralObject.SetValidValue(value, True, "Extension")
                ReportPropertyChanged("Extension")
            End Set
        End Property
        Private _Extension As String

        ''' <summary>
        ''' Status is declared non-nullable, which is why the factory requires it. A Document built
        ''' with New and never assigned holds 0.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMemberAttribute()>
        Public Property Status() As Short
            Get
                Return _Status
            End Get
            Set(value As Short)
                ReportPropertyChanging("Status")
                ' Any Short from -32768 to 32767 is stored; no allowed set of codes is enforced
                ' here.
                _Status = StructuralObject.SetValidValue(value, "Status")
                ReportPropertyChanged("Status")
            End Set
        End Property
        Private _Status As Short

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Pages() As Nullable(Of Integer)
            Get
                Return _Pages
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("Pages")
                ' No range check: a negative page count, 0 or Nothing is stored as given. The same
                ' holds for FileSize and AnnoSize.
                _Pages = StructuralObject.SetValidValue(value, "Pages")
                ReportPropertyChanged("Pages")
            End Set
        End Property
        Private _Pages As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property SortOrder() As Nullable(Of Integer)
            Get
                Return _SortOrder
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("SortOrder")
                ' Stored as given, with no uniqueness or gap check against other Documents;
                ' ordering logic must live elsewhere.
                _SortOrder = StructuralObject.SetValidValue(value, "SortOrder")
                ReportPropertyChanged("SortOrder")
            End Set
        End Property
        Private _SortOrder As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Contents() As String
            Get
                Return _Contents
            End Get
            Set(value As String)
                ReportPropertyChanging("Contents")
                ' Strings are not trimmed or length-checked here. Any length the column cannot
                ' hold surfaces only when the context saves changes.
                _Contents = StructuralObject.SetValidValue(value, True, "Contents")
                ReportPropertyChanged("Contents")
            End Set
        End Property
        Private _Contents As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property FileSize() As Nullable(Of Integer)
            Get
                Return _FileSize
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("FileSize")
                _FileSize = StructuralObject.SetValidValue(value, "FileSize")
                ReportPropertyChanged("FileSize")
            End Set
        End Property
        Private _FileSize As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property LastView() As Nullable(Of System.DateTime)
            Get
                Return _LastView
            End Get
            Set(value As Nullable(Of System.DateTime))
                ReportPropertyChanging("LastView")
                _LastView = StructuralObject.SetValidValue(value, "LastView")
                ReportPropertyChanged("LastView")
            End Set
        End Property
        Private _LastView As Nullable(Of System.DateTime)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property AnnoSize() As Nullable(Of Integer)
            Get
                Return _AnnoSize
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("AnnoSize")
                _AnnoSize = StructuralObject.SetValidValue(value, "AnnoSize")
                ReportPropertyChanged("AnnoSize")
            End Set
        End Property
        Private _AnnoSize As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property EformID() As Nullable(Of Integer)
            Get
                Return _EformID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("EformID")
                _EformID = StructuralObject.SetValidValue(value, "EformID")
                ReportPropertyChanged("EformID")
            End Set
        End Property
        Private _EformID As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Notes() As String
            Get
                Return _Notes
            End Get
            Set(value As String)
                ReportPropertyChanging("Notes")
                _Notes = StructuralObject.SetValidValue(value, True, "Notes")
                ReportPropertyChanged("Notes")
            End Set
        End Property
        Private _Notes As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property EformDue() As Nullable(Of System.DateTime)
            Get
                Return _EformDue
            End Get
            Set(value As Nullable(Of System.DateTime))
                ReportPropertyChanging("EformDue")
                ' EformDue and EformComplete are independent. Nothing stops a completion date
                ' earlier than the due date, or one without the other.
                _EformDue = StructuralObject.SetValidValue(value, "EformDue")
                ReportPropertyChanged("EformDue")
            End Set
        End Property
        Private _EformDue As Nullable(Of System.DateTime)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property EformComplete() As Nullable(Of System.DateTime)
            Get
                Return _EformComplete
            End Get
            Set(value As Nullable(Of System.DateTime))
                ReportPropertyChanging("EformComplete")
                _EformComplete = StructuralObject.SetValidValue(value, "EformComplete")
                ReportPropertyChanged("EformComplete")
            End Set
        End Property
        Private _EformComplete As Nullable(Of System.DateTime)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property ProcessStepID() As Nullable(Of Integer)
            Get
                Return _ProcessStepID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("ProcessStepID")
                _ProcessStepID = StructuralObject.SetValidValue(value, "ProcessStepID")
                ReportPropertyChanged("ProcessStepID")
            End Set
        End Property
        Private _ProcessStepID As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Separator() As String
            Get
                Return _Separator
            End Get
            Set(value As String)
                ReportPropertyChanging("Separator")
                _Separator = StructuralObject.SetValidValue(value, True, "Separator")
                ReportPropertyChanged("Separator")
            End Set
        End Property
        Private _Separator As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property RevDocumentID() As Nullable(Of Integer)
            Get
                Return _RevDocumentID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("RevDocumentID")
                ' Stored as a bare number. No navigation property in this class resolves it to
                ' another Document, so nothing here checks that it exists.
                _RevDocumentID = StructuralObject.SetValidValue(value, "RevDocumentID")
                ReportPropertyChanged("RevDocumentID")
            End Set
        End Property
        Private _RevDocumentID As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Locked() As Nullable(Of Integer)
            Get
                Return _Locked
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("Locked")
                ' Declared as Nullable(Of Integer), not Boolean, so any integer or Nothing is
                ' accepted; Encrypted, Secured and Cleaned follow the same shape.
                _Locked = StructuralObject.SetValidValue(value, "Locked")
                ReportPropertyChanged("Locked")
            End Set
        End Property
        Private _Locked As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property DocPtr() As Nullable(Of Integer)
            Get
                Return _DocPtr
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("DocPtr")
                ' Like RevDocumentID, this is a plain value with no relationship declared in this
                ' class.
                _DocPtr = StructuralObject.SetValidValue(value, "DocPtr")
                ReportPropertyChanged("DocPtr")
            End Set
        End Property
        Private _DocPtr As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property BatchDate() As Nullable(Of System.DateTime)
            Get
                Return _BatchDate
            End Get
            Set(value As Nullable(Of System.DateTime))
                ReportPropertyChanging("BatchDate")
                _BatchDate = StructuralObject.SetValidValue(value, "BatchDate")
                ReportPropertyChanged("BatchDate")
            End Set
        End Property
        Private _BatchDate As Nullable(Of System.DateTime)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Cleaned() As Nullable(Of Integer)
            Get
                Return _Cleaned
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("Cleaned")
                _Cleaned = StructuralObject.SetValidValue(value, "Cleaned")
                ReportPropertyChanged("Cleaned")
            End Set
        End Property
        Private _Cleaned As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property DocDate() As Nullable(Of System.DateTime)
            Get
                Return _DocDate
            End Get
            Set(value As Nullable(Of System.DateTime))
                ReportPropertyChanging("DocDate")
                _DocDate = StructuralObject.SetValidValue(value, "DocDate")
                ReportPropertyChanged("DocDate")
            End Set
        End Property
        Private _DocDate As Nullable(Of System.DateTime)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Encrypted() As Nullable(Of Integer)
            Get
                Return _Encrypted
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("Encrypted")
                _Encrypted = StructuralObject.SetValidValue(value, "Encrypted")
                ReportPropertyChanged("Encrypted")
            End Set
        End Property
        Private _Encrypted As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Secured() As Nullable(Of Integer)
            Get
                Return _Secured
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("Secured")
                _Secured = StructuralObject.SetValidValue(value, "Secured")
                ReportPropertyChanged("Secured")
            End Set
        End Property
        Private _Secured As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property DocText() As String
            Get
                Return _DocText
            End Get
            Set(value As String)
                ReportPropertyChanging("DocText")
                _DocText = StructuralObject.SetValidValue(value, True, "DocText")
                ReportPropertyChanged("DocText")
            End Set
        End Property
        Private _DocText As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property ArchiveID() As Nullable(Of Integer)
            Get
                Return _ArchiveID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("ArchiveID")
                _ArchiveID = StructuralObject.SetValidValue(value, "ArchiveID")
                ReportPropertyChanged("ArchiveID")
            End Set
        End Property
        Private _ArchiveID As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property Archive() As String
            Get
                Return _Archive
            End Get
            Set(value As String)
                ReportPropertyChanging("Archive")
                _Archive = StructuralObject.SetValidValue(value, True, "Archive")
                ReportPropertyChanged("Archive")
            End Set
        End Property
        Private _Archive As String

        ''' <summary>
        ''' This is the only reference-typed property declared non-nullable. IsNullable:=False here
        ''' and False passed to SetValidValue below together make Nothing invalid.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMemberAttribute()>
        Public Property FTTimestamp() As Byte()
            Get
                ' This is the only getter that passes its field through
                ' StructuralObject.GetValidValue instead of returning it directly. Keep that call
                ' if the getter is changed.
                Return StructuralObject.GetValidValue(_FTTimestamp)
            End Get
            Set(value As Byte())
                ReportPropertyChanging("FTTimestamp")
                ' If value is Nothing, SetValidValue throws at this point. The field keeps its
                ' previous array and ReportPropertyChanged is not reached, although
                ' ReportPropertyChanging has already run.
                _FTTimestamp = StructuralObject.SetValidValue(value, False, "FTTimestamp")
                ReportPropertyChanged("FTTimestamp")
            End Set
        End Property
        Private _FTTimestamp As Byte()

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMemberAttribute()>
        Public Property RemoteID() As Nullable(Of Integer)
            Get
                Return _RemoteID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("RemoteID")
                _RemoteID = StructuralObject.SetValidValue(value, "RemoteID")
                ReportPropertyChanged("RemoteID")
            End Set
        End Property
        Private _RemoteID As Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMemberAttribute()>
        Public Property DateCreated() As Global.System.DateTime
            Get
                ' This is a non-nullable DateTime, so an object never given a value returns
                ' DateTime.MinValue rather than Nothing; the factory avoids that by requiring it.
                Return _DateCreated
            End Get
            Set(value As Global.System.DateTime)
                ReportPropertyChanging("DateCreated")
                _DateCreated = StructuralObject.SetValidValue(value, "DateCreated")
                ReportPropertyChanged("DateCreated")
            End Set
        End Property
        Private _DateCreated As Global.System.DateTime

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMemberAttribute()>
        Public Property UserCreated() As Integer
            Get
                Return _UserCreated
            End Get
            Set(value As Integer)
                ReportPropertyChanging("UserCreated")
                ' This is a plain Integer defaulting to 0. The factory requires it, and no check
                ' here confirms that it matches an existing user record.
                _UserCreated = StructuralObject.SetValidValue(value, "UserCreated")
                ReportPropertyChanged("UserCreated")
            End Set
        End Property
        Private _UserCreated As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMemberAttribute()>
        Public Property RelProjectID() As Integer
            Get
                Return _RelProjectID
            End Get
            Set(value As Integer)
                ReportPropertyChanging("RelProjectID")
                ' This is also non-nullable and required by the factory. The class declares no
                ' navigation property for it, so it stays a bare number.
                _RelProjectID = StructuralObject.SetValidValue(value, "RelProjectID")
                ReportPropertyChanged("RelProjectID")
            End Set
        End Property
        Private _RelProjectID As Integer

#End Region
#Region "Navigation Properties"

        ''' <summary>
        ''' XmlIgnore and SoapIgnore keep this collection out of XML and SOAP serialization, while
        ''' DataMember still includes it in DataContract serialization. With the class's
        ''' IsReference:=True, that serializer writes each entity once and refers back to it
        ''' afterwards.
        ''' </summary>
        <XmlIgnoreAttribute()>
        <SoapIgnoreAttribute()>
        <DataMemberAttribute()>
        <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_DocumentRoute_Documents", "DocumentRoute")>
        Public Property DocumentRoutes() As EntityCollection(Of DocumentRoute)
            Get
                ' The association string must be the namespace-qualified form of the one in the
                ' attribute above, "ObdaTix" plus "FK_DocumentRoute_Documents", and the role must
                ' be "DocumentRoute". Otherwise the relationship manager cannot resolve the
                ' related end.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of DocumentRoute)("ObdaTix.FK_DocumentRoute_Documents", "DocumentRoute")
            End Get
            Set(value As EntityCollection(Of DocumentRoute))
                ' Nothing is ignored, so the collection already known to the relationship manager
                ' stays in place. A non-Nothing collection, such as one rebuilt by a deserializer,
                ' is attached through InitializeRelatedCollection.
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of DocumentRoute)("ObdaTix.FK_DocumentRoute_Documents", "DocumentRoute", value)
                End If
            End Set
        End Property

        <XmlIgnoreAttribute()>
        <SoapIgnoreAttribute()>
        <DataMemberAttribute()>
        <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_Documents_Files", "File")>
        Public Property File() As File
            Get
                ' This returns the Value of the shared File reference, which is Nothing when no
                ' related File is present on this object.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of File)("ObdaTix.FK_Documents_Files", "File").Value
            End Get
            Set(value As File)
                ' Assigning a File replaces the current related File through the same reference
                ' that FileReference exposes; assigning Nothing clears the relationship.
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of File)("ObdaTix.FK_Documents_Files", "File").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Browsable(False) hides this from designer property grids. It gives callers the
        ''' EntityReference itself, for members such as Load and IsLoaded, and it uses the same
        ''' association and role as File, so both see one relationship.
        ''' </summary>
        <BrowsableAttribute(False)>
        <DataMemberAttribute()>
        Public Property FileReference() As EntityReference(Of File)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of File)("ObdaTix.FK_Documents_Files", "File")
            End Get
            Set(value As EntityReference(Of File))
                ' This works like the collection setters. Nothing is ignored, and a non-Nothing
                ' reference, for example from deserialization, is attached through
                ' InitializeRelatedReference.
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of File)("ObdaTix.FK_Documents_Files", "File", value)
                End If
            End Set
        End Property

        <XmlIgnoreAttribute()>
        <SoapIgnoreAttribute()>
        <DataMemberAttribute()>
        <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_Annotations_Documents", "Annotation")>
        Public Property Annotations() As EntityCollection(Of Annotation)
            Get
                ' This uses the same lookup as DocumentRoutes but names association
                ' "FK_Annotations_Documents" and role "Annotation"; the strings here and in the
                ' attribute must stay in step.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Annotation)("ObdaTix.FK_Annotations_Documents", "Annotation")
            End Get
            Set(value As EntityCollection(Of Annotation))
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Annotation)("ObdaTix.FK_Annotations_Documents", "Annotation", value)
                End If
            End Set
        End Property

        <XmlIgnoreAttribute()>
        <SoapIgnoreAttribute()>
        <DataMemberAttribute()>
        <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_EformData_Documents", "EformData")>
        Public Property EformDatas() As EntityCollection(Of EformData)
            Get
                ' The role name "EformData" is singular while the property is EformDatas; the
                ' lookup depends on the role string, not on the property name.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of EformData)("ObdaTix.FK_EformData_Documents", "EformData")
            End Get
            Set(value As EntityCollection(Of EformData))
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of EformData)("ObdaTix.FK_EformData_Documents", "EformData", value)
                End If
            End Set
        End Property

        <XmlIgnoreAttribute()>
        <SoapIgnoreAttribute()>
        <DataMemberAttribute()>
        <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_EformDetail_Documents", "EFormDetail")>
        Public Property EFormDetails() As EntityCollection(Of EFormDetail)
            Get
                ' Model names are case-sensitive. The association is spelled
                ' "FK_EformDetail_Documents" while the role is "EFormDetail", and both must be
                ' kept exactly as the model spells them.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of EFormDetail)("ObdaTix.FK_EformDetail_Documents", "EFormDetail")
            End Get
            Set(value As EntityCollection(Of EFormDetail))
                If value IsNot Nothing Then
                    ' As with the other collections, this initializes the related end only for a
                    ' non-Nothing value, so assigning Nothing leaves the current collection
                    ' untouched.
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of EFormDetail)("ObdaTix.FK_EformDetail_Documents", "EFormDetail", value)
                End If
            End Set
        End Property

#End Region
    End Class

End Namespace
