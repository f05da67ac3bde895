' Keeps records of shared documents: ExternalDocument holds one share, and
' ExternalDocumentsCollection loads and holds a set of them. The collection follows the same flow
' as the other typed collections. Add and AddNew raise a cancellable ItemAdded event before wiring
' and storing an item. Fill narrows its filter by the parent's document or file id and then runs
' the base load. Populate maps DataSet rows onto new objects and finally clears their sync flags.
' Each setter on ExternalDocument promotes the inherited sync flag from NoChange to Edit, so only
' later assignments mark a loaded share as changed.
Option Explicit On

<Serializable()> Public Class ExternalDocumentsCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Counter As Int64 = 0
    Private m_Filter As New Filter.ExternalDocumentFilter

    Public Sub New()
        MyBase.New()
        ' The collection is marked as data-backed and non-transactional, and its children are
        ' typed as ExternalDocument.
        m_ObjectType = FBEnumerations.ObjectType.ExternalDocumentCollection
        m_ChildObjectType = FBEnumerations.ObjectType.ExternalDocument
        m_IsData = True
        m_IsTransactional = False
    End Sub

    Public Shadows Property Filter() As Filter.ExternalDocumentFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.ExternalDocumentFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Function Fill() As Int64
        ' A Document parent sets only the filter's DocumentID and a File parent sets only its
        ' FileID. With any other parent, both keep their current values.
        Dim parent_object As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf parent_object Is Document Then
            Dim FBDocument As Document = CType(parent_object, Document)
            ' The document's OriginID is used here, not an id named after the document object
            ' itself.
            m_Filter.DocumentID = FBDocument.OriginID
        ElseIf TypeOf parent_object Is File Then
            Dim FBFile As File = CType(parent_object, File)
            m_Filter.FileID = FBFile.FileID
        End If

        Dim records As Long = MyBase.Fill
        ' Clearing after the load means criteria set by a caller apply to one Fill only.
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.ExternalDocumentFilter
        Return records
    End Function

    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)

        Dim bCancel As Boolean = False
        ' Any object that is not an ExternalDocument throws instead of being silently dropped.
        If TypeOf NewItem Is ExternalDocument Then
            RaiseEvent ItemAdded(CType(NewItem, ExternalDocument), bCancel)
            If Not bCancel Then
                ' Skipping WireChild when Rewire is False leaves the item stored without being
                ' wired to this collection.
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when an ItemAdded handler cancels the new item.
    ''' </summary>
    Public Function AddNew() As ExternalDocument
        Dim bCancel As Boolean = False
        Dim NewExternal As New ExternalDocument

        'Raise the Item Added event ...
        RaiseEvent ItemAdded(NewExternal, bCancel)
        If Not bCancel Then
            WireChild(NewExternal)
            List.Add(NewExternal)
            Return NewExternal
        Else
            Return Nothing
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ExternalDocument
        Get
            ' Indexes beyond the last item give Nothing, while negative ones go straight to the
            ' list.
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), ExternalDocument)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ds As DataSet) As Long
        ' -1 signals a missing DataSet, while an empty table yields 0.
        If ds Is Nothing Then Return -1

        Dim iCount As Long = 0

        For Each row As DataRow In ds.Tables(0).Rows
            ' The count includes rows whose add was cancelled, so it can exceed the number of
            ' items actually stored.
            iCount = iCount + 1
            'Create a new external document and add it to the collection
            Dim NewDoc As New ExternalDocument
            ' The add runs before any field is set, so event handlers see a blank share.
            Add(NewDoc)

            ' NewDoc is the object just added, unless an ItemAdded handler cancelled the add.
            With NewDoc
                ' ExternalDocID writes the inherited object id, so this column becomes the
                ' object's own id.
                If FBFunctions.IsValidColumn(row, "ExternalDocID") Then .ExternalDocID = CType(row("ExternalDocID"), Int64)
                If FBFunctions.IsValidColumn(row, "UserID") Then .UserID = CType(row("UserID"), Int64)
                If FBFunctions.IsValidColumn(row, "DocumentID") Then .DocumentID = CType(row("DocumentID"), Int64)
                If FBFunctions.IsValidColumn(row, "ExpirationDate") Then .ExpirationDate = CType(row("ExpirationDate"), Date)
                If FBFunctions.IsValidColumn(row, "DateShared") Then .DateShared = CType(row("DateShared"), Date)
                ' The "Token" column feeds the ExternalToken property, so the column name and the
                ' property name differ.
                If FBFunctions.IsValidColumn(row, "Token") Then .ExternalToken = CStr(row("Token"))
                ' CInt converts the status value, rounding a fractional number to the nearest
                ' integer.
                If FBFunctions.IsValidColumn(row, "Status") Then .Status = CInt(row("Status"))
                If FBFunctions.IsValidColumn(row, "FileID") Then .FileID = CType(row("FileID"), Int64)
                If FBFunctions.IsValidColumn(row, "SecurityUser") Then .SecurityUser = CType(row("SecurityUser"), Int64)
                ' All the assignments above set the flag to Edit, so it is put back to NoChange
                ' for a freshly loaded record.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With

        Next row

        ' The base Populate runs only after every row has been turned into an object.
        MyBase.Populate(ds)
        Return iCount

    End Function

End Class

''' <summary>
''' One shared-document record, linking a document or file, a user and a security user to a token, a
''' share date, an expiry date and a status.
''' </summary>
<Serializable()> Public Class ExternalDocument
    Inherits Base

    Private m_DocumentID As Int64 = 0
    Private m_ExternalToken As String = String.Empty
    Private m_UserID As Int64 = 0
    ''' <summary>
    ''' Neither date has an initializer, so both start at Date's minimum value until they are set or
    ''' loaded.
    ''' </summary>
    Private m_ExpirationDate As DateTime
    Private m_DateShared As DateTime
    ''' <summary>
    ''' Status has no initializer and starts at 0.
    ''' </summary>
    Private m_Status As Integer
    Private m_FileID As Int64 = 0
    Private m_SecurityUser As Int64 = 0

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.ExternalDocument

        WireCollections()
    End Sub

    ''' <summary>
    ''' Backed by the inherited m_ObjectID, so this id is the one the base class tracks.
    ''' </summary>
    Public Property ExternalDocID() As Int64
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Int64)
            ' The flag moves to Edit only from NoChange, so other states survive further edits.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property DocumentID() As Int64
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocumentID = Value
        End Set
    End Property

    Public Property ExternalToken() As String
        Get
            Return m_ExternalToken
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ExternalToken = Value
        End Set
    End Property

    Public Property ExpirationDate() As Date
        Get
            Return m_ExpirationDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ExpirationDate = Value

        End Set
    End Property

    Public Property DateShared() As Date
        Get
            Return m_DateShared
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DateShared = Value
        End Set
    End Property

    Public Property UserID() As Int64
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property

    Public Property Status() As Integer
        Get
            Return m_Status
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = Value
        End Set
    End Property

    Public Property FileID() As Int64
        Get
            Return m_FileID
        End Get
        Set(ByVal Value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileID = Value
        End Set
    End Property

    Public Property SecurityUser() As Int64
        Get
            Return m_SecurityUser
        End Get
        Set(ByVal Value As Int64)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SecurityUser = Value
        End Set
    End Property


    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' The token is what this object shows when converted to text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_ExternalToken
    End Function

    ''' <summary>
    ''' Empty because this class declares no child objects whose ids would need updating.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
