''' <summary>
''' Typed list of FileSecurity entries. Add and AddNew raise ItemAdded so a handler can veto the
''' item before it is wired and appended. Populate fills entries from a DataSet and counts only the
''' rows that were actually added. Fill sets the filter from a Group or Project parent, and calls
''' Search only when the filter has a nonzero GroupID.
''' </summary>
<Serializable()> _
Public Class FileSecurityCollection
   Inherits BaseCollection

   ''' <summary>
   ''' A handler that sets Cancel to True keeps the item out of the list.
   ''' </summary>
   Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

   Private m_Filter As New Filter.FileSecurityFilter
   Public Property Filter() As Filter.FileSecurityFilter
      Get
         Return m_Filter
      End Get
      Set(ByVal value As Filter.FileSecurityFilter)
         m_Filter = value
      End Set
   End Property

   Public Overrides Sub Add(ByVal NewItem As Object)
      Me.Add(NewItem, True)
   End Sub

   ''' <summary>
   ''' Any type other than FileSecurity throws. With Rewire False the item is added unwired.
   ''' </summary>
   Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

      Dim Cancel As Boolean = False

      If TypeOf NewItem Is FileSecurity Then

         RaiseEvent ItemAdded(CType(NewItem, FileSecurity), Cancel)

         If Cancel = False Then
            If Rewire = True Then
               WireChild(CType(NewItem, Base))
            End If

            MyBase.List.Add(NewItem)
         End If
      Else
         Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
            New Exception("Collection does not support this object type"), Nothing)
      End If

   End Sub

   ''' <summary>
   ''' Returns Nothing when a handler cancels.
   ''' </summary>
   Public Function AddNew() As FileSecurity

      Dim Cancel As Boolean = False
      Dim NewObject As New FileSecurity

      RaiseEvent ItemAdded(NewObject, Cancel)

      If Cancel = False Then
         WireChild(NewObject)
         MyBase.List.Add(NewObject)
         Return NewObject
      Else
         Return Nothing
      End If

   End Function

   ''' <summary>
   ''' An index past the last item returns Nothing.
   ''' </summary>
   Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As FileSecurity
      Get
         If index > MyBase.List.Count - 1 Then
            Return Nothing
         End If
         Return CType(MyBase.List.Item(index), FileSecurity)
      End Get
   End Property

   ''' <summary>
   ''' Returns -1 for a Nothing dataset, otherwise the number of rows loaded from the first table. Missing columns
   ''' keep the -999 or empty defaults.
   ''' </summary>
   Public Overloads Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
      Dim iCount As Long
      Dim dr As System.Data.DataRow

      If ds Is Nothing Then Return -1

      iCount = 0

      For Each dr In ds.Tables(0).Rows

         iCount += 1

         'populate our base info
         Dim iBefore As Integer = Count
         Add(New FileSecurity)
         If Count = iBefore Then
            iCount -= 1
            Continue For
         End If

         ' Add appends at the end, so the last index is the entry just created.
         With Me(Count - 1)

            If FBFunctions.IsValidColumn(dr, "FileSecurityID") Then
               .FileSecurityID = CType(dr("FileSecurityID"), Long)
            End If
            If FBFunctions.IsValidColumn(dr, "GroupID") Then
               .GroupID = CType(dr("GroupID"), Long)
            End If
            If FBFunctions.IsValidColumn(dr, "ProjectID") Then
               .ProjectID = CType(dr("ProjectID"), Long)
            End If

            If FBFunctions.IsValidColumn(dr, "Indexes") Then
               .Indexes = CType(dr("Indexes"), String)
            End If

            If FBFunctions.IsValidColumn(dr, "FieldNumber") Then
               .FieldNumber = CType(dr("FieldNumber"), Long)
            End If
            ' Resets the Edit flag the setters raised, so loaded entries start unchanged.
            .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

         End With

      Next

      MyBase.Populate(ds)

      Return iCount

   End Function

   Public Function FindFileSecurity(ByVal FileSecurityID As Long) As FileSecurity

      Dim obj As FileSecurity

      For Each obj In Me
         If obj.FileSecurityID = FileSecurityID Then
            Return obj
         End If
      Next

      Return Nothing

   End Function

   ''' <summary>
   ''' All three values must match, and the first matching entry is returned.
   ''' </summary>
   Public Function FindFileSecurity(ByVal GroupID As Long, ByVal ProjectID As Long, ByVal FieldNumber As Long) As FileSecurity

      Dim obj As FileSecurity

      For Each obj In Me
         If obj.GroupID = GroupID And obj.ProjectID = ProjectID And obj.FieldNumber = FieldNumber Then
            Return obj
         End If
      Next

      Return Nothing

   End Function

   Public Overrides Function Fill() As Long

      'we determine the parent object here
      Dim o As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

      ' if we dont have a search value passed in... lets see
      ' if we can find the proper one.
      If TypeOf o Is Group Then
         Dim p As Group = CType(o, Group)
         ' With a Group parent the filter's GroupID is set. With a Project parent only ProjectID
         ' is set, so a search then still needs a GroupID already in the filter.
         m_Filter.GroupID = p.m_ObjectID
      ElseIf TypeOf o Is Project Then
         Dim prj As Project = CType(o, Project)
         m_Filter.ProjectID = prj.m_ObjectID
      End If

      Dim result As Long = 0

      ' When GroupID is 0, no search runs and Fill returns 0.
      If m_Filter.GroupID <> 0 Then
         result = Search(Me)
      End If

      'clear filter
      If Me.Filter.ClearOnFill Then Me.Filter = New Filter.FileSecurityFilter()

      Return result

   End Function

   Sub New()

      'this just calls the base.
      MyBase.New()

      m_ObjectType = FBEnumerations.ObjectType.FileSecurityCollection
      ' This must match the m_ObjectType that FileSecurity sets.
      m_ChildObjectType = FBEnumerations.ObjectType.FileSecurity

   End Sub

End Class
