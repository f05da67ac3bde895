' Holds the Audit objects of one project, loading them from the first table of a DataSet and
' letting subscribers veto each addition. Add and AddNew both raise ItemAdded with a ByRef Cancel
' flag before wiring the item to this collection and listing it. Populate goes through Add, so a
' cancelled row leaves no audit behind. Fill points the filter at the parent Project's ID before
' the base class loads data, and may then reset the filter.
Imports JalneVan.Business
Imports JalneVan.FBEnumerations

<Serializable()> _
Public Class AuditCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Handlers receive Cancel by reference; setting it to True stops the item from being wired or
    ''' listed.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As New Filter.AuditFilter
    Public Property Filter() As Filter.AuditFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.AuditFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Rewire False skips WireChild and lists the item as it is; a non-Audit object raises an
    ''' FBException before the event fires.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        'This code added so that a derived class can prevent 
        'duplicate keys based upon it's own definition of a duplicate
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is Audit Then

            RaiseEvent ItemAdded(CType(NewItem, Audit), Cancel)

            If Cancel = False Then

                If Rewire Then
                    WireChild(CType(NewItem, Base))
                End If

                Me.List.Add(NewItem)

            End If

        Else

            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)

        End If

    End Sub

    Public Function AddNew() As Audit

        'This code added so that a derived class can prevent 
        'duplicate keys based upon it's own definition of a duplicate
        Dim Cancel As Boolean = False

        Dim NewObject As New Audit

        RaiseEvent ItemAdded(NewObject, Cancel)

        If Cancel = False Then

            WireChild(NewObject)

            Me.List.Add(NewObject)

            Return NewObject

        Else

            Return Nothing

        End If

    End Function

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Audit
        Get
            ' An index past the end, such as 3 in a two-item list, yields Nothing instead of an
            ' exception.
            If index <= (List.Count - 1) Then
                Return CType(List(index), Audit)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a missing DataSet. Otherwise it returns the number of rows read, including
    ''' rows whose audit was cancelled. The base Populate runs after every row has been applied.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long

        If ds Is Nothing Then
            Return -1
        End If

        Dim Count As Long = 0
        Dim NewRow As DataRow

        For Each NewRow In ds.Tables(0).Rows

            Count = Count + 1
            Dim NewAudit As New Audit
            Add(NewAudit)

            ' A cancelled item is not listed, so the row is skipped rather than applied to another audit.
            If Me.Count = 0 OrElse Me(Me.Count - 1) IsNot NewAudit Then Continue For

            With NewAudit

                If IsValidColumn(NewRow, "ProjectID") Then .ProjectID = NewRow("ProjectID")

                If IsValidColumn(NewRow, "AuditID") Then .AuditID = NewRow("AuditID")

                If IsValidColumn(NewRow, "AuditDate") Then .AuditDate = NewRow("AuditDate")

                If IsValidColumn(NewRow, "UserID") Then .UserID = NewRow("UserID")

                ' Reset last, because each property assignment above moves the flag from NoChange
                ' to Edit.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With

        Next NewRow

        MyBase.Populate(ds)

        Return Count

    End Function

    Public Function FindAudit(ByVal AuditID As Long) As Audit

        For Each Item As Audit In Me
            ' Both IDs are turned into trimmed upper-case text, which for Long values matches
            ' exactly when the numbers are equal.
            If UCase$(Trim(Item.AuditID)) = UCase$(Trim(AuditID)) Then
                Return Item
            End If
        Next

        Return Nothing

    End Function

    Public Overloads Sub Sort()

        Sort("AuditDate")

    End Sub

    Public Overrides Function Fill() As Long

        Dim ParentItem = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf ParentItem Is Project Then
            Dim U As Project = CType(ParentItem, Project)
            m_Filter.ProjectID = U.m_ObjectID
        End If

        Fill = MyBase.Fill()

        ' With ClearOnFill set, a fresh filter replaces the used one so its criteria do not carry
        ' into the next Fill.
        If Filter.ClearOnFill Then Filter = New Filter.AuditFilter

    End Function

    Public Sub New()
        MyBase.New()
        m_ObjectType = Core.Models.Enums.ObjectType.AuditCollection
        m_ChildObjectType = Core.Models.Enums.ObjectType.Audit
        m_IsData = True
        m_IsTransactional = True
    End Sub

End Class
