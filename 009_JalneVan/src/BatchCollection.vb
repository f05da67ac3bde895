Imports JalneVan.Filter
Imports Core.Extensions

''' <summary>
'''  Provides a class for dealing with collections of <c>Batch</c> items.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class BatchCollection
  Inherits BaseCollection

#Region "  Public Events  "

  ''' <summary>
  ''' Raises an event before adding a <c>Batch</c> to a <c>BatchCollection</c>.
  ''' </summary>
  ''' <param name="NewItem">The <c>Batch</c> being added.</param>
  ''' <param name="Cancel">Allows the cancellation or a particular <c>Batch</c> from being added to a <c>BatchCollection</c>.</param>
  Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region "   BatchCollection Members "

  Private m_Filter As New BatchFilter

  ''' <summary>
  ''' The filter to use during a retrieve to select what objects to return.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shadows Property Filter() As BatchFilter
    Get
      Return m_Filter
    End Get
    Set(ByVal Value As BatchFilter)
      m_Filter = Value
    End Set
  End Property

#End Region

#Region "   Public Methods"

  ''' <summary>
  ''' Adds a <c>Batch</c> to a collection.
  ''' </summary>
  ''' <param name="NewItem">The <c>Batch</c> to be added.</param>
  ''' <remarks>
  ''' Use this method to add an existing or new <c>Batch</c> to a <c>BatchCollection</c>.
  ''' </remarks>
  Public Overrides Sub Add(ByVal NewItem As Object)
    Add(NewItem, True)
  End Sub

  ''' <summary>
  ''' Adds a <c>Batch</c> to a collection.
  ''' </summary>
  ''' <param name="NewItem">The <c>Batch</c> to be added.</param>
  ''' <param name="Rewire">Specifies whether the item should be rewired to reflect a change in persistence. (Example: updating to inserting.</param>
  ''' <remarks>
  ''' Use this method to add an existing or new <c>Batch</c> to a <c>BatchCollection</c>.
  ''' </remarks>
  Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

    Dim Cancel As Boolean = False

    ' Anything that is not a Batch, including Nothing, throws; a handler can cancel a Batch, which
    ' is then dropped silently.
    If TypeOf (NewItem) Is Batch Then
      RaiseEvent ItemAdded(CType(NewItem, Batch), Cancel)
      If Cancel = False Then
        If Rewire = True Then
          WireChild(CType(NewItem, Base))
        End If
        List.Add(NewItem)
      End If
    Else
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
    End If

  End Sub

  ''' <summary>
  ''' Adds a new <c>Batch</c> to a collection.
  ''' </summary>
  ''' <remarks>
  ''' Use this method to add a new <c>Batch</c> to a <c>BatchCollection</c>.
  ''' </remarks>
  Public Function AddNew() As Batch

    Dim Cancel As Boolean = False
    Dim NewBatch As Batch = New Batch()

    RaiseEvent ItemAdded(NewBatch, Cancel)
    If Cancel = False Then
      WireChild(NewBatch)
      List.Add(NewBatch)
      Return NewBatch
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' Returns a single <c>Batch</c> based on an index number.
  ''' <param name="index">Index of the collection.</param>
  ''' </summary>
  ''' <remarks></remarks>
  Default Public ReadOnly Property Item(ByVal index As Integer) As Batch
    Get
      ' An index past the end returns Nothing rather than throwing.
      If index <= List.Count - 1 Then
        Return CType(List.Item(index), Batch)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Method for adding objects to a collection from a DataSet.
  ''' </summary>
  ''' <param name="ds">DataSet containing the data.</param>
  ''' <remarks>
  ''' This method is used for adding objects from a dataset to a collection.
  ''' </remarks>
  Public Overrides Function Populate(ByVal ds As DataSet) As Long

    ' -1 for a missing DataSet, 0 for an empty table. Only the first table is read.
    If ds Is Nothing Then
      Return -1
    End If

    Dim aRow As DataRow

    Dim iRecord As Long = 0
    For Each aRow In ds.Tables(0).Rows
      ' The count rises before Add, so it counts rows read, not batches kept.
      iRecord += 1
      Dim aBatch As Batch = New Batch()
      Add(aBatch)
      With aBatch
        If IsValidColumn(aRow, "ProjectID") = True Then .ProjectID = CLng(aRow.Item("ProjectID"))
        If IsValidColumn(aRow, "BatchID") = True Then .BatchID = CLng(aRow.Item("BatchID"))
        If IsValidColumn(aRow, "BatchDate") = True Then .BatchDate = CDate(aRow.Item("BatchDate"))
        If IsValidColumn(aRow, "UserID") = True Then .UserID = CLng(aRow.Item("UserID"))
        If IsValidColumn(aRow, "NumDocs") = True Then .NumDocs = CLng(aRow.Item("NumDocs"))
        If IsValidColumn(aRow, "UserName") = True Then .UserName = CStr(aRow.Item("UserName"))
        If IsValidColumn(aRow, "Status") = True Then .Status = CStr(aRow.Item("Status"))
        If IsValidColumn(aRow, "BatchName") = True Then .BatchName = CStr(aRow.Item("BatchName"))
        ' Reset last because the setters above may have marked the batch Edit. The BatchName and
        ' Status setters never change the flag.
        .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
      End With
    Next aRow
    MyBase.Populate(ds)

    Return iRecord

  End Function

  ''' <summary>
  ''' Finds a batch based on the ID.
  ''' </summary>
  ''' <param name="BatchID">The ID of the <c>batch</c> to find.</param>
  ''' <remarks></remarks>
  Public Function FindBatch(ByVal BatchID As Long) As Batch

    Dim rBatch As Batch

    For Each rBatch In Me
      ' Both IDs are compared as text; for two Long values this is plain equality, e.g. 42 and 42
      ' both give "42".
      If UCase(Trim(CStr(rBatch.BatchID))) = UCase(Trim(CStr(BatchID))) Then
        Return rBatch
      End If
    Next

    Return Nothing

  End Function

  ''' <summary>
  ''' Finds a batch based on its date.
  ''' </summary>
  ''' <param name="BatchDate">The date of the <c>batch</c> to find.</param>
  ''' <remarks></remarks>
  Public Function FindBatch(ByVal BatchDate As String) As Batch

    Dim rBatch As Batch

    For Each rBatch In Me
      ' The stored date is turned into text with CStr, which follows the current culture and drops
      ' the time at midnight, so BatchDate must be passed in that same form; Batch.ToString output
      ' will not match in general.
      If UCase(Trim(CStr(rBatch.BatchDate))) = UCase(Trim(BatchDate)) Then
        Return rBatch
      End If
    Next

    Return Nothing

  End Function

  ''' <summary>
  ''' Sorts the BatchCollection based on BatchDate.
  ''' </summary>
  ''' <remarks>
  ''' Sorts the BatchCollection based on BatchDate.
  ''' </remarks>
  Public Overloads Sub Sort()
    ' Ascending, earliest batch first.
    Sort("BatchDate")
  End Sub

  ''' <summary>
  ''' Retrieves the <c>Batch</c> in a collection from the database based on the public Filter property.
  ''' </summary>
  ''' <remarks>
  ''' When the parent is a <c>Project</c>, the filter is limited to that project.
  ''' </remarks>
  Public Overrides Function Fill() As Long

    Dim oParent As Object
    oParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
    ' A Project parent overrides any ProjectID already on the filter, and it is set before the
    ' base Fill so the fill uses it.
    If TypeOf (oParent) Is Project Then
      With CType(oParent, Project)
        m_Filter.ProjectID = .m_ObjectID
      End With
    End If

    Dim ReturnValue As Long

    ReturnValue = MyBase.Fill()

    ' Cleared only after the fill; the old filter object is replaced, not reset.
    If Me.Filter.ClearOnFill = True Then
      Me.Filter = New BatchFilter()
    End If

    Return ReturnValue

  End Function


#End Region

#Region "  Constructors  "

  ''' <summary>
  ''' The constructor.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()

    m_ObjectType = FBEnumerations.ObjectType.BatchCollection
    m_ChildObjectType = FBEnumerations.ObjectType.Batch
    m_IsData = True
    m_IsTransactional = False

  End Sub

#End Region

End Class
