' Holds the reason codes defined for a project, each with a name, a code and a routine flag,
' loaded from the first table of a DataSet. Fill copies the project ID from a parent Project into
' the filter before the base fill runs. Populate builds one Reason per row through Add and wraps
' the field copy in a Try, so a bad row does not stop the load. Items can be looked up by code,
' ignoring case and outer spaces, or by ID. Add and AddNew raise ItemAdded so a handler can veto
' an item, and they mark the data set dirty when the item is added.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class ReasonCollection
    Inherits BaseCollection

    ''' <summary>
    ''' A handler that sets Cancel to True keeps the Reason out of the list.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ' our filter object
    Private m_Filter As JalneVan.Filter.ReasonFilter = New Filter.ReasonFilter

    Public Shadows Property Filter() As JalneVan.Filter.ReasonFilter
        Get
            Filter = m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.ReasonFilter)
            m_Filter = Value
        End Set
    End Property

    ' Add object to collection
    Public Overloads Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Anything other than a Reason throws before the event fires; Rewire decides whether the item
    ''' is wired into this tree before it is appended.
    ''' </summary>
    Public Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf (NewItem) Is Reason Then
            RaiseEvent ItemAdded(NewItem, Cancel)           ' raise add event
            If Cancel = False Then
                If Rewire Then WireChild(CType(NewItem, Base))  ' wire this object in to our tree
                List.Add(NewItem)                               ' add it to the inner list of objects
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ' Add a new object to the collection
    Public Function AddNew() As Reason
        ' Always wires the new Reason; callers get Nothing back when a handler cancels.
        Dim Cancel As Boolean = False
        Dim NewReason As Reason = New Reason

        RaiseEvent ItemAdded(NewReason, Cancel)      ' raise our add event
        If Cancel = False Then
            WireChild(NewReason)                             ' wire into our tree
            List.Add(NewReason)                              ' add to our inner list
            m_DataSetDirty = True
            AddNew = NewReason
        Else
            AddNew = Nothing
        End If
    End Function

    ' Return object at Index
    Default Public ReadOnly Property Item(ByVal index As Integer) As Reason
        Get
            ' An index past the end returns Nothing rather than throwing.
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), Reason)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Populate object property's
    Public Overloads Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim Result As Long
        Dim Row As DataRow
        Dim tmpReason As Reason

        ' A missing DataSet returns -1, while an empty table returns 0.
        If ds Is Nothing Then Return -1

        Result = 0
        For Each Row In ds.Tables(0).Rows
            Result += 1
            Add(New Reason)
            ' The Reason just added is fetched back as the last element to be filled.
            tmpReason = Item(Count - 1)
            With tmpReason
                ' Any exception while copying a row is caught and dropped. The Reason stays in the
                ' collection with whatever fields were set before the failure, and its flag is not
                ' reset to NoChange.
                Try
                    If FBFunctions.IsValidColumn(Row, "ProjectID") Then .ProjectID = CType(Row.Item("ProjectID"), Long)
                    If FBFunctions.IsValidColumn(Row, "ReasonID") Then .ReasonID = CType(Row.Item("ReasonID"), Long)
                    If FBFunctions.IsValidColumn(Row, "Name") Then .Name = CType(Row.Item("Name"), String)
                    ' Routine is True only when the column equals 1; 0 or any other value gives
                    ' False.
                    If FBFunctions.IsValidColumn(Row, "Routine") Then .Routine = IIf(Row.Item("Routine") = 1, True, False)
                    If FBFunctions.IsValidColumn(Row, "ReasonCode") Then .ReasonCode = CType(Row.Item("ReasonCode"), String)
                    .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
                Catch ex As Exception

                End Try

            End With
        Next

        MyBase.Populate(ds)
        Return Result
    End Function

    Public Function FindReason(ByVal ReasonCode As String) As Reason
        Dim tmpReason As Reason

        FindReason = Nothing

        For Each tmpReason In Me
            ' Both sides are upper-cased and trimmed, so " ab " finds a Reason whose code is "AB".
            ' The first match is returned.
            If tmpReason.ReasonCode.ToUpper.Trim = ReasonCode.ToUpper.Trim Then
                Return tmpReason
            End If
        Next
        Return Nothing
    End Function

    Public Function FindReason(ByVal ReasonID As Long) As Reason
        Dim tmpReason As Reason

        For Each tmpReason In Me
            ' Exact numeric match against the base object ID; Nothing is returned when none
            ' matches.
            If tmpReason.ReasonID = ReasonID Then
                Return tmpReason
            End If
        Next
        Return Nothing
    End Function

    ' Sort collection
    Public Overloads Sub Sort()
        ' Passes ReasonCode as the property name to the base Sort overload.
        Sort("ReasonCode")
    End Sub

    Public Overloads Overrides Function Fill() As Long
        Dim obj As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Dim result As Long

        ' Only a Project parent sets ProjectID; there is no pointer override like the one in the
        ' file-based collections.
        If TypeOf (obj) Is Project Then
            Dim Project As Project = CType(obj, Project)
            m_Filter.ProjectID = Project.m_ObjectID
        End If

        result = MyBase.Fill()

        If Me.Filter.ClearOnFill Then
            ' Make sure we create a new filter so we don't pick up the ID from the parent obj
            Me.Filter = New JalneVan.Filter.ReasonFilter
        End If

        Return result
    End Function

    ' prepare new collection
    Public Sub New()
        ' Only the type markers are set; m_IsData and m_IsTransactional keep whatever Base gives
        ' them.
        MyBase.m_ObjectType = FBEnumerations.ObjectType.ReasonCollection
        MyBase.m_ChildObjectType = FBEnumerations.ObjectType.Reason
    End Sub

End Class

<Serializable()> _
Public Class Reason
    Inherits Base


    ' Wire up collections
    Friend Overloads Overrides Sub WireCollections()
        MyBase.WireCollections()

    End Sub

    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_ReasonCode As String = String.Empty
    ''' <summary>
    ''' A new Reason starts as routine, while Populate sets False for any row whose Routine column
    ''' is not 1.
    ''' </summary>
    Private m_Routine As Boolean = True

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            ' Only NoChange turns into Edit; every setter here follows this rule.
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' The reason's ID is stored in the base m_ObjectID, so FindReason by ID compares against that
    ''' field.
    ''' </summary>
    Public Property ReasonID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = Value
        End Set
    End Property

    Public Property ReasonCode() As String
        Get
            Return m_ReasonCode
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ReasonCode = Value
        End Set
    End Property

    Public Property Routine() As Boolean
        Get
            Return m_Routine
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Routine = Value
        End Set
    End Property

    ' constructor
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Reason
        WireCollections()
    End Sub

    Public Overloads Overrides Function ToString() As String
        ' Shows only the name, so two reasons with the same name look alike in lists.
        ToString = m_Name
    End Function

    ''' <summary>
    ''' Left empty, as Reason wires no child collections of its own.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
