Imports JalneVan.FBEnumerations
Imports JalneVan.Filter
Imports JalneVan.Business

''' <summary>
''' Checklist Item
''' </summary>
<Serializable()>
Public Class ChecklistItemCollection
    Inherits BaseCollection

#Region " Events "
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region

#Region " Declarations "
    Private m_Filter As New ChecklistItemFilter
#End Region

#Region " Accessor Properties "

    Public Shadows Property Filter() As ChecklistItemFilter
        Get
            Return m_Filter
        End Get
        Set(value As ChecklistItemFilter)
            m_Filter = value
        End Set
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    ''' Adds a new object to the collection.
    ''' </summary>
    ''' <param name="NewItem">The object to add to the collection.</param>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim x As ChecklistItem
        Dim Cancel As Boolean = False

        If TypeOf (NewItem) Is ChecklistItem Then
            For Each x In Me
                ' CheckCode must be unique in the collection regardless of case, so "abc" and
                ' "ABC" clash. The check runs before ItemAdded, so handlers never see a duplicate.
                If x.CheckCode.ToUpper = DirectCast(NewItem, ChecklistItem).CheckCode.ToUpper Then ' all caps
                    Throw New FBException(FBEnumerations.ErrorCodes.ChecklistItem_Add_Custom_Error,
                                        New Exception("Duplicate CheckCode " & x.CheckCode & " not allowed"), Nothing)
                End If
            Next
            ' A handler can set Cancel to drop the item; it is then neither wired nor added, and
            ' no error is raised.
            RaiseEvent ItemAdded(DirectCast(NewItem, ChecklistItem), Cancel)
            If Not Cancel Then
                If Rewire Then
                    Me.WireChild(DirectCast(NewItem, Base))
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                new Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As ChecklistItem
        Dim Cancel As Boolean = False
        Dim o As New ChecklistItem()

        RaiseEvent ItemAdded(o, Cancel)

        If Not Cancel Then
            Me.WireChild(o)
            List.Add(o)
            Return o
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Standard collection accessor.
    ''' </summary>
    ''' <param name="index">An Integer specifying the position in the collection of the object to return.</param>
    ''' <value>The object located by the index argument.</value>
    ''' <returns>The ChecklistItem at the index, or Nothing if the index is past the end of the collection.</returns>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ChecklistItem
        Get
            If index <= List.Count - 1 Then
                Return DirectCast(List(index), ChecklistItem)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Populates the collection given a DataSet.
    ''' </summary>
    ''' <param name="ds">A DataSet to use as a source for the collection's values.</param>
    ''' <returns>A Long containing a count of the number of records that were found.</returns>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        Dim dr As DataRow
        Dim lCount As Long

        If ds Is Nothing Then
            ' -1 marks a missing DataSet, distinct from 0 for an empty table.
            Return -1
        End If

        lCount = 0
        For Each dr In ds.Tables(0).Rows
            lCount += 1

            Dim iBefore As Integer = Me.Count
            Add(New ChecklistItem)
            If Me.Count = iBefore Then Continue For

            With Me.Item(Me.Count - 1)
                ' A column missing from the result leaves that property at its default, such as
                ' the 1990-01-01 completion date.
                If FBFunctions.IsValidColumn(dr, "FileID") Then
                    .FileID = dr("FileID")
                End If
                If FBFunctions.IsValidColumn(dr, "ChecklistItemID") Then
                    .ChecklistItemID = dr("ChecklistItemID")
                End If
                If FBFunctions.IsValidColumn(dr, "CheckCode") Then
                    .CheckCode = dr("CheckCode")
                End If
                If FBFunctions.IsValidColumn(dr, "DateCompleted") Then
                    .DateCompleted = dr("DateCompleted")
                End If
                ' Set last, because each property setter above turns a NoChange item into Edit;
                ' loaded rows must start unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next dr

        ' Base population runs only after every row has been added.
        MyBase.Populate(ds)
        Return lCount
    End Function

    ''' <summary>
    ''' Locates a ChecklistItem in the collection.
    ''' </summary>
    ''' <param name="ChecklistItemID">A Long containing the Id of the checklist item to locate.</param>
    ''' <returns>The ChecklistItem object that was found.  Nothing if no such object is found.</returns>
    Public Function FindChecklistItem(ByVal ChecklistItemID As Long) As ChecklistItem
        Dim r As ChecklistItem = Nothing
        Dim item As ChecklistItem
        For Each item In Me
            ' Both IDs are compared as trimmed upper-case text; the first match in list order is
            ' returned.
            If UCase(Trim(item.ChecklistItemID)) = UCase(Trim(ChecklistItemID)) Then
                r = item
                Exit For
            End If
        Next
        Return r
    End Function

    ''' <summary>
    ''' Locates a ChecklistItem in the collection.
    ''' </summary>
    ''' <param name="CheckCode">A String containing the check code of the checklist item to locate.</param>
    ''' <returns>The ChecklistItem object that was found.  Nothing if no such object is found.</returns>
    Public Function FindChecklistItem(ByVal CheckCode As String) As ChecklistItem
        Dim r As ChecklistItem = Nothing
        Dim item As ChecklistItem
        For Each item In Me
            ' Matching ignores case and surrounding spaces, so " abc" finds "ABC"; the first match
            ' wins.
            If UCase(Trim(item.CheckCode)) = UCase(Trim(CheckCode)) Then
                r = item
                Exit For
            End If
        Next
        Return r
    End Function

    Public Overloads Sub Sort()
        Sort("CheckCode")
    End Sub
#End Region

#Region " Overrides "
    ''' <summary>
    ''' Updates the underlying dataset.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim fld As Object

        ' Only a File parent sets the filter; with any other parent the filter stays as the caller
        ' set it.
        fld = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf fld Is File Then
            Dim ffld As File
            ffld = DirectCast(fld, File)
            m_Filter.FileID = ffld.m_ObjectID

            ' If file has Filepointer, use that as fileid filter for ChecklistItem recs, because they go together
            If ffld.FilePtr <> 0 Then
                m_Filter.FileID = ffld.FilePtr
            End If
        End If

        Dim r As Long = MyBase.Fill
        ' ClearOnFill puts in a fresh filter after loading, so the next Fill does not reuse this
        ' FileID.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New ChecklistItemFilter
        End If
        Return r
    End Function
#End Region

#Region " Ctor "

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.ChecklistItemCollection
        m_ChildObjectType = FBEnumerations.ObjectType.ChecklistItem
        m_IsData = True
        ' Flagged as data but not transactional, unlike CheckoutCollection.
        m_IsTransactional = False
    End Sub
#End Region

End Class
''' <summary>
''' Checklist Item
''' </summary>
<Serializable()>
Public Class ChecklistItem
    Inherits Base

#Region " Declarations "
    Private m_FileID As Long = 0
    Private m_CheckCode As String = String.Empty
    ''' <summary>
    ''' Default is 1990-01-01 at midnight, the same value CheckoutCollection.GetDataset treats as no
    ''' date.
    ''' </summary>
    Private m_DateCompleted As Date = "1990/01/01"
#End Region

#Region " Accessor Properties "

    Public Property FileID() As Long
        Get
            Return m_FileID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_FileID = Value
        End Set
    End Property

    Public Property ChecklistItemID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property

    Public Property CheckCode() As String
        Get
            Return m_CheckCode
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_CheckCode = Value
        End Set
    End Property

    Public Property DateCompleted() As Date
        Get
            Return m_DateCompleted
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_DateCompleted = Value
        End Set
    End Property
#End Region

#Region " Methods "

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

#End Region

#Region " Ctor "
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.ChecklistItem
        WireCollections()
    End Sub
#End Region

#Region " Overrides "
    ''' <summary>
    ''' Updates the object's Id properties using the contents of the SyncList
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChildIDs()
    End Sub

    Public Overrides Function ToString() As String
        Return m_CheckCode
    End Function

#End Region


End Class
