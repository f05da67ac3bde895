''' <summary>
''' Typed list of Password entries for a user. Add and AddNew raise ItemAdded for a veto, then wire
''' and append the item and mark the data set dirty. Populate loads one entry per row of the first
''' table and resets each entry's sync flag. Fill filters by the ID of a User parent before the base
''' Fill runs. Sort orders the list by DateChanged.
''' </summary>
<Serializable()> _
Public Class PasswordCollection
   Inherits BaseCollection

   ''' <summary>
   ''' A handler that sets Cancel to True keeps the password out of the list, and the dirty flag is
   ''' then left unchanged.
   ''' </summary>
   Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

   Private m_Filter As New Filter.PasswordFilter
   Public Property Filter() As Filter.PasswordFilter
      Get
         Return m_Filter
      End Get
      Set(ByVal value As Filter.PasswordFilter)
         m_Filter = value
      End Set
   End Property

   Public Overrides Sub Add(ByVal NewItem As Object)
      Me.Add(NewItem, True)
   End Sub

   ''' <summary>
   ''' Any type other than Password throws. With Rewire False the item is added without WireChild.
   ''' </summary>
   Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

      Dim Cancel As Boolean = False

      If TypeOf NewItem Is Password Then

         RaiseEvent ItemAdded(CType(NewItem, Password), Cancel)

         If Cancel = False Then
            If Rewire = True Then
               WireChild(CType(NewItem, Base))
            End If

            MyBase.List.Add(NewItem)
            ' Each accepted add marks the data set dirty, including the adds made during Populate.
            m_DataSetDirty = True
         End If
      Else
         Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
            New Exception("Collection does not support this object type"), Nothing)
      End If

   End Sub

   ''' <summary>
   ''' Returns Nothing when a handler cancels; otherwise the new entry is wired, appended and marks
   ''' the data set dirty.
   ''' </summary>
   Public Function AddNew() As Password

      Dim Cancel As Boolean = False
      Dim NewObject As New Password

      RaiseEvent ItemAdded(NewObject, Cancel)

      If Cancel = False Then
         WireChild(CType(NewObject, Base))
         MyBase.List.Add(NewObject)
         m_DataSetDirty = True
         Return NewObject
      Else
         Return Nothing
      End If

   End Function

   ''' <summary>
   ''' An index past the last item returns Nothing.
   ''' </summary>
   Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Password
      Get
         If index > MyBase.List.Count - 1 Then
            Return Nothing
         End If
         Return CType(MyBase.List.Item(index), Password)
      End Get
   End Property

   ''' <summary>
   ''' Returns -1 for a Nothing DataSet, otherwise the number of rows in the first table. Each row's
   ''' values are written to the new entry even if a handler kept it out of the list.
   ''' </summary>
   Public Overloads Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
      Dim iCount As Long
      Dim dr As System.Data.DataRow

      If ds Is Nothing Then Return -1

      iCount = 0

      For Each dr In ds.Tables(0).Rows

         iCount += 1

         'populate our base info
         Dim NewPassword As New Password
         Add(NewPassword)

         ' Fills the entry that was passed to Add.
         With NewPassword
            If FBFunctions.IsValidColumn(dr, "UserID") Then
               .UserID = CType(dr("UserID"), Long)
            End If
            If FBFunctions.IsValidColumn(dr, "PasswordID") Then
               .PasswordID = CType(dr("PasswordID"), Long)
            End If
            If FBFunctions.IsValidColumn(dr, "Password") Then
               .Password = CType(dr("Password"), String)
            End If
            If FBFunctions.IsValidColumn(dr, "DateChanged") Then
               .DateChanged = CType(dr("DateChanged"), Date)
            End If
            ' Clears the Edit flag the setters raised, so loaded passwords start unchanged.
            .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

         End With

      Next

      MyBase.Populate(ds)

      Return iCount

   End Function

   ''' <summary>
   ''' Hides the base Sort and orders the entries by DateChanged.
   ''' </summary>
   Public Shadows Sub Sort()

      MyBase.Sort("DateChanged")

   End Sub

   Public Overrides Function Fill() As Long

      'we determine the parent object here
      Dim o As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

      'then the child
      If TypeOf o Is User Then
         Dim p As User = CType(o, User)
         ' Only a User parent sets the UserID filter; otherwise the filter keeps its current
         ' values.
         m_Filter.UserID = p.m_ObjectID
      End If

      'Then at the end fill
      Dim result As Long = MyBase.Fill()

      'clear filter
      If Me.Filter.ClearOnFill Then Me.Filter = New Filter.PasswordFilter()

      Return result

   End Function

   Sub New()

      'this just calls the base.
      MyBase.New()

      m_ObjectType = FBEnumerations.ObjectType.PasswordCollection
      m_ChildObjectType = FBEnumerations.ObjectType.Password
      ' Of the collections here, only this one sets the data and transactional flags for the base
      ' class to use.
      m_IsData = True
      m_IsTransactional = True

   End Sub
End Class
