' Holds two pairs of data classes, each a typed collection with its item type: monitors and
' document relationships. Every item property setter moves the shared sync flag from NoChange to
' Edit. Populate therefore copies dataset rows into new items and then resets the flag to
' NoChange, so only later edits stay marked. Each collection accepts only its own item type, lets
' ItemAdded handlers cancel an addition, and wires each accepted child before storing it. Fill
' runs the base fill with a typed filter that may be cleared afterwards. The document relationship
' collection first narrows its filter to the owning document and can turn its items back into a
' DataTable through GetDataset.
Imports System.Reflection

#Region "Base Collection Class"

#Region "Monitor Collection"
''' <summary>
''' Collection of Monitor items, loaded from the first table of a dataset by reflection or filled
''' through the base Fill using the typed MonitorFilter below.
''' </summary>
<Serializable()> _
Public Class MonitorCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Handlers receive the candidate item and may set Cancel to True, which stops both Add and
    ''' AddNew from storing it.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.MonitorFilter
    ''' <summary>
    ''' Shadows the base Filter so callers get the monitor-specific filter type; Fill may swap in a
    ''' fresh instance after each fill.
    ''' </summary>
    Public Shadows Property Filter() As Filter.MonitorFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.MonitorFilter)
            m_Filter = value
        End Set
    End Property


#Region "Collection Methods"
    Public Overrides Sub Add(ByVal NewItem As Object)
        ' Defaults to rewiring, so a plain Add always wires the child to this collection before
        ' storing it.
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Rewire = False skips WireChild and only stores the item. Any object that is not a Monitor
    ''' throws FBException, and nothing is added.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        'Test for valid object
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is Monitor Then
            'Raise the itemadded event
            RaiseEvent ItemAdded(CType(NewItem, Monitor), Cancel)

            If Cancel = False Then
                ' Wiring happens before the item enters the list, so a wired child is never seen
                ' in the list without its links.
                If Rewire = True Then WireChild(CType(NewItem, Base))
                Me.List.Add(NewItem)
                ' Marks the cached dataset as stale so it is rebuilt from the list on next use.
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Creates a blank Monitor, offers it to ItemAdded handlers and, unless cancelled, wires,
    ''' stores and returns it. A cancelled monitor is dropped and Nothing is returned.
    ''' </summary>
    Public Function AddNew() As Monitor
        Dim Cancel As Boolean = False
        Dim newMonitor As New Monitor

        'Raise the itemadded event
        RaiseEvent ItemAdded(newMonitor, Cancel)

        If Cancel = False Then
            WireChild(newMonitor)
            Me.List.Add(newMonitor)
            m_DataSetDirty = True
            AddNew = newMonitor
        Else
            AddNew = Nothing
        End If

    End Function
    ''' <summary>
    ''' An index past the last item returns Nothing instead of throwing; an index below zero is
    ''' passed straight to the list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Monitor
        Get
            If index > Me.List.Count - 1 Then Return Nothing
            Return CType(Me.List(index), Monitor)
        End Get
    End Property

#End Region

#Region "Populate Methods"
    'This method populates the collection with the rows of the dataset
    Public Overloads Overrides Function Populate(ByVal ds As DataSet) As Long
        ' A missing dataset returns -1 so callers can tell it apart from an empty table, which
        ' returns 0.
        If ds Is Nothing Then Return -1

        Dim camMonitor As Monitor
        Dim dcColumn As DataColumn
        ' Writable Monitor properties are matched to columns by name, so a new column only needs a
        ' property of the same name to be loaded.
        Dim pinfoItem() As System.Reflection.PropertyInfo = GetType(Monitor).GetProperties()
        Dim lCount As Long, i As Integer


        'Loop through the rows of the datable
        lCount = 0
        For Each drRow As DataRow In ds.Tables(0).Rows
            lCount += 1

            'Create a new monitor object and add it to the collection
            Me.Add(New Monitor)
            ' The item just added is always the last one, so it is read back by index Count - 1.
            camMonitor = Me(Me.Count - 1)

            'Set the properties of the new monitor
            With camMonitor

                'Loop through the columns of the database and set any properties if possible
                For Each dcColumn In ds.Tables(0).Columns
                    For i = 0 To pinfoItem.Length - 1
                        ' Matching ignores case and surrounding spaces, so a column "monitorid"
                        ' sets the MonitorID property and thus the object ID.
                        If dcColumn.ColumnName.ToUpper.Trim = pinfoItem(i).Name.ToUpper.Trim Then
                            If pinfoItem(i).CanWrite Then
                                ' Properties whose type derives from BaseCollection, directly or
                                ' one level further down, are skipped so a column can never
                                ' overwrite a child collection.
                                If pinfoItem(i).PropertyType.BaseType Is GetType(BaseCollection) Then
                                    'This is a sub collection probably, don't set
                                ElseIf Not pinfoItem(i).PropertyType.BaseType Is Nothing AndAlso Not pinfoItem(i).PropertyType.BaseType.BaseType Is Nothing AndAlso pinfoItem(i).PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then
                                    'This is a sub collection probably, don't set
                                Else
                                    'Set it!
                                    If Not IsDBNull(drRow(dcColumn.ColumnName)) Then
                                        ' The type name is compared in both short and full forms,
                                        ' so either "Boolean" or "System.Boolean" is treated as a
                                        ' flag.
                                        If pinfoItem(i).PropertyType.ToString().ToUpper.Trim() = "BOOLEAN" Or pinfoItem(i).PropertyType.ToString().ToUpper.Trim() = "SYSTEM.BOOLEAN" Then
                                            'Handle boolean values a bit differently...
                                            If drRow(dcColumn.ColumnName) = 1 Or drRow(dcColumn.ColumnName) = True Then
                                                pinfoItem(i).SetValue(camMonitor, True, Nothing)
                                            Else
                                                pinfoItem(i).SetValue(camMonitor, False, Nothing)
                                            End If
                                        Else
                                            ' Other types are passed to SetValue as read, so the
                                            ' column type must already suit the property type or
                                            ' SetValue throws.
                                            pinfoItem(i).SetValue(camMonitor, drRow(dcColumn.ColumnName), Nothing)
                                        End If
                                    End If
                                    ' Stops at the first matching settable property, even when the
                                    ' column value was DBNull and nothing was set.
                                    Exit For
                                End If
                            End If
                        End If
                    Next i
                Next dcColumn

                ' Every setter above changed NoChange to Edit; resetting here makes freshly loaded
                ' monitors count as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next drRow
        ' The base Populate runs only after all rows are loaded, and the count returned is the
        ' number of rows read from table 0.
        MyBase.Populate(ds)
        Return lCount
    End Function
#End Region

    ''' <summary>
    ''' Linear search that returns the first monitor whose ID equals MonitorID, or Nothing when none
    ''' does.
    ''' </summary>
    Public Function FindMonitor(ByVal MonitorID As Long) As Monitor
        For Each mopMonitor As Monitor In Me
            If mopMonitor.MonitorID = MonitorID Then
                Return mopMonitor
            End If
        Next
        Return Nothing
    End Function
    Public Function FindMonitor(ByVal Name As String) As Monitor
        For Each mopMonitor As Monitor In Me
            ' Comparison ignores case, so "Daily" finds a monitor named "DAILY"; the first such
            ' match wins.
            If mopMonitor.Name.ToUpper = Name.ToUpper Then
                Return mopMonitor
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Default ordering is by the Name property, passed by name to the base Sort.
    ''' </summary>
    Public Overloads Sub Sort()
        Sort("Name")
    End Sub

    ''' <summary>
    ''' Records the collection and child type codes that the base class uses to handle this
    ''' collection and its items.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.MonitorCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Monitor
    End Sub
    ''' <summary>
    ''' Retrieves the list of monitors from the database
    ''' </summary>
    ''' <returns>The the number of document monitors retrieved</returns>
    ''' <remarks></remarks>
    Public Overrides Function Fill() As Long
        ' The base Fill does the loading with the current filter. A filter marked ClearOnFill is
        ' then replaced by a fresh one, so its criteria apply to that single fill only.
        Fill = MyBase.Fill()
        If Filter.ClearOnFill Then
            Filter = New Filter.MonitorFilter
        End If
    End Function

End Class
#End Region

#Region "Monitor BASE Class"
''' <summary>
''' Relates to FBxx.dbo.Monitor
''' </summary>
<Serializable()> _
Public Class Monitor
    Inherits Base

    ''' <summary>
    ''' Every field below starts at an empty string, zero or a None enum value, so a new monitor
    ''' carries no settings until they are assigned or populated.
    ''' </summary>
    Private m_Name As String = String.Empty
    Private m_Frequency As Long = 0
    Private m_CheckType As FBEnumerations.MonitorType = FBEnumerations.MonitorType.None
    Private m_Amount As Long = 0
    Private m_Measure As FBEnumerations.MonitorMeasure = FBEnumerations.MonitorMeasure.None
    Private m_Action As FBEnumerations.MonitorAction = FBEnumerations.MonitorAction.None
    Private m_Recipient As String = String.Empty
    Private m_Entity As String = String.Empty
    Private m_ActionHours As Long = 0
    Private m_ActionStepTo As Long = 0
    Private m_ActionAssignTo As Long = 0
    Private m_ActionDate As Long = 0
    Private m_ActionExec As String = String.Empty


#Region "Properties"
    ''' <summary>
    ''' MonitorID is stored in the shared object ID field of the base, so setting it changes the
    ''' item's identity as well.
    ''' </summary>
    Public Property MonitorID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange is promoted to Edit; any other sync flag already set is left as it is.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = Value
        End Set
    End Property
    Public Property Frequency() As Long
        Get
            Return m_Frequency
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Frequency = Value
        End Set
    End Property
    Public Property CheckType() As FBEnumerations.MonitorType
        Get
            Return m_CheckType
        End Get
        Set(ByVal Value As FBEnumerations.MonitorType)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_CheckType = Value
        End Set
    End Property
    Public Property Amount() As Long
        Get
            Return m_Amount
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Amount = Value
        End Set
    End Property
    Public Property Measure() As FBEnumerations.MonitorMeasure
        Get
            Return m_Measure
        End Get
        Set(ByVal Value As FBEnumerations.MonitorMeasure)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Measure = Value
        End Set
    End Property
    Public Property Action() As FBEnumerations.MonitorAction
        Get
            Return m_Action
        End Get
        Set(ByVal Value As FBEnumerations.MonitorAction)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Action = Value
        End Set
    End Property
    Public Property Recipient() As String
        Get
            Return m_Recipient
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Recipient = Value
        End Set
    End Property
    Public Property Entity() As String
        Get
            Return m_Entity
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Entity = Value
        End Set
    End Property
    Public Property ActionHours() As Long
        Get
            Return m_ActionHours
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ActionHours = Value
        End Set
    End Property
    Public Property ActionStepTo() As Long
        Get
            Return m_ActionStepTo
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ActionStepTo = Value
        End Set
    End Property
    Public Property ActionAssignTo() As Long
        Get
            Return m_ActionAssignTo
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ActionAssignTo = Value
        End Set
    End Property
    Public Property ActionDate() As Long
        Get
            Return m_ActionDate
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ActionDate = Value
        End Set
    End Property
    Public Property ActionExec() As String
        Get
            Return m_ActionExec
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ActionExec = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Monitor declares no collections of its own, so only the base wiring runs.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()

        'Set type
        m_ObjectType = FBEnumerations.ObjectType.Monitor

        'Setup collections.
        WireCollections()

    End Sub
    ''' <summary>
    ''' Displays the monitor by name, which is empty until a name is set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
#End Region

#Region "Document Rel Collection"

''' <summary>
''' Collection of DocumentRel items, loaded column by column from a dataset and able to rebuild its
''' own DataTable through GetDataset.
''' </summary>
<Serializable()> _
Public Class DocumentRelCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Handlers may set Cancel to True to stop Add or AddNew from storing the new relationship.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.DocumentRelFilter
    Public Shadows Property Filter() As Filter.DocumentRelFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.DocumentRelFilter)
            m_Filter = value
        End Set
    End Property


#Region "Collection Methods"
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Same rules as the monitor collection: only DocumentRel objects are accepted, other types
    ''' throw FBException, and Rewire = False stores without wiring.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        'Test for valid object
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is DocumentRel Then
            'Raise the itemadded event
            RaiseEvent ItemAdded(CType(NewItem, DocumentRel), Cancel)

            If Cancel = False Then
                If Rewire = True Then WireChild(CType(NewItem, Base))
                Me.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Offers a new blank DocumentRel to ItemAdded handlers. If not cancelled, it is wired, stored
    ''' and returned; if cancelled, Nothing is returned.
    ''' </summary>
    Public Function AddNew() As DocumentRel
        Dim Cancel As Boolean = False
        Dim newItem As New DocumentRel

        'Raise the itemadded event
        RaiseEvent ItemAdded(newItem, Cancel)

        If Cancel = False Then
            WireChild(newItem)
            Me.List.Add(newItem)
            AddNew = newItem
        Else
            AddNew = Nothing
        End If

    End Function
    ''' <summary>
    ''' Returns Nothing for an index past the end rather than throwing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As DocumentRel
        Get
            If index > Me.List.Count - 1 Then Return Nothing
            Return CType(Me.List(index), DocumentRel)
        End Get
    End Property
#End Region

#Region "Populate Methods"

    'This method populates the collection with the rows of the dataset
    Public Overloads Overrides Function Populate(ByVal ds As DataSet) As Long
        ' Returns -1 for a missing dataset; otherwise it returns the count of rows in the first
        ' table.
        If ds Is Nothing Then Return -1

        Dim dr As DataRow
        Dim lCount As Long

        'Loop through the rows of the datable
        lCount = 0
        For Each dr In ds.Tables(0).Rows
            lCount += 1

            'Create a new document rel object and add it to the collection
            Me.Add(New DocumentRel)

            ' Works on the item just appended, which is always the last one in the list.
            With Me(Me.Count - 1)

                ' Each field is copied only when IsValidColumn accepts the column for this row.
                ' Absent columns leave the field at its default, for example RelDate stays at the
                ' 1990 default.
                If FBFunctions.IsValidColumn(dr, "DocumentID") Then .DocumentID = dr("DocumentID")
                If FBFunctions.IsValidColumn(dr, "DocumentRelID") Then .DocumentRelID = dr("DocumentRelID")
                If FBFunctions.IsValidColumn(dr, "ParentDocumentID") Then .ParentDocumentID = dr("ParentDocumentID")
                If FBFunctions.IsValidColumn(dr, "Description") Then .Description = dr("Description")
                If FBFunctions.IsValidColumn(dr, "UserID") Then .UserID = dr("UserID")
                If FBFunctions.IsValidColumn(dr, "RelDate") Then .RelDate = dr("RelDate")
                ' Resets the flag that the setters above moved to Edit, so loaded relationships
                ' start as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next dr
        MyBase.Populate(ds)
        Return lCount
    End Function


#End Region
    ''' <summary>
    ''' Finds a document relationship in this collection by its ID
    ''' </summary>
    ''' <param name="DocumentRelID">The document relationship ID to find</param>
    ''' <returns><c>DocumentRel</c> with the given ID, otherwise Nothing</returns>
    ''' <remarks></remarks>
    Public Function FindDocumentRel(ByVal DocumentRelID As Long) As DocumentRel

        For Each dt As DocumentRel In Me
            ' Both IDs are turned into strings and compared, which amounts to comparing the two
            ' Long values. If nothing matches, the function returns its default value, Nothing.
            If UCase(Trim(CStr(dt.DocumentRelID))) = UCase(Trim(CStr(DocumentRelID))) Then
                'We have found a match
                FindDocumentRel = dt
                Exit Function
            End If
        Next dt


    End Function
    ''' <summary>
    ''' Default ordering passes the property name "SecDate" to the base Sort.
    ''' </summary>
    Public Overloads Sub Sort()
        Sort("SecDate")
    End Sub
    ''' <summary>
    ''' Rebuilds m_DataSet from the items in this collection. It creates one column per public
    ''' DocumentRel property whose type is not a collection, then one row per item with values taken
    ''' in the same property order.
    ''' </summary>
    Protected Overrides Sub GetDataset()
        'Returns a dataset with contents of this collection
        Dim newt As New DataTable("DocumentRels")
        Dim objm As DocumentRel
        Dim prop As PropertyInfo
        Dim vals() As Object
        Dim cnt As Long

        Dim listprop() As System.Reflection.PropertyInfo = GetType(DocumentRel).GetProperties()
        Dim numprops As Integer = 0
        Dim colname As String
        Dim coltype As Type

        'Determine number of AVAILABLE properties
        For Each prop In listprop
            ' The same two-level BaseCollection test as in Populate keeps child collections out of
            ' the table.
            If prop.PropertyType.BaseType Is GetType(BaseCollection) Then
                'This is a sub collection probably, don't set
                Continue For
            ElseIf Not prop.PropertyType.BaseType Is Nothing AndAlso Not prop.PropertyType.BaseType.BaseType Is Nothing AndAlso prop.PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then
                'This is a sub collection probably, don't set
                Continue For
            Else
                ' numprops sizes each row's value array, so it must count exactly the columns
                ' added here.
                numprops += 1
                colname = prop.Name
                coltype = prop.PropertyType
                newt.Columns.Add(New DataColumn(colname, coltype))
            End If
        Next


        'For the collection list
        For Each objm In Me
            'Reset counter variable
            cnt = 0

            'Set up value array
            ReDim vals(numprops - 1)

            'Set up the columns
            For Each prop In listprop
                ' A property named ExtendedProperty is never read into the row, whatever its type.
                If Not prop.Name.ToUpper = "EXTENDEDPROPERTY" Then
                    If prop.PropertyType.BaseType Is GetType(BaseCollection) Then
                        'This is a sub collection probably, don't set
                        Continue For
                    ElseIf Not prop.PropertyType.BaseType Is Nothing AndAlso Not prop.PropertyType.BaseType.BaseType Is Nothing AndAlso prop.PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then
                        'This is a sub collection probably, don't set
                        Continue For
                    Else
                        ' Values are placed by position, so the order of GetProperties must match
                        ' the column order built above; both loops walk the same listprop array.
                        vals(cnt) = prop.GetValue(objm, Nothing)
                        cnt += 1
                    End If
                End If
            Next

            'Set the row in the table
            Try
                ' A row the table rejects is dropped by the empty Catch, and the loop moves on to
                ' the next item.
                newt.Rows.Add(vals)
            Catch ex As Exception

            End Try
        Next

        ' Replaces any earlier tables, so the dataset holds only this one table, and clears the
        ' dirty flag that Add does not set in this collection.
        m_DataSet.Tables.Clear()
        m_DataSet.Tables.Add(newt)
        m_DataSetDirty = False


    End Sub
    ''' <summary>
    ''' Retrieves the list of document relationships from the database
    ''' </summary>
    ''' <returns>The the number of document relationships retrieved</returns>
    ''' <remarks></remarks>
    Public Overrides Function Fill() As Long
        ' Finds the owning object. When it is a Document, its OriginID becomes the filter's
        ' DocumentID, so only that document's relationships are loaded.
        Dim doc As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf doc Is Document Then
            Me.m_Filter.DocumentID = CType(doc, Document).OriginID
        End If
        ' The base Fill loads with the filter as it now stands, and a ClearOnFill filter is then
        ' replaced with a blank one.
        Fill = MyBase.Fill()
        If Filter.ClearOnFill Then
            Filter = New Filter.DocumentRelFilter
        End If
    End Function
    Public Sub New()
        MyBase.New()

        'Setup member variables
        m_ObjectType = FBEnumerations.ObjectType.DocumentRelCollection
        m_ChildObjectType = FBEnumerations.ObjectType.DocumentRel
        ' Sets the base flags that mark this collection as data-backed and not transactional.
        m_IsData = True
        m_IsTransactional = False

    End Sub
End Class
#End Region

#Region "Document Rel BASE Class"
''' <summary>
''' Relates to FBxx.dbo.DocumentRel
''' </summary>
''' <remarks>A document rel defines a relationship from one regular document to another, including all owner/sub relationships and typical relationships</remarks>
<Serializable()> _
Public Class DocumentRel
    Inherits Base

    ''' <summary>
    ''' The child side of the relationship; ParentDocumentID below holds the document that owns it.
    ''' </summary>
    Private m_DocumentID As Long = 0 'DocumentID from the database aka Child Document
    Private m_ParentDocumentID As Long = 0 'Document that has the relationship
    Private m_Description As String = String.Empty
    Private m_UserID As Long = 0
    ''' <summary>
    ''' The string is converted to a Date when the object is built, giving a fixed default that
    ''' stays in place until a RelDate is assigned or populated.
    ''' </summary>
    Private m_RelDate As Date = "1990/01/01"

#Region "Properties"

    Public Property DocumentID() As Long
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Long)
            ' Marks an unchanged relationship as edited; items already flagged otherwise keep
            ' their flag.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocumentID = Value
        End Set
    End Property

    ''' <summary>
    ''' DocumentRelID is kept in the base object ID field, so it doubles as this item's identity.
    ''' </summary>
    Public Property DocumentRelID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property ParentDocumentID() As Long
        Get
            Return m_ParentDocumentID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ParentDocumentID = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Description = Value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property

    Public Property RelDate() As Date
        Get
            Return m_RelDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RelDate = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' DocumentRel has no child collections, so only the base wiring is done.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        ' The base constructor runs first, then the type code is set, and only then are
        ' collections wired.
        MyBase.New()

        'Set type
        m_ObjectType = FBEnumerations.ObjectType.DocumentRel

        'Setup collections.
        WireCollections()

    End Sub
    Public Overrides Function ToString() As String
        ' Prefers the description. When the description is empty, the relationship date is shown,
        ' for example the 1990 default on a blank item.
        If m_Description <> String.Empty Then
            Return m_Description
        Else
            Return m_RelDate.ToString
        End If
    End Function
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
#End Region

#End Region
