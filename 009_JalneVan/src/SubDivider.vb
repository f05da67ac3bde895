' Keeps a list of SubDivider records and converts between them and a DataTable whose columns match
' by name in both directions. Populate creates one SubDivider per row of the first table and sends
' it through Add, so ItemAdded handlers see it. It then copies the columns that
' FBFunctions.IsValidColumn accepts and marks the item unchanged. GetDataset rebuilds the table
' from the current items and clears the dirty flag, and Fill scopes the filter to the parent
' File's ID before the base load. Each SubDivider setter turns a NoChange sync flag into Edit. A
' SubDivider also stamps its own ID onto each Document reported by its Documents collection's
' ItemAdded event.
Option Explicit On

Imports JalneVan.Filter

<Serializable()> Public Class SubDividerCollection
    Inherits BaseCollection
#Region "Properties"

    ''' <summary>
    ''' Handlers get the candidate SubDivider and set Cancel to True to keep it out of the list.
    ''' </summary>
    Public Delegate Sub ItemAddedEventHandler(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Public Event ItemAdded As ItemAddedEventHandler

    Friend _fields As New FieldCollection
    Public ReadOnly Property Fields As FieldCollection
        Get
            Return _fields
        End Get
    End Property

    ''' <summary>
    ''' The field is typed as the IFileFilter interface but starts as a SubDividerFilter, and Fill
    ''' resets it to one. Fill writes FileID and reads ClearOnFill through this interface.
    ''' </summary>
    Private _filter As IFileFilter = New SubDividerFilter
    Public Shadows Property Filter() As IFileFilter
        Get
            Return _filter
        End Get
        Set(ByVal Value As IFileFilter)
            _filter = Value
        End Set
    End Property

#End Region

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument form always wires the child, so items added through Populate are
        ' wired too.
        Add(NewItem, True)
    End Sub

    Public Overrides Overloads Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Bail As Boolean = False

        ' Only SubDivider instances are accepted. Nothing or any other type raises FBException
        ' before ItemAdded fires.
        If TypeOf NewItem Is SubDivider Then
            RaiseEvent ItemAdded(DirectCast(NewItem, SubDivider), Bail)

            If Bail = False Then
                ' With Rewire False the item is stored without WireChild being called.
                If Rewire = True Then
                    WireChild(DirectCast(NewItem, Base))
                End If

                MyBase.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As SubDivider
        Dim NewObject As New SubDivider
        Dim bCancel As Boolean = False

        RaiseEvent ItemAdded(NewObject, bCancel)

        ' A cancelled object is dropped and Nothing is returned, so callers must test the result.
        If bCancel = False Then
            WireChild(NewObject)
            MyBase.List.Add(NewObject)
            Return NewObject
        Else
            Return Nothing
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As SubDivider
        Get
            ' An index past the end yields Nothing rather than an exception.
            If index > Me.List.Count - 1 Then
                Return Nothing
            Else
                Return CType(Me.List.Item(index), SubDivider)
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim RowCount As Long
        Dim row As DataRow

        ' Error out on invalid dataset
        If ds Is Nothing Then Return -1

        ' Loop through each row of the dataset
        RowCount = 0
        ' Only the first table is read. RowCount includes every row, even those whose item an
        ' ItemAdded handler cancelled.
        For Each row In ds.Tables(0).Rows
            RowCount += 1

            ' Add a new object to the object collection
            Dim NewItem As New SubDivider
            Add(NewItem)
            ' Fills the item that was passed to Add, whether or not Add kept it.
            With NewItem

                ' Loop through each of the columns in the datarow creating properties (columns) along the way
                If FBFunctions.IsValidColumn(row, "SubDividerID") Then
                    .SubDividerId = CType(row("SubDividerID"), Long)
                End If

                If FBFunctions.IsValidColumn(row, "FileID") Then
                    .FileId = CType(row("FileID"), Long)
                End If

                If FBFunctions.IsValidColumn(row, "DocumentID") Then
                    .DocumentId = CType(row("DocumentID"), Long)
                End If

                If FBFunctions.IsValidColumn(row, "Separator") Then
                    .Separator = CType(row("Separator"), String)
                End If

                If FBFunctions.IsValidColumn(row, "Divider") Then
                    .Divider = CType(row("Divider"), String)
                End If

                ' Column names are one-based while the array is zero-based: fieldIndex 0 reads
                ' "Field1" and fieldIndex 2 reads "Field3". Assigning an element goes into the
                ' array returned by Fields, not through the property setter.
                For fieldIndex As Integer = 0 To FBFunctions.FieldCount - 1
                    If FBFunctions.IsValidColumn(row, "Field" & (fieldIndex + 1).ToString) Then
                        .Fields(fieldIndex) = CType(row("Field" & (fieldIndex + 1).ToString), String)
                    End If
                Next fieldIndex

                If FBFunctions.IsValidColumn(row, "SubDividerDateCreated") Then
                    .SubDividerDateCreated = CType(row("SubDividerDateCreated"), Date?)
                Else
                    ' Without a usable column the date becomes an empty nullable, which GetDataset
                    ' later writes back as DBNull.
                    .SubDividerDateCreated = New Date?
                End If

                If FBFunctions.IsValidColumn(row, "DocumentNumber") Then
                    .DocumentNumber = CType(row("DocumentNumber"), Long)
                End If

                ' Pages falls back to 1, not 0, when the column is missing or rejected.
                .Pages = If(FBFunctions.IsValidColumn(row, "Pages"), CType(row("Pages"), Long), 1)

                If FBFunctions.IsValidColumn(row, "SubDividerName") Then
                    .SubDividerName = CType(row("SubDividerName"), String)
                End If

                If FBFunctions.IsValidColumn(row, "DocumentName") Then
                    .DocumentName = CType(row("DocumentName"), String)
                End If

                ' The row column is named DocDate but feeds DocumentDate. GetDataset writes the
                ' same column name back.
                If FBFunctions.IsValidColumn(row, "DocDate") Then
                    .DocumentDate = CType(row("DocDate"), Date)
                End If

                If FBFunctions.IsValidColumn(row, "LockedBy") Then
                    .LockedBy = CType(row("LockedBy"), Long)
                End If

                ' This runs after every assignment above, since each SubDivider setter may have
                ' turned NoChange into Edit, and loaded items must start unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next row
        MyBase.Populate(ds)

        Return RowCount
    End Function

    Protected Overrides Sub GetDataset()
        ' Column names and types mirror those Populate reads, including the numbered FieldN
        ' columns, so a table built here can be fed back to Populate.
        Dim dt As New DataTable("SubDividers")

        dt.Columns.Add(New DataColumn("SubDividerID", GetType(Long)))
        dt.Columns.Add(New DataColumn("FileID", GetType(Long)))
        dt.Columns.Add(New DataColumn("DocumentID", GetType(Long)))
        dt.Columns.Add(New DataColumn("Separator", GetType(String)))
        dt.Columns.Add(New DataColumn("Divider", GetType(String)))

        Dim fieldIndex As Integer
        For fieldIndex = 0 To FBFunctions.FieldCount - 1
            dt.Columns.Add(New DataColumn("Field" & (fieldIndex + 1).ToString, GetType(String)))
        Next fieldIndex

        dt.Columns.Add(New DataColumn("SubDividerDateCreated", GetType(Date)))
        dt.Columns.Add(New DataColumn("DocumentNumber", GetType(Long)))
        dt.Columns.Add(New DataColumn("Pages", GetType(Long)))
        dt.Columns.Add(New DataColumn("SubDividerName", GetType(String)))
        dt.Columns.Add(New DataColumn("DocumentName", GetType(String)))
        dt.Columns.Add(New DataColumn("DocDate", GetType(Date)))
        dt.Columns.Add(New DataColumn("LockedBy", GetType(Long)))

        ' One row is added per item in list order, so the table row count equals the collection
        ' Count.
        For Each oSubDivider As SubDivider In Me
            Dim row As DataRow = dt.NewRow()

            row("SubDividerID") = oSubDivider.SubDividerId
            row("FileID") = oSubDivider.FileId
            row("DocumentID") = oSubDivider.DocumentId
            row("Separator") = oSubDivider.Separator
            row("Divider") = oSubDivider.Divider

            ' The same one-based naming applies: array slot 0 goes to "Field1".
            For rowFieldIndex As Integer = 0 To FBFunctions.FieldCount - 1
                row("Field" & (rowFieldIndex + 1).ToString) = oSubDivider.Fields(rowFieldIndex)
            Next rowFieldIndex

            ' An empty creation date is stored as DBNull because the column is typed Date and
            ' cannot hold Nothing.
            If oSubDivider.SubDividerDateCreated.HasValue Then
                row("SubDividerDateCreated") = oSubDivider.SubDividerDateCreated.Value
            Else
                row("SubDividerDateCreated") = DBNull.Value
            End If
            row("DocumentNumber") = oSubDivider.DocumentNumber
            row("Pages") = oSubDivider.Pages
            row("SubDividerName") = oSubDivider.SubDividerName
            row("DocumentName") = oSubDivider.DocumentName
            row("DocDate") = oSubDivider.DocumentDate
            row("LockedBy") = oSubDivider.LockedBy

            dt.Rows.Add(row)
        Next oSubDivider

        ' AcceptChanges leaves every row Unchanged. The old tables are then removed so m_DataSet
        ' holds only this one, and the dirty flag is cleared because the table now reflects the
        ' items.
        dt.AcceptChanges()
        m_DataSet.Tables.Clear()
        m_DataSet.Tables.Add(dt)
        m_DataSetDirty = False
    End Sub

    ''' <summary>
    ''' Retrieves a SubDivider object with a given SubDividerId.  The SubDividerId is the PK on the DB.
    ''' </summary>
    ''' <param name="subDividerId"></param>
    ''' <returns></returns>
    Public Function FindSubDivider(ByVal subDividerId As Long) As SubDivider
        Dim oSubDivider As SubDivider

        ' This is a linear scan. With duplicate IDs the first match in list order is returned, and
        ' Nothing means there was no match.
        For Each oSubDivider In Me
            If oSubDivider.SubDividerId = subDividerId Then
                Return oSubDivider
            End If
        Next oSubDivider

        Return Nothing
    End Function

    ''' <summary>
    ''' Retrieves a SubDivider object with a given DocumentId.  The Document Id is the PK on the Document table.
    ''' </summary>
    ''' <param name="documentId"></param>
    ''' <returns></returns>
    Public Function FindSubDividerByDocumentID(ByVal documentId As Long) As SubDivider
        Dim lookForSubDivider As SubDivider

        ' This is a linear scan over DocumentId. The first match wins and Nothing is returned when
        ' none is found.
        For Each lookForSubDivider In Me
            If lookForSubDivider.DocumentId = documentId Then
                Return lookForSubDivider
            End If
        Next lookForSubDivider

        Return Nothing
    End Function

#Region "Sort Functions"
    Public Overloads Sub Sort()
        ' The default sort names the SubDividerID and FileID columns, in that order, for the base
        ' Sort overload.
        Sort("SubDividerID, FileID")
    End Sub
#End Region

#Region "Business Functions"
    Public Overrides Function Fill() As Long
        Dim oFile As File
        Dim v As Object

        ' When the parent found is a File, its FileID scopes the filter before the base load.
        ' Otherwise the filter keeps whatever FileID it already held.
        v = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf v Is File Then
            oFile = CType(v, File)
            _filter.FileID = oFile.FileID
        End If

        ' The base Fill's result is returned unchanged.
        Fill = MyBase.Fill()

        ' When ClearOnFill is set, a new SubDividerFilter replaces the used one, dropping the
        ' FileID written above.
        If _filter.ClearOnFill Then _filter = New SubDividerFilter
    End Function
#End Region

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.SubDividerCollection
        m_ChildObjectType = FBEnumerations.ObjectType.SubDivider
    End Sub

    Dim _mFullTextDocumentIDs As New ArrayList
    Public Property FullTextDocumentIDs() As ArrayList
        Get
            Return _mFullTextDocumentIDs
        End Get
        Set(value As ArrayList)
            _mFullTextDocumentIDs = value
        End Set
    End Property

End Class

<Serializable()> Public Class SubDivider
    Inherits Base

#Region "Properties"

    ''' <summary>
    ''' The ID is stored in the base class's m_ObjectID rather than in a field here, which is the
    ''' value Items_ItemAdded copies onto Documents.
    ''' </summary>
    Public Property SubDividerId As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange is promoted to Edit, and any other sync flag is kept. Every setter
            ' below follows the same rule.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            m_ObjectID = Value
        End Set
    End Property

    Private _fileId As Long = 0
    Public Property FileId As Long
        Get
            Return _fileId
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _fileId = value
        End Set
    End Property

    Private _documentId As Long
    Public Property DocumentId As Long
        Get
            Return _documentId
        End Get
        Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _documentId = value
        End Set
    End Property

    Private _separator As String = String.Empty
    Public Property Separator As String
        Get
            Return _separator
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _separator = value
        End Set
    End Property

    Private _divider As String = String.Empty
    Public Property Divider As String
        Get
            Return _divider
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _divider = value
        End Set
    End Property

    Private _subDividerDateCreated As Date?
    Public Property SubDividerDateCreated As Date?
        Get
            Return _subDividerDateCreated
        End Get
        Set(ByVal value As Date?)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _subDividerDateCreated = value
        End Set
    End Property

    ''' <summary>
    ''' The array is sized from FBFunctions.FieldCount, giving one slot per FieldN column that
    ''' Populate reads and GetDataset writes.
    ''' </summary>
    Private _fields(FBFunctions.FieldCount - 1) As String
    Public Property Fields As String()
        Get
            ' The getter returns the array itself, so callers writing elements change this object
            ' without touching the sync flag.
            Return _fields
        End Get
        Set(ByVal value As String())
            ' The setter replaces the whole array reference and marks the object edited.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _fields = value
        End Set
    End Property

    Private _documentNumber As Long
    Public Property DocumentNumber As Long
        Get
            Return _documentNumber
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _documentNumber = Value
        End Set
    End Property

    Private _pages As Long
    Public Property Pages As Long
        Get
            Return _pages
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _pages = Value
        End Set
    End Property

    Private _subDividerName As String = String.Empty
    Public Property SubDividerName As String
        Get
            ' The stored text $$DATE$$, in any letter case, is returned as the current UTC date
            ' without its time part, formatted as a short date by the current culture. The stored
            ' value itself is not changed.
            If _subDividerName.ToUpper().Equals("$$DATE$$") Then
                Dim _date As DateTime = DateTime.UtcNow
                _date = _date.Date
                Return _date.ToShortDateString()
            Else
                Return _subDividerName
            End If
        End Get

        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _subDividerName = value
        End Set
    End Property

    Private _documentName As String = String.Empty
    Public Property DocumentName As String
        Get
            Return _documentName
        End Get
        Set(ByVal value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _documentName = value
        End Set
    End Property

    ''' <summary>
    ''' This field is excluded from binary and XML serialization, and the Documents property is also
    ''' hidden from XML.
    ''' </summary>
    <NonSerialized, Xml.Serialization.XmlIgnore()>
    Private _documents As New DocumentCollection
    <Xml.Serialization.XmlIgnore()> Public Property Documents As DocumentCollection
        Get
            Return _documents
        End Get
        Set(ByVal value As DocumentCollection)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _documents = value
        End Set
    End Property

    ''' <summary>
    ''' This default comes from parsing a fixed string when the object is constructed, and it stays
    ''' in place when Populate finds no DocDate column.
    ''' </summary>
    Private _documentDate As Date = CType("1990/01/01", Date)
    Public Property DocumentDate As Date
        Get
            Return _documentDate
        End Get
        Set(ByVal value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _documentDate = value
        End Set
    End Property

    Private _lockedby As Long
    Public Property LockedBy As Long
        Get
            Return _lockedby
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If

            _lockedby = Value
        End Set
    End Property

#End Region

    Friend Overrides Sub WireCollections()
        WireCollection(_documents)
        ' The handler is removed before it is added, so repeated calls to WireCollections still
        ' leave exactly one handler attached.
        RemoveHandler _documents.ItemAdded, New DocumentCollection.ItemAddedEventHandler(AddressOf Items_ItemAdded)
        AddHandler _documents.ItemAdded, New DocumentCollection.ItemAddedEventHandler(AddressOf Items_ItemAdded)
        ' Collections are wired here before the base class's own wiring.
        MyBase.WireCollections()

    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.SubDivider

        ' Every slot starts as an empty string, so a fresh object never exposes Nothing entries
        ' through Fields.
        For FieldIndex As Integer = 0 To _fields.Length - 1
            _fields(FieldIndex) = String.Empty
        Next FieldIndex

        ' The Documents collection is wired during construction, so documents added to it receive
        ' this object's ID.
        WireCollections()
    End Sub

    Public Overrides Function Save() As Long
        Return MyBase.Save()
    End Function

    Public Overrides Sub UpdateChildIDs()
    End Sub

    Private Sub Items_ItemAdded(ByVal NewObject As Object, ByRef Cancel As Boolean)
        If TypeOf NewObject Is Document Then
            ' This copies the SubDivider's current ID onto the added Document. A later change to
            ' SubDividerId is not passed on to documents already added. Cancel is never set here,
            ' so this handler never blocks an addition.
            CType(NewObject, Document).SubDividerID = m_ObjectID
        End If
    End Sub
End Class
