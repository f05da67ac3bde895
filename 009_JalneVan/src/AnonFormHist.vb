' Holds form-history records tied to an anonymous visit and loads them from a data set.
' AnonFormHistCollection accepts only AnonFormHist items, lets ItemAdded handlers veto each
' addition, and wires each accepted child before storing it. When FindParent returns an AnonVisit,
' AddNew gives new items that visit's ID, and Fill narrows its filter to that visit before the
' base fill runs. Each AnonFormHist setter moves the sync flag from NoChange to Edit, so Populate
' sets the flag back to NoChange after it copies a row in.
Imports JalneVan.FBEnumerations
<Serializable()> _
Public Class AnonFormHistCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Passes Rewire as True, so a plain Add wires the child to this collection before storing it
    ''' unless a handler cancels.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Any type other than AnonFormHist throws an FBException and is not stored. A handler that
    ''' sets Cancel to True leaves the list unchanged, and Rewire False stores the item without
    ''' calling WireChild.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf (NewItem) Is AnonFormHist Then
            RaiseEvent ItemAdded(DirectCast(NewItem, AnonFormHist), cancel)
            If Not cancel Then
                If Rewire Then Me.WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when an ItemAdded handler cancels, so callers must check the result;
    ''' otherwise the item is wired and appended.
    ''' </summary>
    Public Function AddNew() As AnonFormHist
        Dim NewItem As New AnonFormHist, cancel As Boolean = False
        ' If FindParent returns an AnonVisit, the new record takes that visit's ID; under any
        ' other parent, AnonVisitID stays at its empty default.
        Dim ChildIDs As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf (ChildIDs) Is AnonVisit Then
            Dim parentVisit As AnonVisit = ChildIDs
            NewItem.AnonVisitID = parentVisit.AnonVisitID
        End If
        RaiseEvent ItemAdded(NewItem, cancel)
        If Not cancel Then
            WireChild(NewItem)
            List.Add(NewItem)
            Return NewItem
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Only an index past the end returns Nothing. For example, with 3 items, index 3 gives Nothing
    ''' and index 2 gives the last item.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As AnonFormHist
        Get
            If index > List.Count - 1 Then Return Nothing
            Return DirectCast(List.Item(index), AnonFormHist)
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a missing data set, otherwise the number of rows read from its first table;
    ''' for a three-row table it returns 3.
    ''' </summary>
    Public Overrides Function Populate(ds As System.Data.DataSet) As Long
        Dim dr As DataRow, l As Long
        If ds Is Nothing Then
            Return -1
        End If
        l = 0
        For Each dr In ds.Tables(0).Rows
            l = l + 1
            ' Each row becomes a fresh item appended at the end, which is why the With block reads
            ' index Count - 1.
            Me.Add(New AnonFormHist)
            With Me.Item(Me.Count - 1)
                If IsValidColumn(dr, "AnonFormHistID") Then .AnonFormHistID = CType(dr("AnonFormHistID"), Long)
                ' ToString turns the stored ID, whatever its column type, into the string the
                ' property holds.
                If IsValidColumn(dr, "AnonVisitID") Then .AnonVisitID = dr("AnonVisitID").ToString
                If IsValidColumn(dr, "EformID") Then .EformID = CType(dr("EformID"), Long)
                If IsValidColumn(dr, "RevisionParentID") Then .RevisionParentID = CType(dr("RevisionParentID"), Long)
                If IsValidColumn(dr, "Status") Then .Status = CType(dr("Status"), Long)
                If IsValidColumn(dr, "DocumentID") Then .DocumentID = CType(dr("DocumentID"), Long)
                If IsValidColumn(dr, "FileID") Then .FileID = CType(dr("FileID"), Long)
                ' The setters above flipped the flag to Edit, so it is reset here to mark the
                ' loaded item as unchanged.
                .SyncFlag = ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return l
    End Function

    ''' <summary>
    ''' Compares the IDs as trimmed, upper-cased text, which for two Long values comes down to plain
    ''' equality (42 and 42 both give "42"); returns Nothing if no item matches.
    ''' </summary>
    Public Function FindAnonFormHist(ByVal AnonFormHistID As Long) As AnonFormHist
        Dim tg As AnonFormHist
        For Each tg In Me
            If UCase(Trim(CStr(tg.AnonFormHistID))) = UCase(Trim(CStr(AnonFormHistID))) Then
                Return tg
            End If
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        MyBase.Sort("AnonVisitID")
    End Sub

    ''' <summary>
    ''' The filter is narrowed to the parent visit before MyBase.Fill runs. When ClearOnFill is set,
    ''' it is replaced afterwards, so the next fill starts from a fresh filter.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim cnt As Long
        Dim ChildIDs As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf (ChildIDs) Is AnonVisit Then
            Dim parentVisit As AnonVisit = ChildIDs
            Me.m_Filter.AnonVisitID = parentVisit.AnonVisitID
        End If
        cnt = MyBase.Fill
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.AnonFormHistFilter
        Return cnt
    End Function

    Private m_Filter As New Filter.AnonFormHistFilter
    ''' <summary>
    ''' Shadows the base Filter with the form-history filter type; Fill reads this filter and may
    ''' replace it.
    ''' </summary>
    Public Shadows Property Filter() As Filter.AnonFormHistFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.AnonFormHistFilter)
            m_Filter = Value
        End Set
    End Property

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonFormHistCollection
        m_ChildObjectType = FBEnumerations.ObjectType.AnonFormHist
        m_IsData = True
        m_IsTransactional = True
    End Sub
End Class

<Serializable()>
Public Class AnonFormHist
    Inherits Base

    ''' <summary>
    ''' The field initializer sets m_Status to 0 first and this constructor then overrides it, so a
    ''' new record starts with Status 1. WireCollections runs after m_AnonFormData already exists.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonFormHist
        m_Status = 1
        WireCollections()
    End Sub

    ''' <summary>
    ''' The ID is stored in the base m_ObjectID rather than in a field of its own.
    ''' </summary>
    Public Property AnonFormHistID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange becomes Edit, so any other flag that is already set is kept.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Private m_AnonVisitID As String = ""
    Public Property AnonVisitID() As String
        Get
            Return m_AnonVisitID
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_AnonVisitID = Value
        End Set
    End Property

    Private m_RevisionParentID As Long = 0
    Public Property RevisionParentID() As Long
        Get
            Return m_RevisionParentID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_RevisionParentID = Value
        End Set
    End Property

    Private m_EformID As Long = 0
    Public Property EformID() As Long
        Get
            Return m_EformID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_EformID = Value
        End Set
    End Property

    Private m_Status As Long = 0
    Public Property Status() As Long
        Get
            Return m_Status
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_Status = Value
        End Set
    End Property

    Private m_DocumentID As Long = 0
    Public Property DocumentID() As Long
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_DocumentID = Value
        End Set
    End Property

    ' The file the draft's document was filed to (0 while it is only a draft).
    Private m_FileID As Long = 0
    Public Property FileID() As Long
        Get
            Return m_FileID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then m_SyncFlag = ObjectSyncFlag.Edit
            m_FileID = Value
        End Set
    End Property

    ' Property procedures for collections 
    <Xml.Serialization.XmlIgnoreAttribute()>
    <NonSerialized()>
    Private m_AnonFormData As New AnonFormDataCollection
    ''' <summary>
    ''' The child collection is left out of XML and binary serialization, so a serialized record
    ''' carries no form data with it.
    ''' </summary>
    <Xml.Serialization.XmlIgnoreAttribute()>
    Public Property AnonFormData() As AnonFormDataCollection
        Get
            Return m_AnonFormData
        End Get
        Set(ByVal Value As AnonFormDataCollection)
            m_AnonFormData = Value
        End Set
    End Property

    ''' <summary>
    ''' Wires the form-data child collection first, then runs the base wiring.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollection(m_AnonFormData)
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Shows the record by its visit ID.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_AnonVisitID
    End Function

    ''' <summary>
    ''' Always reports False and removes nothing.
    ''' </summary>
    Public Overrides Function [Delete]() As Boolean
        Return False
    End Function

    Public Overrides Sub UpdateChildIDs()
        '   Since the parent object is the first tier child, there is nothing to update 
    End Sub

End Class
