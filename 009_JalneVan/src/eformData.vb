Imports Core.Models.Enums

<Serializable()> _
Public Class EformDetailCollection
   Inherits BaseCollection

   ''' <summary>
   ''' Shadows hides the base event, so handlers attached through a BaseCollection reference are not
   ''' raised by Add or AddNew here.
   ''' </summary>
   Public Shadows Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

   Dim m_Filter As New Filter.EformDetailFilter
   Public Property Filter() As Filter.EformDetailFilter
      Get
         Return m_Filter
      End Get
      Set(ByVal value As Filter.EformDetailFilter)
         m_Filter = value
      End Set
   End Property

   Public Overrides Sub Add(ByVal NewItem As Object)
      Call Add(NewItem, True)
   End Sub

   ''' <summary>
   ''' Only EformDetail is accepted; any other type throws. With Rewire False the item is appended
   ''' without WireChild.
   ''' </summary>
   Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
      Dim Cancel As Boolean = False
      If TypeOf NewItem Is EformDetail Then
         RaiseEvent ItemAdded(NewItem, Cancel)        ' see if current collection allows this item to be added -- if adding item cancelled it will be set by event handler...
         If Not Cancel Then                           ' depending on collection setup
            If Rewire = True Then
               Call WireChild(NewItem)
            End If
            List.Add(NewItem)
         End If
      Else
         Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
      End If
   End Sub

   ''' <summary>Adds a new EformDetail object to the collection.</summary>
   Public Function AddNew() As EformDetail
      Dim Cancel As Boolean = False
      Dim NewEformDetail As New EformDetail
      RaiseEvent ItemAdded(NewEformDetail, Cancel)              ' see if current collection allows this item to be added -- if adding item cancelled it will be set by event handler... 
      If Not Cancel Then                                        ' depending on collection setup
         Call WireChild(NewEformDetail)
         List.Add(NewEformDetail)
         Return NewEformDetail
      Else
         Return Nothing
      End If
   End Function

   Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As EformDetail
      Get
         ' An index past the end returns Nothing instead of throwing; a negative index is not
         ' checked here and goes straight to List.Item.
         If index > (List.Count - 1) Then
            Return Nothing
         Else
            Return List.Item(index)
         End If
      End Get
   End Property

   ''' <summary>
   ''' Reads only the first table. Returns -1 when ds is Nothing, otherwise the number of rows read,
   ''' so an empty table gives 0. A column missing from the row leaves that property at its default.
   ''' </summary>
   Public Overrides Function Populate(ByVal ds As DataSet) As Long
      If ds Is Nothing Then
         Return -1
      Else
         Dim rowTotal As Long = 0
         Dim dr As DataRow
         For Each dr In ds.Tables(0).Rows
            rowTotal += 1
            Call Add(New EformDetail)
            With Item(Count - 1)
               If FBFunctions.IsValidColumn(dr, "DocumentID") Then .DocumentID = dr.Item("DocumentID")
               If FBFunctions.IsValidColumn(dr, "EformDetailID") Then .EformDetailID = dr.Item("EformDetailID")
               If FBFunctions.IsValidColumn(dr, "FilledDate") Then .FilledDate = dr.Item("FilledDate")
               If FBFunctions.IsValidColumn(dr, "FieldName") Then .FieldName = dr.Item("FieldName")
               If FBFunctions.IsValidColumn(dr, "FieldValue") Then .FieldValue = dr.Item("FieldValue")
               If FBFunctions.IsValidColumn(dr, "Row") Then .Row = dr.Item("Row")
               If FBFunctions.IsValidColumn(dr, "LastUpdated") Then .LastUpdated = dr.Item("LastUpdated")
               If FBFunctions.IsValidColumn(dr, "LastUpdatedBy") Then .LastUpdatedBy = dr.Item("LastUpdatedBy")
               ' Every setter above turns NoChange into Edit, so the flag is reset after loading.
               ' Otherwise a freshly loaded row would look changed and be written back on the next
               ' Sync or Save.
               .SyncFlag = ObjectSyncFlag.NoChange
            End With
         Next
         Call MyBase.Populate(ds)
         Return rowTotal
      End If
   End Function

   ''' <summary>
   ''' Both Row and the name must match. Names compare ignoring case and surrounding spaces, so "
   ''' qty" finds "QTY". With duplicates the first in collection order wins, so Sort changes which
   ''' one is returned. Returns Nothing when there is no match.
   ''' </summary>
   Public Function FindEformDetail(Row As Long, FieldName As String) As EformDetail
      Dim MyEformDetail As EformDetail = Nothing
      For Each MyEformDetail In Me
         ' And, not AndAlso, so the name comparison runs even when Row already differs.
         If MyEformDetail.Row = Row And MyEformDetail.FieldName.ToUpper.Trim() = FieldName.ToUpper.Trim() Then Return MyEformDetail
      Next
      Return Nothing
   End Function

   ''' <summary>Sort collection by FieldName.</summary>
   Public Overloads Sub Sort()
      ' Sort takes the property name as a string, so renaming FieldName needs this literal changed
      ' too.
      Call Sort("FieldName")
   End Sub

   ''' <summary>Syncronizes the state of the object in application memory to the database.</summary>
   ''' <remarks> Provides a method to synchronize application object to the database so the state of the object in application memory
   ''' can be saved without calling the Save() method. Sync() saves the collection object state independant of the parent object state.</remarks>
   Public Overrides Function Sync() As Boolean
      Dim MyBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
      ' The check comes before any stamping, so when no Business object is found nothing in the
      ' collection has been modified.
      If MyBusiness Is Nothing Then
         Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("EformDetail is not associated with a Business object"), MyBusiness)
      Else
         For Each MyEformDetails As EformDetail In Me
            With MyEformDetails
               ' These go through the property setters, so every item in the collection, even an
               ' unchanged one, is flagged Edit before FB_Sync runs. Save, by contrast, writes the
               ' fields directly and leaves the flag alone.
               .LastUpdated = Now
               .LastUpdatedBy = MyBusiness.LoggedInUser.UserID
            End With
         Next
         Return FB_Sync(Me, m_Parent, FBEnumerations.SyncType.EFormDetail)
      End If
   End Function


   ''' <summary> Fill collection with filtered data objects. </summary>
   ''' <remarks> Depending on parent the default Filter can be used to filter the collection contents.</remarks>
   Public Overrides Function Fill() As Long
      ' The DocumentID filter is set only when the parent is a Document; under any other parent
      ' the filter is used as the caller left it.
      Dim MyParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
      If TypeOf (MyParent) Is Document Then
         Dim MyDocument As Document = CType(MyParent, Document)
         m_Filter.DocumentID = MyDocument.OriginID 'Set the filter item appropriate to sort criteria
      End If
      Fill = MyBase.Fill()
      ' With ClearOnFill the filter is replaced after the fill, so settings made before one Fill
      ' do not carry into the next.
      If Me.Filter.ClearOnFill Then Me.Filter = New Filter.EformDetailFilter
   End Function

   Public Sub New()
      m_ObjectType = FBEnumerations.ObjectType.EformDetailCollection
      m_ChildObjectType = FBEnumerations.ObjectType.EformDetail
      m_IsData = True
      m_IsTransactional = False
   End Sub
End Class

<Serializable()> _
Public Class EformDetail
   Inherits Base

   Private m_DocumentID As Long = 0
   ''' <summary>
   ''' The ID is held in the base ID, not in a field of this class.
   ''' </summary>
   Public Property EformDetailID() As Long
      Get
         Return MyBase.ID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         Me.ID = value
      End Set
   End Property

   Public Property DocumentID() As Long
      Get
         Return m_DocumentID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_DocumentID = value
      End Set
   End Property

   ''' <summary>
   ''' The string is converted to Date at run time; both default forms give 1 January 1990.
   ''' </summary>
   Private m_FilledDate As Date = "1990/01/01"
   Public Property FilledDate() As Date
      Get
         Return m_FilledDate
      End Get
      Set(ByVal value As Date)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_FilledDate = value
      End Set
   End Property

   Private m_FieldName As String = String.Empty
   Public Property FieldName() As String
      Get
         Return m_FieldName
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_FieldName = value
      End Set
   End Property

   Private m_FieldValue As String = String.Empty
   Public Property FieldValue() As String
      Get
         Return m_FieldValue
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_FieldValue = value
      End Set
   End Property

   Private m_Row As Long = 0
   Public Property Row() As Long
      Get
         Return m_Row
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_Row = value
      End Set
   End Property

   Private m_LastUpdated As Date = "1/1/1990"
   Public Property LastUpdated() As Date
      Get
         Return m_LastUpdated
      End Get
      Set(ByVal value As Date)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_LastUpdated = value
      End Set
   End Property

   Private m_LastUpdatedBy As Long = 0
   Public Property LastUpdatedBy() As Long
      Get
         Return m_LastUpdatedBy
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_LastUpdatedBy = value
      End Set
   End Property

   ''' <summary>Saves the object to the database.</summary>
   ''' <remarks> If this business object is loaded and dirty this method can be used to commit the instance changes to the database.</remarks>
   Public Overrides Function Save() As Long
      Dim MyBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
      If MyBusiness Is Nothing Then
         Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("EformDetail is not associated with a Business object"), MyBusiness)
      Else
         ' Writes the fields, not the properties, so stamping does not itself change SyncFlag;
         ' whether the row is written depends on the flag it already had.
         m_LastUpdated = Now
         m_LastUpdatedBy = MyBusiness.LoggedInUser.UserID
         Return MyBase.Save()
      End If
   End Function
   Friend Overrides Sub WireCollections()
      Call MyBase.WireCollections()
   End Sub

   ''' <summary>
   ''' WireCollections only calls the base, as this object has no child collections of its own.
   ''' </summary>
   Public Sub New()
      m_ObjectType = FBEnumerations.ObjectType.EformDetail
      Call WireCollections()
   End Sub
   ''' <summary>
   ''' Gives "name; value", for example "Qty; 5".
   ''' </summary>
   Public Overrides Function ToString() As String
      Return m_FieldName & "; " & m_FieldValue
   End Function

   ''' <summary>Update child object ID values after a save.</summary>
   Public Overrides Sub UpdateChildIDs()
   End Sub

End Class


''' <summary>Acts as logical grouping for collection of extension objects.</summary>
''' <remarks>Collections are a new construct bassed on the .net base collection class.</remarks>
<Serializable()> _
Public Class EformDataCollection
   Inherits BaseCollection

   ''' <summary>
   ''' Shadows hides the base event, so handlers attached through a BaseCollection reference are not
   ''' raised by Add or AddNew here.
   ''' </summary>
   Public Shadows Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

   Dim m_Filter As New Filter.EformDataFilter
   Public Property Filter() As Filter.EformDataFilter
      Get
         Return m_Filter
      End Get
      Set(ByVal value As Filter.EformDataFilter)
         m_Filter = value
      End Set
   End Property

   Public Overrides Sub Add(ByVal NewItem As Object)
      Call Add(NewItem, True)
   End Sub

   ''' <summary>
   ''' Only EformData is accepted; any other type throws. With Rewire False the item is appended
   ''' without WireChild.
   ''' </summary>
   Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
      Dim Cancel As Boolean = False
      If TypeOf NewItem Is EformData Then
         RaiseEvent ItemAdded(NewItem, Cancel)        ' see if current collection allows this item to be added -- if adding item cancelled it will be set by event handler...
         If Not Cancel Then                           ' depending on collection setup
            If Rewire = True Then
               Call WireChild(NewItem)
            End If
            List.Add(NewItem)
         End If
      Else
         Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
      End If
   End Sub

   ''' <summary>Adds a new EformData object to the collection.</summary>
   Public Function AddNew() As EformData
      Dim Cancel As Boolean = False
      Dim NewEformData As New EformData
      RaiseEvent ItemAdded(NewEformData, Cancel)                ' see if current collection allows this item to be added -- if adding item cancelled it will be set by event handler... 
      If Not Cancel Then                                        ' depending on collection setup
         Call WireChild(NewEformData)
         List.Add(NewEformData)
         Return NewEformData
      Else
         Return Nothing
      End If
   End Function

   Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As EformData
      Get
         ' An index past the end returns Nothing instead of throwing; a negative index is not
         ' checked here and goes straight to List.Item.
         If index > (List.Count - 1) Then
            Return Nothing
         Else
            Return List.Item(index)
         End If
      End Get
   End Property

   ''' <summary>
   ''' Reads only the first table. Returns -1 when ds is Nothing, otherwise the number of rows read,
   ''' so an empty table gives 0. A column missing from the row leaves that property at its default.
   ''' </summary>
   Public Overrides Function Populate(ByVal ds As DataSet) As Long
      If ds Is Nothing Then
         Return -1
      Else
         Dim rowTotal As Long = 0
         Dim dr As DataRow
         For Each dr In ds.Tables(0).Rows
            rowTotal += 1
            Call Add(New EformData)
            With Item(Count - 1)
               If FBFunctions.IsValidColumn(dr, "DocumentID") Then .DocumentID = dr.Item("DocumentID")
               If FBFunctions.IsValidColumn(dr, "EformDataID") Then .EformDataID = dr.Item("EformDataID")
               If FBFunctions.IsValidColumn(dr, "FilledDate") Then .FilledDate = dr.Item("FilledDate")
               If FBFunctions.IsValidColumn(dr, "FieldName") Then .FieldName = dr.Item("FieldName")
               If FBFunctions.IsValidColumn(dr, "FieldValue") Then .FieldValue = dr.Item("FieldValue")
               If FBFunctions.IsValidColumn(dr, "ProcessID") Then .ProcessID = dr.Item("ProcessID")
               If FBFunctions.IsValidColumn(dr, "Separator") Then .Separator = dr.Item("Separator")
               If FBFunctions.IsValidColumn(dr, "LastUpdated") Then .LastUpdated = dr.Item("LastUpdated")
               If FBFunctions.IsValidColumn(dr, "LastUpdatedBy") Then .LastUpdatedBy = dr.Item("LastUpdatedBy")
               ' Every setter above turns NoChange into Edit, so the flag is reset after loading.
               ' Otherwise a freshly loaded row would look changed and be written back on the next
               ' Sync or Save.
               .SyncFlag = ObjectSyncFlag.NoChange
            End With
         Next
         Call MyBase.Populate(ds)
         Return rowTotal
      End If
   End Function

   ''' <summary>
   ''' Matches on name only, ignoring case and surrounding spaces, with no Row check. With
   ''' duplicates the first in collection order wins. Returns Nothing when there is no match.
   ''' </summary>
   Public Function FindEformData(FieldName As String) As EformData
      Dim MyEformData As EformData = Nothing
      For Each MyEformData In Me
         If Trim(MyEformData.FieldName.ToUpper()) = Trim(FieldName.ToUpper()) Then Return MyEformData
      Next
      Return Nothing
   End Function

   ''' <summary>Sort collection by FieldName.</summary>
   Public Overloads Sub Sort()
      ' Sort takes the property name as a string, so renaming FieldName needs this literal changed
      ' too.
      Call Sort("FieldName")
   End Sub

   ''' <summary>Syncronizes the state of the object in application memory to the database.</summary>
   ''' <remarks> Provides a method to synchronize application object to the database so the state of the object in application memory
   ''' can be saved without calling the Save() method. Sync() saves the collection object state independant of the parent object state.</remarks>
   Public Overrides Function Sync() As Boolean
      Dim MyBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
      If MyBusiness Is Nothing Then
         Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("EformData is not associated with a Business object"), MyBusiness)
      Else
         For Each MyEformDatas As EformData In Me
            With MyEformDatas
               ' These go through the property setters, so every item in the collection, even an
               ' unchanged one, is flagged Edit before FB_Sync runs. Save, by contrast, writes the
               ' fields directly and leaves the flag alone.
               .LastUpdated = Now
               .LastUpdatedBy = MyBusiness.LoggedInUser.UserID
            End With
         Next
         Return FB_Sync(Me, m_Parent, FBEnumerations.SyncType.EFormData)
      End If
   End Function


   ''' <summary> Fill collection with filtered data objects. </summary>
   ''' <remarks> Depending on parent the default Filter can be used to filter the collection contents.</remarks>
   Public Overrides Function Fill() As Long
      Dim MyParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
      If TypeOf (MyParent) Is Document Then
         Dim MyDocument As Document = CType(MyParent, Document)
         m_Filter.DocumentID = MyDocument.OriginID 'Set the filter item appropriate to sort criteria
      End If
      Fill = MyBase.Fill()
      ' With ClearOnFill the filter is replaced after the fill, so settings made before one Fill
      ' do not carry into the next.
      If Me.Filter.ClearOnFill Then Me.Filter = New Filter.EformDataFilter
   End Function

   Public Sub New()
      m_ObjectType = FBEnumerations.ObjectType.EformDataCollection
      m_ChildObjectType = FBEnumerations.ObjectType.EformData
      m_IsData = True
      m_IsTransactional = False
   End Sub
End Class

<Serializable()> _
Public Class EformData
   Inherits Base

   Private m_DocumentID As Long = 0
   Public Property DocumentID() As Long
      Get
         Return m_DocumentID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_DocumentID = value
      End Set
   End Property

   Private m_EformDataID As Long = 0
   ''' <summary>
   ''' The ID is held in m_ObjectID from the base.
   ''' </summary>
   Public Property EformDataID() As Long
      Get
         Return m_ObjectID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_ObjectID = value
      End Set
   End Property

   Private m_FilledDate As Date = "1990/01/01"
   Public Property FilledDate() As Date
      Get
         Return m_FilledDate
      End Get
      Set(ByVal value As Date)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_FilledDate = value
      End Set
   End Property

   Private m_FieldName As String = String.Empty
   Public Property FieldName() As String
      Get
         Return m_FieldName
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_FieldName = value
      End Set
   End Property

   Private m_FieldValue As String = String.Empty
   Public Property FieldValue() As String
      Get
         Return m_FieldValue
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_FieldValue = value
      End Set
   End Property

   Private m_ProcessID As Long = 0
   Public Property ProcessID() As Long
      Get
         Return m_ProcessID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_ProcessID = value
      End Set
   End Property

   Private m_Separator As String = String.Empty
   Public Property Separator() As String
      Get
         Return m_Separator
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_Separator = value
      End Set
   End Property

   Private m_LastUpdated As Date = "1/1/1990"
   Public Property LastUpdated() As Date
      Get
         Return m_LastUpdated
      End Get
      Set(ByVal value As Date)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_LastUpdated = value
      End Set
   End Property

   Private m_LastUpdatedBy As Long = 0
   Public Property LastUpdatedBy() As Long
      Get
         Return m_LastUpdatedBy
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_LastUpdatedBy = value
      End Set
   End Property

   Friend Overrides Sub WireCollections()
      Call MyBase.WireCollections()
   End Sub

   ''' <summary>
   ''' WireCollections only calls the base, as this object has no child collections of its own.
   ''' </summary>
   Public Sub New()
      m_ObjectType = FBEnumerations.ObjectType.EformData
      Call WireCollections()
   End Sub
   ''' <summary>
   ''' Gives "name; value", for example "Qty; 5".
   ''' </summary>
   Public Overrides Function ToString() As String
      Return m_FieldName & "; " & m_FieldValue
   End Function

   ''' <summary>Update child object ID values after a save.</summary>
   Public Overrides Sub UpdateChildIDs()
   End Sub

   ''' <summary>Saves the object to the database.</summary>
   ''' <remarks> If this business object is loaded and dirty this method can be used to commit the instance changes to the database.</remarks>
   Public Overrides Function Save() As Long
      Dim MyBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
      If MyBusiness Is Nothing Then
         Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("EformData is not associated with a Business object"), MyBusiness)
      Else
         ' Writes the fields, not the properties, so stamping does not itself change SyncFlag;
         ' whether the row is written depends on the flag it already had.
         m_LastUpdated = Now
         m_LastUpdatedBy = MyBusiness.LoggedInUser.UserID
         Return MyBase.Save()
      End If
   End Function

End Class
