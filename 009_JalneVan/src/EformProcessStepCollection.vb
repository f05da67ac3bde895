''' <summary>
''' Typed list of EformProcessStep objects. Add and AddNew raise ItemAdded so a handler can veto the
''' item, then wire the child and append it. Populate builds one step per row of a DataSet's first
''' table and marks each step unchanged. Fill takes the process ID from an EformProcess parent into
''' the filter, runs the base Fill, and may reset the filter afterwards. Lookups by ID or by name
''' return the first match; EformProcessStep.Save uses the name lookup to reject duplicates.
''' </summary>
<Serializable()> _
Public Class EformProcessStepCollection
   Inherits BaseCollection

   ''' <summary>
   ''' A handler that sets Cancel to True keeps the item out of the list, and then no wiring happens
   ''' either.
   ''' </summary>
   Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

   ''' <summary>
   ''' Fill writes the parent process's ID into this filter before loading.
   ''' </summary>
   Private m_Filter As New Filter.EformProcessStepFilter
   Public Property Filter() As Filter.EformProcessStepFilter
      Get
         Return m_Filter
      End Get
      Set(ByVal value As Filter.EformProcessStepFilter)
         m_Filter = value
      End Set
   End Property

   Public Overrides Sub Add(ByVal NewItem As Object)
      Me.Add(NewItem, True)
   End Sub

   ''' <summary>
   ''' With Rewire False the item is appended without WireChild. Any type other than
   ''' EformProcessStep throws.
   ''' </summary>
   Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

      Dim Cancel As Boolean = False

      If TypeOf NewItem Is EformProcessStep Then

         RaiseEvent ItemAdded(CType(NewItem, EformProcessStep), Cancel)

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
   ''' The new step is always wired. The method returns Nothing when a handler cancels, so callers
   ''' must check the result.
   ''' </summary>
   Public Function AddNew() As EformProcessStep

      Dim Cancel As Boolean = False
      Dim NewObject As New EformProcessStep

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
   ''' An index past the last item returns Nothing instead of throwing.
   ''' </summary>
   Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As EformProcessStep
      Get
         If index > MyBase.List.Count - 1 Then
            Return Nothing
         End If
         Return CType(MyBase.List.Item(index), EformProcessStep)
      End Get
   End Property

   ''' <summary>
   ''' Returns -1 for a Nothing DataSet. Otherwise it returns the row count of the first table,
   ''' which includes rows whose step a handler kept out of the list.
   ''' </summary>
   Public Overloads Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
      Dim iCount As Long
      Dim dr As System.Data.DataRow

      If ds Is Nothing Then Return -1

      iCount = 0

      For Each dr In ds.Tables(0).Rows

         iCount += 1

         'populate our base info
         Dim NewStep As EformProcessStep = New EformProcessStep
         Add(NewStep)

         ' Works on the step just created, whether or not a handler kept it out of the list.
         With NewStep

            If FBFunctions.IsValidColumn(dr, "EformProcessStepID") Then
               .EformProcessStepID = CType(dr("EformProcessStepID"), Long)
            End If
            If FBFunctions.IsValidColumn(dr, "Name") Then
               .Name = CType(dr("Name"), String)
            End If
            If FBFunctions.IsValidColumn(dr, "ProcessID") Then
               .EformProcessID = CType(dr("ProcessID"), Long)
            End If
            ' This check comes after ProcessID, so when a row has both columns the EformProcessID
            ' value wins.
            If FBFunctions.IsValidColumn(dr, "EformProcessID") Then
               .EformProcessID = CType(dr("EformProcessID"), Long)
            End If

            If FBFunctions.IsValidColumn(dr, "StepNumber") Then
               .StepNumber = CType(dr("StepNumber"), Long)
            End If

            If FBFunctions.IsValidColumn(dr, "EformID") Then
               .EformID = CType(dr("EformID"), Long)
            End If

            If FBFunctions.IsValidColumn(dr, "Instructions") Then
               .Instructions = CType(dr("Instructions"), String)
            End If

            If FBFunctions.IsValidColumn(dr, "DefaultPrinter") Then
               .DefaultPrinter = CType(dr("DefaultPrinter"), String)
            End If

            If FBFunctions.IsValidColumn(dr, "RouteID") Then
               .RouteID = CType(dr("RouteID"), Long)
            End If

            If FBFunctions.IsValidColumn(dr, "ExtraData") Then
               .ExtraData = CType(dr("ExtraData"), String)
            End If

            ' The setters above moved the flag to Edit. Resetting it here means freshly loaded
            ' steps do not look modified.
            .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange

         End With

      Next

      MyBase.Populate(ds)

      Return iCount

   End Function

   ''' <summary>
   ''' Linear scan that returns the first step with a matching ID, or Nothing.
   ''' </summary>
   Public Function FindEformProcessStep(ByVal EformProcessStepID As Long) As EformProcessStep

      Dim obj As EformProcessStep

      For Each obj In Me
         If obj.EformProcessStepID = EformProcessStepID Then
            Return obj
         End If
      Next

      Return Nothing

   End Function

   ''' <summary>
   ''' Both sides are trimmed and upper-cased before comparing. The first match wins, or Nothing is
   ''' returned.
   ''' </summary>
   Public Function FindEformProcessStep(ByVal Name As String) As EformProcessStep

      Dim obj As EformProcessStep

      For Each obj In Me
         If UCase(Trim(obj.Name)) = UCase(Trim(Name)) Then
            Return obj
         End If
      Next

      Return Nothing

   End Function

   Public Overloads Sub Sort()

      ' Sorts by the Name property through the base sort.
      MyBase.Sort("Name")

   End Sub

   Public Overrides Function Fill() As Long

      'we determine the parent object here
      Dim o As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

      'then the child
      If TypeOf o Is EformProcess Then
         Dim p As EformProcess = CType(o, EformProcess)
         ' Only an EformProcess parent sets the filter; with any other parent the filter keeps
         ' whatever it already held.
         m_Filter.EformProcessID = p.m_ObjectID
      End If

      'Then at the end fill
      Dim result As Long = MyBase.Fill()

      'clear filter
      If Me.Filter.ClearOnFill Then Me.Filter = New Filter.EformProcessStepFilter()

      ' This is the base Fill result, taken before any filter reset.
      Return result

   End Function

   Sub New()

      'this just calls the base.
      MyBase.New()

      ' The child type must equal the m_ObjectType that EformProcessStep sets.
      m_ObjectType = FBEnumerations.ObjectType.EformProcessStepCollection
      ' This must equal the m_ObjectType that EformProcessStep sets.
      m_ChildObjectType = FBEnumerations.ObjectType.EformProcessStep

   End Sub
End Class
